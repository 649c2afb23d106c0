/*
 * Asks the backend which menu version is required and, if the last published version is newer than
 * the installed one, downloads its MSI while showing a progress window. It then starts msiexec on
 * the MSI and shuts the application down. IntentarAsync returns false on every path that installs
 * nothing and true only after the installer has started. HayVersionMasNueva and Completar pad
 * versions to four segments before comparing them.
 */
using System.Diagnostics;
using System.Windows;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell.Services;

public static class MenuAutoUpdate
{
    private const string GuidMenuPeldarex = "<menu-product-guid>";

    public static async Task<bool> IntentarAsync(
        IActualizadorService actualizador,
        string? tokenObus,
        string versionInstalada,
        ILoggerService? log)
    {
        // Without an OBUS token the backend is not queried at all.
        if (string.IsNullOrEmpty(tokenObus)) return false;

        VersionBackendInfo? exigida;
        try
        {
            // El backend distingue la versión MÍNIMA (forzar actualización del usuario) de la
            // ÚLTIMA PUBLICADA (descargar el MSI). Ver ActualizadorService.ObtenerVersionBackendAsync.
            exigida = await actualizador.ObtenerVersionBackendAsync(
                GuidMenuPeldarex, tokenObus);
        }
        catch (Exception ex)
        {
            log?.Warn("AutoUpdateMenu", "No se pudo consultar versiones del menú: " + ex.Message);
            return false;
        }

        // No backend answer or no download URL means there is no update to apply.
        if (exigida == null || string.IsNullOrEmpty(exigida.DownloadUrl)) return false;

        // Descargar la última PUBLICADA (MSI más nuevo), NO la mínima.
        // El backend devuelve la mínima como Version/DownloadUrl y la última publicada en
        // LegacyVersion.
        var publicada = !string.IsNullOrWhiteSpace(exigida.LegacyVersion) ? exigida.LegacyVersion!.Trim() : exigida.Version;
        if (!HayVersionMasNueva(publicada, versionInstalada))
        {
            log?.Warn("AutoUpdateMenu", $"El servidor exige actualizar pero la última publicada ({publicada}) no supera la instalada ({versionInstalada}).");
            return false;
        }

        // The window opens non-modally so the download can be awaited while it shows progress. The
        // finally block closes it even if the download throws; that exception is not caught here
        // and reaches the caller.
        var progreso = new DescargaProgresoWindow { Owner = Application.Current?.MainWindow };
        progreso.EstablecerTitulo($"Actualizando Menú Peldarex a la versión {publicada}");
        progreso.EstablecerDetalle($"Descargando {exigida.Filename}...");
        progreso.Show();
        (bool Ok, string? Path, string? Mensaje) res;
        try
        {
            res = await actualizador.DescargarMsiSinInstalarDesdeUrlAsync(
                exigida.DownloadUrl,
                exigida.Filename,
                (bytes, total) => progreso.ActualizarProgreso(bytes, total));
        }
        finally
        {
            progreso.Close();
        }
        if (!res.Ok || res.Path == null)
        {
            log?.Warn("AutoUpdateMenu", $"Descarga de la versión {publicada} falló: " + res.Mensaje);
            return false;
        }

        log?.Info("AutoUpdateMenu", $"Instalando Menú Peldarex {publicada} desde {res.Path}; el menú se cierra.");
        // This dialog is modal, so the installer starts only after the user dismisses the message.
        MensajesUI.Info(
            "El Menú Peldarex se actualizará a la versión " + publicada + ".\n\n" +
            "La aplicación se cerrará para completar la instalación. Cuando termine, abre nuevamente el Menú Peldarex.",
            "Actualización del Menú");
        // msiexec runs with /qb, a basic-UI install, and the app shuts down right after starting
        // it, without waiting for the installer to finish.
        Process.Start(new ProcessStartInfo
        {
            FileName = "msiexec.exe",
            Arguments = $"/i \"{res.Path}\" /qb",
            UseShellExecute = false
        });
        Application.Current?.Shutdown();
        return true;
    }

    /// <summary>
    /// Completa a 4 segmentos (X.Y.Z.W) antes de comparar con System.Version, para que
    /// "4.0.0" y "4.0.0.0" se traten como la misma versión.
    /// </summary>
    public static bool HayVersionMasNueva(string publicada, string instalada)
    {
        // Blank or unparseable versions return false, which means no update is attempted.
        if (string.IsNullOrWhiteSpace(publicada) || string.IsNullOrWhiteSpace(instalada)) return false;
        if (!System.Version.TryParse(Completar(publicada), out var p)) return false;
        if (!System.Version.TryParse(Completar(instalada), out var i)) return false;
        return p > i;
    }

    private static string Completar(string version)
    {
        var v = version.Trim();
        if (v.Split('.').Length < 2) return v;
        while (v.Split('.').Length < 4) v += ".0";
        return v;
    }
}
