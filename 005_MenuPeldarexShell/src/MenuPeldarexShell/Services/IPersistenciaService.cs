using System.Threading.Tasks;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Writes report their outcome as Ok plus a message for the UI, not as a bare bool.
/// </summary>
public interface IPersistenciaService
{
    /// <summary>
    /// esNuevo tells creating from editing; rut and dv arrive as separate strings.
    /// </summary>
    Task<(bool ok, string mensaje)> GuardarEmpresaAsync(
        string rut, string dv, string razonSocial, string nombreFantasia,
        string giro, string direccion, string ciudad, string region,
        string comuna, string pais, string email, bool esNuevo);

    /// <summary>
    /// Null when no company has that rut.
    /// </summary>
    Task<EmpresaCompleta?> LeerEmpresaCompletaAsync(string rut);

    /// <summary>
    /// Guarda una empresa completa (principal + clientes_adicionales + sis_sociedadempresa).
    /// Devuelve el idempresa recién creado/editado en el contrato del admin (para encadenar
    /// la creación del usuario admin contra el mismo idempresa que acaba de insertar).
    /// Devuelve en el mensaje un hint de licenciamiento cuando el rut pertenece a varios
    /// contratos activos, para que la UI pregunte antes de auto-registrarla en otro contrato.
    /// </summary>
    Task<(bool ok, string mensaje, int? idEmpresa)> GuardarEmpresaCompletaAsync(
        int idContrato, int idUsuario,
        string rut, string dv, string razonSocial, string nombreFantasia,
        string giro, string direccion, string ciudad, string region,
        string comuna, string pais, string email, bool esNuevo,
        string? rutOrigen = null,
        EmpresaDatosExtra? extra = null,
        string? loginCreador = null);

    /// <summary>
    /// Cuota de empresas del contrato: devuelve ok=false con mensaje si el contrato es
    /// cliente administrador (EsPagador = S en sis_contratoscomerciales) o si ya alcanzó
    /// su cantidad_empresa.
    /// </summary>
    Task<(bool ok, string mensaje)> PuedeCrearEmpresaAsync(int idContrato);

    /// <summary>Mismas reglas de cuota que PuedeCrearEmpresaAsync, pero sobre usr_usuario.cantidad_usuarios.</summary>
    Task<(bool ok, string mensaje)> PuedeCrearUsuarioAsync(int idContrato);

    /// <summary>
    /// For a new user, PuedeCrearUsuarioAsync should pass first for the same idContrato, because
    /// the quota rules live there.
    /// </summary>
    Task<(bool ok, string mensaje)> GuardarUsuarioAsync(
        string correo, bool activo, string nombres, string apellidos, string rut,
        string dv, string cargo, string emailAlternativo,
        bool esAdministrador, bool esSuperAdm, long rutCliente,
        string? nuevaPassword, int idContrato);

    /// <summary>
    /// A factor belongs to a month, given as a string, and a period number. decimal keeps the value
    /// exact, with no binary rounding. TRAMOS and FAMILIAR also take hasta, factor and rebaja; AFP and ISAPRES
    /// take rut and dv, with codigo as their codPrevired.
    /// </summary>
    Task<(bool ok, string mensaje)> GuardarFactorAsync(
        int codigo, string descripcion, decimal valor, string mes, int periodo, string tipo,
        decimal hasta = 0, decimal factor = 0, decimal rebaja = 0, string rut = "", string dv = "");

    /// <summary>Desconecta una sesión del usuario en el contrato identificado.</summary>
    Task<(bool ok, string mensaje)> DesconectarSesionAsync(int idContrato, string usuario, string host);
}
