using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.Json;

namespace MenuPeldarexShell.Services;

/// <summary>
/// PLAN A (sólo Super Peldarex, lo decide LegacyShellLauncher): copia portable de una versión de
/// un módulo, lado a lado con la instalada, en %LOCALAPPDATA%\Peldarex\modulos\&lt;SIGLA&gt;\&lt;VERSION&gt;.
/// Se arma con una instalación administrativa del MSI (<c>msiexec /a</c>) y el ejecutable sale de
/// <c>menu-portable/config.json</c> ("ejecutable") dentro del paquete.
/// </summary>
public sealed class ModuloPortableService : IModuloPortableService
{
    private const string CarpetaConfig = "menu-portable";
    private const string MsiInterno = "PeldarexMenu.msi";

    private readonly ILoggerService _log;
    private readonly string _raiz;

    public ModuloPortableService(ILoggerService log)
    {
        _log = log;
        _raiz = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "Peldarex", "modulos");
    }

    // msiexec sólo existe en Windows; en cualquier otro sistema el plan A queda apagado.
    public bool Habilitado => OperatingSystem.IsWindows();

    public string RutaVersion(string sigla, string version)
        => Path.Combine(_raiz, (sigla ?? "").Trim().ToUpperInvariant(), (version ?? "").Trim());

    public string? ResolverExePortable(string sigla, string version, string nombreModulo)
    {
        try
        {
            var carpeta = RutaVersion(sigla, version);
            if (!Directory.Exists(carpeta)) return null;

            // config.json puede quedar anidado según el árbol que deja msiexec /a.
            var config = Path.Combine(carpeta, CarpetaConfig, "config.json");
            if (!File.Exists(config))
                config = Directory.EnumerateFiles(carpeta, "config.json", SearchOption.AllDirectories)
                    .FirstOrDefault(f => string.Equals(Path.GetFileName(Path.GetDirectoryName(f)), CarpetaConfig, StringComparison.OrdinalIgnoreCase)) ?? "";
            if (!File.Exists(config)) return null;

            using var doc = JsonDocument.Parse(File.ReadAllText(config));
            if (!doc.RootElement.TryGetProperty("ejecutable", out var ej) || ej.ValueKind != JsonValueKind.String) return null;
            var nombre = ej.GetString();
            if (string.IsNullOrWhiteSpace(nombre)) return null;

            // Relativo a la carpeta que contiene menu-portable (la raíz del paquete).
            var raizPaquete = Path.GetDirectoryName(Path.GetDirectoryName(config))!;
            var exe = Path.GetFullPath(Path.Combine(raizPaquete, nombre));
            if (!exe.StartsWith(Path.GetFullPath(carpeta), StringComparison.OrdinalIgnoreCase)) return null;
            return File.Exists(exe) ? exe : null;
        }
        catch (Exception ex)
        {
            _log.Warn("Portable", $"{nombreModulo} v{version}: no se pudo resolver el ejecutable portable: {ex.Message}");
            return null;
        }
    }

    public async Task<(bool ok, string? rutaPortable, string? error)> ProvisionarAsync(
        string sigla, string version, string? rutaMsi, string nombreModulo)
    {
        try
        {
            if (!Habilitado) return (false, null, "modo portable no disponible en esta versión");

            var yaLista = ResolverExePortable(sigla, version, nombreModulo);
            if (yaLista != null) return (true, yaLista, null);

            if (string.IsNullOrEmpty(rutaMsi) || !File.Exists(rutaMsi))
                return (false, null, "no se encontró el MSI descargado");

            var destino = RutaVersion(sigla, version);
            // Un intento anterior a medias se descarta entero.
            if (Directory.Exists(destino)) Directory.Delete(destino, recursive: true);
            Directory.CreateDirectory(destino);

            var (okA, errA) = await ExtraerAdministrativoAsync(rutaMsi, destino);
            if (!okA) return (false, null, errA);

            // Capa interna: el MSI del módulo puede traer PeldarexMenu.msi adentro. Se extrae en la
            // misma carpeta y se borra, para que quede un solo árbol.
            var interno = Directory.EnumerateFiles(destino, MsiInterno, SearchOption.AllDirectories).FirstOrDefault();
            if (interno != null)
            {
                var (okI, errI) = await ExtraerAdministrativoAsync(interno, destino);
                try { File.Delete(interno); } catch { }
                if (!okI) return (false, null, errI);
            }

            var exe = ResolverExePortable(sigla, version, nombreModulo);
            if (exe is null)
                return (false, null, $"el paquete no trae {CarpetaConfig}/config.json con \"ejecutable\"");

            _log.Info("Portable", $"{nombreModulo} v{version} provisionado en {destino}");
            LimpiarLru(sigla);
            return (true, exe, null);
        }
        catch (Exception ex)
        {
            _log.Error("Portable", $"{nombreModulo} v{version}: fallo al provisionar", ex);
            return (false, null, ex.Message);
        }
    }

    public void LimpiarLru(string sigla, int conservar = 2)
    {
        try
        {
            var carpetaSigla = Path.Combine(_raiz, (sigla ?? "").Trim().ToUpperInvariant());
            if (!Directory.Exists(carpetaSigla)) return;
            // La más reciente nunca se borra, aunque conservar llegue en 0.
            var sobrantes = new DirectoryInfo(carpetaSigla).GetDirectories()
                .OrderByDescending(d => d.LastWriteTimeUtc)
                .Skip(Math.Max(1, conservar));
            foreach (var d in sobrantes)
            {
                try { d.Delete(recursive: true); _log.Info("Portable", $"LRU: borrada {d.FullName}"); }
                catch (Exception ex) { _log.Warn("Portable", $"LRU: no se pudo borrar {d.FullName}: {ex.Message}"); }
            }
        }
        catch (Exception ex)
        {
            _log.Warn("Portable", $"LRU {sigla}: {ex.Message}");
        }
    }

    private static async Task<(bool ok, string? error)> ExtraerAdministrativoAsync(string msi, string destino)
    {
        var psi = new ProcessStartInfo
        {
            FileName = "msiexec",
            Arguments = $"/a \"{msi}\" /qn TARGETDIR=\"{destino}\"",
            UseShellExecute = false,
            CreateNoWindow = true,
        };
        using var p = Process.Start(psi);
        if (p is null) return (false, "no se pudo iniciar msiexec");
        using var cts = new CancellationTokenSource(TimeSpan.FromMinutes(10));
        try { await p.WaitForExitAsync(cts.Token); }
        catch (OperationCanceledException)
        {
            try { p.Kill(entireProcessTree: true); } catch { }
            return (false, "msiexec /a no terminó en 10 minutos");
        }
        // 3010 = éxito con reinicio pendiente.
        return p.ExitCode == 0 || p.ExitCode == 3010
            ? (true, null)
            : (false, $"msiexec /a terminó con código {p.ExitCode}");
    }
}
