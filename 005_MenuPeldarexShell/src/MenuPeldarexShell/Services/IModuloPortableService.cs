using System.Threading.Tasks;

namespace MenuPeldarexShell.Services;

/// <summary>
/// PLAN A: descarga, extrae y deja lista en local una versión de un módulo portable;
/// resuelve su ejecutable dentro de esa carpeta (por menu-portable/config.json). Los
/// módulos nuevos de Peldarex no se instalan con MSI: viven autocontenidos en
/// %LOCALAPPDATA%\Peldarex\modulos\&lt;SIGLA&gt;\&lt;VERSION&gt;\.
/// </summary>
public interface IModuloPortableService
{
    /// <summary>
    /// False en versiones Standard: ningún método del plan A debe ejecutar acciones ahí.
    /// </summary>
    bool Habilitado { get; }

    /// <summary>
    /// Carpeta local de una versión del módulo. Sólo ruta, no verifica existencia.
    /// </summary>
    string RutaVersion(string sigla, string version);

    /// <summary>
    /// Resuelve la ruta completa del ejecutable configurado en el config.json del
    /// paquete. Devuelve null si el archivo no existe o config.json no trae
    /// "ejecutable"; no inventa un exe por omisión.
    /// </summary>
    string? ResolverExePortable(string sigla, string version, string nombreModulo);

    /// <summary>
    /// Si el paquete portable no existe localmente, descarga el MSI, lo extrae
    /// con msiexec /a y contrae la capa interna de PeldarexMenu.msi; retorna
    /// (true, rutaModulo, null) o (false, null, mensajeError). Nunca lanza.
    /// </summary>
    Task<(bool ok, string? rutaPortable, string? error)> ProvisionarAsync(
        string sigla,
        string version,
        string? rutaMsi,
        string nombreModulo);

    /// <summary>
    /// Conserva las 'conservar' versiones más recientes por sigla y borra el
    /// resto; no toca la carpeta actual. Best-effort, no lanza al llamador.
    /// </summary>
    void LimpiarLru(string sigla, int conservar = 2);
}
