using System.Threading.Tasks;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Returned by both launch methods; each failure is a distinct value, so a missing install, a
/// missing SQL setting and an outdated version can be told apart.
/// </summary>
public enum LanzamientoResultado
{
    Ok,
    NoInstalado,
    FaltaConfiguracionSql,
    ErrorAlLanzar,
    Desactualizado,
    /// <summary>
    /// PLAN A: se armó el formulario MDI de Peldarex pero no existe el ejecutable
    /// configurado en menu-portable/config.json (todavía no generado). Se aborta
    /// en vez de caer a VersionSistemaCS.exe del modelo antiguo.
    /// </summary>
    PortablePendiente,
}

/// <summary>
/// Launches legacy modules and reads or writes the session rows tied to them. EstaInstalado results
/// stay cached until InvalidarCache is called.
/// </summary>
public interface ILegacyShellLauncher
{
    /// <summary>
    /// Construye el formulario MDI legacy (<c>abreModulo</c>), siguiendo el flujo de
    /// <c>FrmMenuPeldarex</c> (Peldarex_Contabilidad_Erp_Menu_CS), para abrir un módulo:
    /// <c>CrearMenuMdi</c> -> validar acceso -> <c>InicializarFormMdi</c>
    /// (consulta cliente/contrato) -> <c>ConfigurarVariablesMdi</c> -> <c>CargarMenuMdi</c>
    /// (propaga login, rut empresa y microsistema, levanta el módulo como hijo MDI).
    /// </summary>
    /// <param name="nombreModulo">Nombre legacy del módulo (ej. "Peldarex - Finanzas", "Peldarex-Contabilidad", "PrixwebNuevo").</param>
    Task<LanzamientoResultado> LanzarModuloAsync(
        string nombreModulo,
        string sigla,
        string loginUsuario,
        string rutEmpresa);

    /// <summary>
    /// Lanza un exe legacy ya resuelto (ruta completa), pasando por el mismo flujo MDI
    /// (<c>CrearMenuMdi</c> -> <c>InicializarFormMdi</c> -> <c>ConfigurarVariablesMdi</c> ->
    /// <c>CargarMenuMdi</c>) que <see cref="LanzarModuloAsync"/> para propagar login/company
    /// al hijo. Usado para Ajustes (PeldarexServer.exe) y para el PrixwebNuevo migrado a URLAC
    /// (Peldarex_Contabilidad_Erp_Web_CS/VersionSistemaCS.exe).
    /// </summary>
    Task<LanzamientoResultado> LanzarExeResueltoAsync(
        string exe,
        string sigla,
        string loginUsuario,
        string rutEmpresa);

    /// <summary>
    /// Verifica si un módulo legacy está instalado buscando su publicador (DisplayName /
    /// Publisher) o Product Code de <c>Registro.json</c> en el Registro de Windows, tanto en
    /// HKLM como en HKCU, en las vistas de 32 y 64 bits. Así no depende de la ubicación de
    /// instalación (HKCU = por-usuario), de que falte el URL (Extender) ni de que el Product
    /// Code se haya declarado mal, y reconoce la instalación aunque se reinstale.
    /// </summary>
    bool EstaInstalado(string nombreModulo);

    /// <summary>Limpia la caché de EstaInstalado.</summary>
    void InvalidarCache();

    /// <summary>Instalación por modelo antiguo: ruta actual (config.json o default).</summary>
    string PeldarexInstallDir { get; }

    string UltimaVersionEsperada { get; }

    string UltimaVersionLocal { get; }

    /// <summary>
    /// Product Code de un módulo resuelto por DisplayName contra el Registro de Windows
    /// (técnica heredada de svc/installer.js). Null si no lo encuentra.
    /// Module lookups here and in EstaInstalado go by nombreModulo, not by sigla.
    /// </summary>
    string? ObtenerProductCode(string nombreModulo);

    /// <summary>
    /// Versión (DisplayVersion) de la entrada de Registro del módulo legacy.
    /// Null si no está instalado o no tiene DisplayVersion.
    /// </summary>
    string? ObtenerVersionInstalada(string nombreModulo);

    Task<bool> ActualizarVersionVigenteAsync(string sigla, string rutEmpresa, string version);

    /// <summary>
    /// Pairs with RegistrarObusTokenAsync and LeerHostSesionAsync; all three identify the session
    /// by contract id plus user.
    /// </summary>
    Task<bool> LiberarSesionAsync(string login, int idContrato);

    Task<bool> RegistrarObusTokenAsync(int idContrato, string usuario, string token, string host);

    /// <summary>
    /// Host/trasunto actual del servidor legacy (Peldarex_Server.dbo.OBUS_Sesiones) para
    /// sirviente=usuario en el contrato dado. Null/vacío si no hay fila.
    /// </summary>
    Task<string?> LeerHostSesionAsync(int idContrato, string usuario);

    /// <summary>
    /// The rut stays a string here, although other services take a rut as long.
    /// </summary>
    Task<int> ObtenerIdContratoEmpresaClienteAsync(string rutEmpresa);
}
