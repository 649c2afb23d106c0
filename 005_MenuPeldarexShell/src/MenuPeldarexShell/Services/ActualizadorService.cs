/*
 * Downloads module installers over HTTP and installs them with msiexec, or hands the install to an
 * external updater executable started with an INS argument. A module abbreviation maps to a server
 * folder. That folder's HTML listing gives the newest version, and the MSI for a folder and
 * version is streamed to the temp directory, checked against the announced size, and opened
 * through msi.dll before msiexec /i runs it with a verbose log. A second route asks a versions
 * backend, with a bearer token, for an environment's latest release and the URL of its installer
 * asset. It downloads that file and, if this fails, falls back to the folder route using the
 * release's version. Every HTTP call goes through one static HttpClient shared by all instances.
 */
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text.Json;
using System.Text.RegularExpressions;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Descarga el instalador MSI del modulo a la carpeta temporal y lo instala con
/// msiexec; tambien puede lanzar IxmeRex.exe con la opcion INS para
/// que el asistente haga el setup en frente del usuario.
/// </summary>
public sealed class ActualizadorService : IActualizadorService
{
    /// <summary>
    /// Optional logger; every use goes through ?. so a null logger just means nothing is logged.
    /// </summary>
    private readonly ILoggerService? _log;

    /// <summary>
    /// One client for the whole process, so per-request credentials are set on each request message
    /// and never on its default headers.
    /// </summary>
    private static readonly HttpClient _http = CrearHttpClient();

    /// <summary>
    /// Mapping directo entre la sigla del modulo y la carpeta del servidor
    /// de instaladores.
    /// </summary>
    private static readonly Dictionary<string, string> CarpetaFtpPorSigla = new(StringComparer.OrdinalIgnoreCase)
    {
        ["con"]  = "Contabilidad",
        ["fin"]  = "Finanzas",
        ["rem"]  = "Remuneraciones",
        ["ven"]  = "Ventas y Distribucion",
        ["inv"]  = "Abastecimiento e Inventario",
        ["pro"]  = "Produccion",
        ["ser"]  = "Servicios",
        ["apro"] = "Aprobaciones",
        ["pve"]  = "Postventa",
    };

    /// <summary>Timeout duro para msiexec.exe en la descarga directa.</summary>
    private const int TimeoutInstalacionMs = 10 * 60 * 1000;

    /// <summary>
    /// The logger may be omitted; all methods still work without it.
    /// </summary>
    public ActualizadorService(ILoggerService? log = null) { _log = log; }

    private static HttpClient CrearHttpClient()
    {
        // Ten minutes per request, to leave room for large installer downloads.
        var c = new HttpClient { Timeout = TimeSpan.FromMinutes(10) };
        c.DefaultRequestHeaders.UserAgent.ParseAdd("MenuPeldarexShell/3.0");
        return c;
    }

    /// <summary>
    /// Candidatos en orden de prioridad: (1) copia local al lado del Shell,
    /// (2) rutas absolutas de despliegue.
    /// </summary>
    private static IEnumerable<string> ObtenerRutasCandidato()
    {
        var baseDir = AppDomain.CurrentDomain.BaseDirectory ?? "";

        // Checked first, so a copy next to the running executable wins over the fixed install
        // locations below.
        yield return Path.Combine(baseDir, "Actualizador", "IxmeRex.exe");

        yield return @"C:\Program Files (x86)\Alremex\Actualizador\IxmeRex.exe";
        yield return @"C:\Program Files\Alremex\Actualizador\IxmeRex.exe";
        yield return @"C:\Alremex\Actualizador\IxmeRex.exe";
    }

    /// <summary>
    /// Returns the first candidate that exists, in the order yielded above, or null if none does.
    /// </summary>
    public string? ObtenerRutaActualizador()
    {
        foreach (var ruta in ObtenerRutasCandidato())
            if (File.Exists(ruta)) return ruta;
        return null;
    }

    /// <summary>
    /// Flujo de actualizacion: descargar MSI con progreso → validar → lanzar msiexec /i.
    ///
    /// URL del MSI: {UrlBase}/{carpeta}/{version}/Instalador {carpeta}.msi
    /// </summary>
    public async Task<(bool ok, string? mensaje)> DescargarEInstalarModuloAsync(
        string siglaPlanA,
        string versionEsperada,
        Action<long, long>? reportarProgreso = null)
    {
        // Checked before the dictionary lookup, which would throw on a null key.
        if (string.IsNullOrEmpty(siglaPlanA) || string.IsNullOrEmpty(versionEsperada))
            return (false, "Sigla o versión vacía.");

        // Mapping directo: cada sigla de modulo tiene su propia carpeta FTP.
        if (!CarpetaFtpPorSigla.TryGetValue(siglaPlanA, out var codigoUpper))
            return (false, "Sigla desconocida: " + siglaPlanA);

        // codigoUpper holds the server folder name, for example "Contabilidad" for "con", and is
        // used both in the URL path and in the MSI file name.
        var (okDescarga, fail, rutaLocal) = await DescargarYValidarMsiAsync(codigoUpper, versionEsperada, reportarProgreso);
        if (!okDescarga) return (false, fail);

        // The label, for example "con-3.1.0", only names the msiexec log file.
        return await InstalarMsiAsync(rutaLocal!, $"{siglaPlanA}-{versionEsperada}");
    }

    /// <summary>
    /// Descarga el MSI del servidor y retorna su ruta local SIN instalarlo.
    /// El archivo queda en la carpeta temporal.
    /// </summary>
    public async Task<(bool ok, string? mensaje, string? rutaLocal)> DescargarMsiSinInstalarAsync(
        string siglaPlanA,
        string versionEsperada,
        Action<long, long>? reportarProgreso = null)
    {
        if (string.IsNullOrEmpty(siglaPlanA) || string.IsNullOrEmpty(versionEsperada))
            return (false, "Sigla o versión vacía.", null);
        if (!CarpetaFtpPorSigla.TryGetValue(siglaPlanA, out var carpeta))
            return (false, "Sigla desconocida: " + siglaPlanA, null);

        // A name per abbreviation and version lets several downloaded MSIs sit in the temp folder
        // without overwriting each other; invalid file-name characters become underscores.
        var nombre = $"setup_portable_{siglaPlanA}_{versionEsperada}.msi";
        foreach (var inv in Path.GetInvalidFileNameChars()) nombre = nombre.Replace(inv, '_');
        return await DescargarYValidarMsiAsync(carpeta, versionEsperada, reportarProgreso, nombre);
    }

    /// <summary>
    /// Shared by both folder-based entry points; on success the MSI stays in the temp folder and
    /// the caller decides whether to install it.
    /// </summary>
    private async Task<(bool ok, string? mensaje, string? rutaLocal)> DescargarYValidarMsiAsync(
        string carpeta, string version, Action<long, long>? reportarProgreso, string? nombreArchivoLocal = null)
    {
        // For "con" and "3.1.0" this gives {UrlBase}/Contabilidad/3.1.0/Instalador
        // Contabilidad.msi; the space is part of the remote file name.
        var url = $"{UrlBase}/{carpeta}/{version}/Instalador {carpeta}.msi";
        // Nombre temporal por sigla+version si lo pide el llamador, para coexistir
        // varios MSI sin pisarse.
        var rutaLocal = Path.Combine(Path.GetTempPath(), nombreArchivoLocal ?? "setup_Install.msi");

        try
        {
            // A leftover file from an earlier run is removed before the request; if it is locked,
            // the general catch returns "Error inesperado".
            if (File.Exists(rutaLocal)) File.Delete(rutaLocal);

            // ResponseHeadersRead lets the status and length be checked before the body is
            // streamed, instead of buffering the whole installer in memory.
            using var resp = await _http.GetAsync(url, HttpCompletionOption.ResponseHeadersRead);
            if (!resp.IsSuccessStatusCode)
                return (false, $"HTTP {(int)resp.StatusCode} al descargar {url}", null);

            // A missing Content-Length counts as 0 and aborts the download here, because the
            // completeness check below needs the expected size.
            long totalBytes = resp.Content.Headers.ContentLength ?? 0L;
            if (totalBytes <= 0)
                return (false, "El server no informó tamaño del archivo (ContentLength=0).", null);

            using var streamRemoto = await resp.Content.ReadAsStreamAsync();
            using var fs = new FileStream(rutaLocal, FileMode.Create, FileAccess.Write, FileShare.None, 64 * 1024);
            var buffer = new byte[64 * 1024];
            long descargados = 0;
            int leidos;
            // Progress is reported after each chunk of up to 64 KB, as (bytes so far, total
            // bytes).
            while ((leidos = await streamRemoto.ReadAsync(buffer, 0, buffer.Length)) > 0)
            {
                await fs.WriteAsync(buffer, 0, leidos);
                descargados += leidos;
                reportarProgreso?.Invoke(descargados, totalBytes);
            }
            // Closing the file here flushes and releases it, so FileInfo sees the final length and
            // msi.dll can open it; the later using disposals do nothing.
            fs.Dispose();
            streamRemoto.Dispose();

            var info = new FileInfo(rutaLocal);
            // For example, 5000000 announced and 4980000 written yields "Descarga incompleta:
            // 4980000 de 5000000 bytes." and the partial file is deleted.
            if (info.Length != totalBytes)
            {
                try { File.Delete(rutaLocal); } catch { }
                return (false, $"Descarga incompleta: {info.Length} de {totalBytes} bytes.", null);
            }

            // A file of the right size can still be an error page or a damaged package, so it must
            // open as an MSI database before it is accepted.
            if (!EsMsiValido(rutaLocal))
            {
                try { File.Delete(rutaLocal); } catch { }
                return (false,
                    $"El instalador de la versión {version} en el servidor está corrupto " +
                    $"({info.Length} bytes).", null);
            }

            return (true, null, rutaLocal);
        }
        catch (HttpRequestException ex)
        {
            return (false, "Error de red: " + ex.Message, null);
        }
        catch (Exception ex)
        {
            return (false, "Error inesperado: " + ex.Message, null);
        }
    }

    /// <summary>
    /// Lanza msiexec /i del MSI local con `/qb` (basic UI) y `/l*v` para dejar log
    /// técnico completo en %APPDATA%\Peldarex\MenuShell\logs\.
    ///
    /// Cleanup: si la instalación termina bien se borran el log y el MSI;
    /// si falla, se conservan para debug.
    /// </summary>
    private async Task<(bool ok, string? msg)> InstalarMsiAsync(string rutaLocal, string etiqueta)
    {
        // The label becomes part of the log file name, so invalid file-name characters are
        // replaced with underscores.
        foreach (var inv in Path.GetInvalidFileNameChars())
            etiqueta = etiqueta.Replace(inv, '_');

        var dirLogs = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
            "Peldarex", "MenuShell", "logs");
        // Failure to create the log folder is ignored and the install still runs.
        try { Directory.CreateDirectory(dirLogs); } catch { }

        var rutaLog = Path.Combine(dirLogs, "msiinstall-" + etiqueta + ".log");

        try
        {
            // /qb shows basic progress UI without prompts, and /l*v writes a verbose log to
            // rutaLog.
            var startInfo = new System.Diagnostics.ProcessStartInfo
            {
                FileName = "msiexec.exe",
                Arguments = $"/i \"{rutaLocal}\" /qb /l*v \"{rutaLog}\"",
                UseShellExecute = true,
            };
            var p = System.Diagnostics.Process.Start(startInfo);
            if (p is null) return (false, "No se pudo iniciar msiexec.");

            // The blocking wait runs on a pool thread so the awaiting caller is not blocked; it
            // gives up after TimeoutInstalacionMs, which is 600000 ms, logged as 10 min.
            var completado = await Task.Run(() => p.WaitForExit(TimeoutInstalacionMs));
            if (!completado)
            {
                _log?.Warn("Actualizador", $"msiexec /i no terminó en {TimeoutInstalacionMs / 60000} min: {rutaLocal}");
                return (false, "La instalación no terminó a tiempo. Log: " + rutaLog);
            }

            // Only exit codes 0 and 3010 count as success.
            var (ok, msg) = InterpretarExitCodeMsi(p.ExitCode, rutaLog);

            // On success the log and the downloaded MSI are both removed; on failure both stay on
            // disk and the warning names the log path.
            if (ok)
            {
                // Log limpio: se borra solo en instalación exitosa.
                try { File.Delete(rutaLog); } catch { }

                try { File.Delete(rutaLocal); } catch { }
            }
            else
            {
                _log?.Warn("Actualizador", $"msiexec /i devolvió {p.ExitCode} para {rutaLocal}. Log: {rutaLog}");
            }
            return (ok, msg);
        }
        catch (Exception ex)
        {
            return (false, "Error ejecutando msiexec: " + ex.Message);
        }
    }

    /// <summary>
    /// Interpreta el ExitCode de msiexec.exe en (ok, mensaje).
    /// </summary>
    public static (bool ok, string? msg) InterpretarExitCodeMsi(int exitCode, string rutaLog)
    {
        // These are Windows Installer codes: 0 success, 3010 success with a restart required, 1602
        // cancelled by the user, 1603 fatal error, 1638 another version already installed. Every
        // failure message except cancellation includes the log path.
        return exitCode switch
        {
            0 or 3010 => (true, null),
            1602      => (false, "La instalación fue cancelada por el usuario."),
            1638      => (false, "Windows Installer rechazó el paquete: ya hay otra versión " +
                                 "del módulo instalada (código 1638). Log: " + rutaLog),
            1603      => (false, "La instalación falló (código 1603). Log: " + rutaLog),
            _         => (false, $"La instalación devolvió el código {exitCode}. Log: {rutaLog}"),
        };
    }

    /// <summary>
    /// Valida que un archivo sea una base de datos MSI válida usando
    /// <c>MsiOpenDatabase</c> de msi.dll.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("msi.dll", CharSet = System.Runtime.InteropServices.CharSet.Unicode, SetLastError = true)]
    private static extern uint MsiOpenDatabase(string szDatabasePath, nint szPersist, out nint phDatabase);

    [System.Runtime.InteropServices.DllImport("msi.dll", SetLastError = true)]
    private static extern uint MsiCloseHandle(nint hAny);

    /// <summary>
    /// Only proves the file opens as an MSI database; the handle is closed at once and the content
    /// is not inspected.
    /// </summary>
    private static bool EsMsiValido(string ruta)
    {
        try
        {
            // MSIDBOPEN_READONLY = 0, szPersist = IntPtr.Zero.
            uint rc = MsiOpenDatabase(ruta, IntPtr.Zero, out var handle);
            // A return code of 0 with a non-null handle means the open succeeded; any other code
            // means the file is rejected.
            if (rc == 0 && handle != IntPtr.Zero)
            {
                MsiCloseHandle(handle);
                return true;
            }
            return false;
        }
        catch
        {
            // DLL no disponible → se considera invalido.
            return false;
        }
    }

    /// <summary>
    /// GET al listing HTML del módulo y devuelve la última versión
    /// disponible. En cualquier error de red / parse devuelve null y loggea;
    /// NO propaga excepción.
    /// </summary>
    public async Task<string?> ObtenerUltimaVersionFtpAsync(string siglaPlanA)
    {
        // Unlike the download methods this has no null check first, so a null abbreviation throws
        // from the lookup before the try block.
        if (!CarpetaFtpPorSigla.TryGetValue(siglaPlanA, out var carpeta))
        {
            _log?.Warn("ListarFTP", $"Sigla '{siglaPlanA}' sin mapping a carpeta FTP");
            return null;
        }
        var url = $"{UrlBase}/{carpeta}/";
        _log?.Info("ListarFTP", $"GET {url}");
        try
        {
            using var resp = await _http.GetAsync(url);
            _log?.Info("ListarFTP", $"HTTP {(int)resp.StatusCode}");
            if (!resp.IsSuccessStatusCode)
                return null;
            var body = await resp.Content.ReadAsStringAsync();
            _log?.Info("ListarFTP", $"Body {body.Length} chars");
            // Parsea los <a href="VER/"> ignorando "../" y "/" sueltos.
            var matches = Regex.Matches(body, "<a\\s+href=\"([^\"]+?)/?\"\\s*>");
            var versiones = new List<Version>();
            foreach (Match m in matches)
            {
                var candidato = Uri.UnescapeDataString(m.Groups[1].Value).TrimEnd('/');
                // Full-path links keep only their last segment, so
                // "/Instaladores/Contabilidad/3.1/" becomes "3.1"; a bare "3" is rejected by
                // Version.TryParse, which needs at least major.minor.
                if (candidato.Contains('/')) candidato = candidato[(candidato.LastIndexOf('/') + 1)..];
                if (Version.TryParse(candidato, out var v))
                    versiones.Add(v);
            }
            _log?.Info("ListarFTP", $"Versiones SemVer parseadas: {versiones.Count} ({string.Join(", ", versiones)})");
            if (versiones.Count == 0) return null;
            // System.Version compares numerically, so "3.10" sorts after "3.9", and the last
            // element is the newest version.
            versiones.Sort();
            return versiones[^1].ToString();
        }
        catch (Exception ex)
        {
            _log?.Error("ListarFTP", $"GET {url} falló", ex);
            return null;
        }
    }

    /// <summary>
    /// Base for both the folder listing and the MSI URLs.
    /// </summary>
    private const string UrlBase = "http://descargas.example/Instaladores";

    /// <summary>
    /// Returns false when no updater executable is found or it fails to start; true only means the
    /// process was launched, since it is not awaited.
    /// </summary>
    public bool LanzarInstalacionModulo(string nombreModulo, string versionEsperada)
    {
        var ruta = ObtenerRutaActualizador();
        if (ruta is null) return false;

        try
        {
            var sigla = LegacyShellLauncher.SiglaActualizador(nombreModulo);
            var version = string.IsNullOrEmpty(versionEsperada) ? "0.0.0.0" : versionEsperada;
            var argumentos = sigla + "&&&" + version + "&&&INS";

            var startInfo = new System.Diagnostics.ProcessStartInfo
            {
                FileName         = ruta,
                Arguments        = argumentos,
                WorkingDirectory = Path.GetDirectoryName(ruta) ?? "",
                UseShellExecute  = false
            };

            System.Diagnostics.Process.Start(startInfo);
            return true;
        }
        catch
        {
            return false;
        }
    }

    // ---------------------------------------------------------------------
    // API PUBLICA + ENTORNOS DEL BACKEND ObUS
    // ---------------------------------------------------------------------

    public async Task<VersionBackendInfo?> ObtenerVersionBackendAsync(string entornoId, string tokenObus)
    {
        // Without an environment id or token no request is made and null is returned.
        if (string.IsNullOrEmpty(entornoId) || string.IsNullOrEmpty(tokenObus)) return null;
        var url = $"https://versiones-backend.example/api/v1/public/versions/{entornoId}/latest?type=release";
        try
        {
            using var req = new HttpRequestMessage(HttpMethod.Get, url);
            // The token goes on this request only, because the shared client serves other calls.
            req.Headers.Authorization = new AuthenticationHeaderValue("Bearer", tokenObus);
            using var resp = await _http.SendAsync(req);
            if (!resp.IsSuccessStatusCode)
            {
                _log?.Warn("VersionBackend", $"HTTP {(int)resp.StatusCode} GET {url}");
                return null;
            }
            var body = await resp.Content.ReadAsStringAsync();
            using var doc = JsonDocument.Parse(body);
            var root = doc.RootElement;
            var info = new VersionBackendInfo
            {
                Version     = root.TryGetProperty("version",     out var vEl) ? vEl.GetString() ?? "" : "",
                Description = root.TryGetProperty("description", out var dEl) ? dEl.GetString() ?? "" : "",
            };
            // Only the first asset whose category is "installer" fills Filename, DownloadUrl and
            // LegacyVersion; if there is none, those properties are not set here.
            if (root.TryGetProperty("assets", out var assetsEl) && assetsEl.ValueKind == JsonValueKind.Array)
            {
                foreach (var asset in assetsEl.EnumerateArray())
                {
                    var category = asset.TryGetProperty("category", out var catEl) ? catEl.GetString() : null;
                    if (category == "installer")
                    {
                        info.Filename      = asset.TryGetProperty("filename",      out var fEl)  ? fEl.GetString()  ?? "" : "";
                        info.DownloadUrl   = asset.TryGetProperty("downloadUrl",   out var uEl)  ? uEl.GetString()  ?? "" : "";
                        info.LegacyVersion = asset.TryGetProperty("legacyVersion", out var lvEl) ? lvEl.GetString() ?? "" : "";
                        break;
                    }
                }
            }
            return info;
        }
        catch (Exception ex)
        {
            _log?.Error("VersionBackend", $"GET {url} falló", ex);
            return null;
        }
    }

    /// <summary>
    /// Always returns a map, empty or partly filled on error, and never null; keys ignore case.
    /// </summary>
    public async Task<Dictionary<string, string>> ObtenerEntornosPorSiglaAsync(string tokenObus)
    {
        var mapa = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        if (string.IsNullOrEmpty(tokenObus)) return mapa;
        var url = "https://versiones-backend.example/api/v1/public/entornos";
        try
        {
            using var req = new HttpRequestMessage(HttpMethod.Get, url);
            req.Headers.Authorization = new AuthenticationHeaderValue("Bearer", tokenObus);
            using var resp = await _http.SendAsync(req);
            if (!resp.IsSuccessStatusCode)
            {
                _log?.Warn("Entornos", $"HTTP {(int)resp.StatusCode} GET /public/entornos");
                return mapa;
            }
            var body = await resp.Content.ReadAsStringAsync();
            using var doc = JsonDocument.Parse(body);
            if (doc.RootElement.ValueKind == JsonValueKind.Array)
            {
                foreach (var ent in doc.RootElement.EnumerateArray())
                {
                    var sigla    = ent.TryGetProperty("siglaSistema", out var sEl) ? sEl.GetString() : null;
                    var entornoId = ent.TryGetProperty("entornoId",   out var eEl) ? eEl.GetString() : null;
                    // Entries missing either field are skipped; a repeated abbreviation overwrites
                    // the earlier entry.
                    if (!string.IsNullOrWhiteSpace(sigla) && !string.IsNullOrWhiteSpace(entornoId))
                        mapa[sigla!.Trim()] = entornoId!;
                }
            }
            _log?.Info("Entornos", $"Mapeo sigla→entorno cargado del backend: {mapa.Count} entradas.");
            return mapa;
        }
        catch (Exception ex)
        {
            _log?.Warn("Entornos", "GET /public/entornos falló: " + ex.Message);
            return mapa;
        }
    }

    /// <summary>
    /// Tries the asset URL first and falls back to the folder route with info.Version only when an
    /// abbreviation and a version exist; when both routes are unavailable it returns the final
    /// message.
    /// </summary>
    public async Task<(bool ok, string? mensaje)> DescargarEInstalarDesdeBackendAsync(
        VersionBackendInfo info,
        string siglaFallback,
        Action<long, long>? reportarProgreso = null)
    {
        if (info is not null && !string.IsNullOrEmpty(info.DownloadUrl))
        {
            // This method returns (ok, path, message), unlike the folder methods, which return
            // (ok, message, path), so the deconstruction order matters.
            var (okS3, rutaS3, failS3) = await DescargarMsiSinInstalarDesdeUrlAsync(info.DownloadUrl, info.Filename, reportarProgreso);
            // The downloaded file's name without its extension labels the msiexec log.
            if (okS3 && rutaS3 is not null) return await InstalarMsiAsync(rutaS3, Path.GetFileNameWithoutExtension(rutaS3));
            _log?.Warn("VersionBackend", $"S3 falló ({failS3}); fallback a FTP sigla={siglaFallback}");
        }
        if (info is not null && !string.IsNullOrEmpty(siglaFallback) && !string.IsNullOrEmpty(info.Version))
            return await DescargarEInstalarModuloAsync(siglaFallback!, info.Version, reportarProgreso);
        return (false, "No se pudo descargar desde S3 ni hay fallback FTP disponible.");
    }

    /// <summary>
    /// Baja un MSI a Temp SIN instalarlo (por URL directa).
    /// Retorna la ruta local en el exito.
    /// </summary>
    public async Task<(bool ok, string? rutaLocal, string? mensaje)> DescargarMsiSinInstalarDesdeUrlAsync(
        string url, string nombreArchivo, Action<long, long>? reportarProgreso)
    {
        // A blank name falls back to the shared "setup_Install.msi"; otherwise the given name is
        // used as the temp file name.
        var nombre = string.IsNullOrWhiteSpace(nombreArchivo) ? "setup_Install.msi" : nombreArchivo;
        var rutaLocal = Path.Combine(Path.GetTempPath(), nombre);
        try
        {
            if (File.Exists(rutaLocal)) File.Delete(rutaLocal);
            using var resp = await _http.GetAsync(url, HttpCompletionOption.ResponseHeadersRead);
            if (!resp.IsSuccessStatusCode)
                return (false, null, $"HTTP {(int)resp.StatusCode}");
            // Unlike the folder download, a missing length is accepted here; progress and the size
            // check are then skipped.
            long totalBytes = resp.Content.Headers.ContentLength ?? 0L;
            using var streamRemoto = await resp.Content.ReadAsStreamAsync();
            using var fs = new FileStream(rutaLocal, FileMode.Create, FileAccess.Write, FileShare.None, 64 * 1024);
            var buffer = new byte[64 * 1024];
            long descargados = 0;
            int leidos;
            while ((leidos = await streamRemoto.ReadAsync(buffer, 0, buffer.Length)) > 0)
            {
                await fs.WriteAsync(buffer, 0, leidos);
                descargados += leidos;
                if (totalBytes > 0) reportarProgreso?.Invoke(descargados, totalBytes);
            }
            fs.Dispose();
            streamRemoto.Dispose();
            if (totalBytes > 0)
            {
                var info = new FileInfo(rutaLocal);
                if (info.Length != totalBytes)
                {
                    try { File.Delete(rutaLocal); } catch { }
                    return (false, null, $"Descarga incompleta: {info.Length}/{totalBytes} bytes.");
                }
            }
            // MSI validation runs only when the name ends in .msi; other files are returned
            // unchecked.
            if (nombre.EndsWith(".msi", StringComparison.OrdinalIgnoreCase) && !EsMsiValido(rutaLocal))
            {
                try { File.Delete(rutaLocal); } catch { }
                return (false, null, "El instalador descargado desde S3 está corrupto.");
            }
            return (true, rutaLocal, null);
        }
        catch (HttpRequestException ex) { return (false, null, "Error de red: " + ex.Message); }
        catch (Exception ex)            { return (false, null, "Error inesperado: " + ex.Message); }
    }
}
