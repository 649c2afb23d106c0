namespace MenuPeldarexShell.Services;

// Servicio del Shell para instalar y actualizar los módulos.
public interface IActualizadorService
{
    // Path absoluto del IxmeRex.exe. null si no existe.
    string? ObtenerRutaActualizador();

    // Lanza la instalación del módulo. True si la lanza; false si no corresponde o no es posible.
    bool LanzarInstalacionModulo(string nombreModulo, string versionEsperada);

    // Descarga el MSI del módulo (última versión) con reporte de progreso y lo ejecuta.
    // siglaPlanA es la sigla canónica del módulo (MM/OV/PM).
    Task<(bool ok, string? mensaje)> DescargarEInstalarModuloAsync(
        string siglaPlanA, string versionEsperada, Action<long, long>? reportarProgreso = null);

    // Variante "sólo descargar": descarga el MSI del módulo pero NO lo ejecuta.
    // Returns (ok, msg, ruta).
    Task<(bool ok, string? mensaje, string? rutaLocal)> DescargarMsiSinInstalarAsync(
        string siglaPlanA, string versionEsperada, Action<long, long>? reportarProgreso = null);

    // Última versión disponible del módulo en el FTP; null si no se puede determinar.
    Task<string?> ObtenerUltimaVersionFtpAsync(string siglaPlanA);
    Task<VersionBackendInfo?> ObtenerVersionBackendAsync(string entornoId, string tokenObus);
    Task<(bool ok, string? rutaLocal, string? mensaje)> DescargarMsiSinInstalarDesdeUrlAsync(
        string url, string nombreArchivo, Action<long, long> reportarProgreso);

    // Instala desde URL de backend. siglaFallback se usa como nombre de módulo si info.Modulo está vacío.
    Task<(bool ok, string? mensaje)> DescargarEInstalarDesdeBackendAsync(VersionBackendInfo info, string siglaFallback, Action<long, long>? reportarProgreso = null);

    // Símbolo visible (ej. "PA","SEG") → ID de entorno en Jira.
    Task<Dictionary<string, string>> ObtenerEntornosPorSiglaAsync(string tokenObus);
}
