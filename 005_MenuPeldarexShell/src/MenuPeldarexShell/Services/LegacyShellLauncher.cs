using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using Microsoft.Win32;
using System.Text.Json;
using MenuPeldarexShell.Models;
using DorriRexCSharp;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Lanza apps legacy (Contabilidad, Ventas, RH, etc.) en vez de mostrar UI nueva.
///
/// FLUJO:
///   1. Consulta en SQL la versión que SIGUE EL USUARIO para el módulo.
///   2. Busca la carpeta instalada en el registry (Publisher "Alremex Ltda.").
///   3. Si la versión local NO coincide con la esperada:
///      - Super Peldarex con portable habilitado → usa la copia portable side-by-side.
///      - Resto → Desactualizado (no se lanza).
///   4. Crea registro de sesión en SQL.
///   5. Arma los args y lanza el exe.
/// </summary>
public sealed class LegacyShellLauncher : ILegacyShellLauncher
{
    private readonly IConfigService _config;
    private readonly ISesionSqlService _sesionSql;
    private readonly MenuPeldarexShell.Models.SesionUsuario? _sesion;
    private readonly IModuloPortableService? _portable;
    private const int TtlHoras = 24;

    // Cache en memoria: rutas de los módulos Peldarex instalados (registry o cache en disco).
    // Clave: nombre lógico ("Contabilidad", "Servicios", ...) → Valor: ruta física del módulo.
    private Dictionary<string, string>? _rutasCache;

    private readonly ILoggerService? _log;

    public LegacyShellLauncher(IConfigService config,
        ISesionSqlService sesionSql, ILoggerService? log = null,
        IModuloPortableService? portable = null,
        MenuPeldarexShell.Models.SesionUsuario? sesion = null)
    {
        _config = config;
        _sesionSql = sesionSql;
        _log = log;
        _portable = portable;
        _sesion = sesion;
    }

    /// <summary>
    /// Sigla del módulo en su SP de versión (sp_ObtieneVersionSistema).
    ///   "Contabilidad"→con, "Finanzas"→fin, "Recursos Humanos"→rem, "Ventas"→ven,
    ///   "Ventas y Distribución"→ven, "Inventario"→inv, "Abastecimiento e Inventario"→inv,
    ///   "Producción"→pro, "Servicios"→ser, "Aprobaciones"→apro, "Dashboard"→dash.
    ///   Fallback: primeras 3 letras en minúsculas.
    /// </summary>
    public static string SiglaPlanA(string nombreLogico) => nombreLogico switch
    {
        "Contabilidad" => "con",
        "Finanzas" => "fin",
        "Recursos Humanos" => "rem",
        "Ventas" => "ven",
        "Ventas y Distribución" => "ven",
        "Ventas y Distribucion" => "ven",
        "Inventario" => "inv",
        "Abastecimiento e Inventario" => "inv",
        "Producción" => "pro",
        "Produccion" => "pro",
        "Servicios" => "ser",
        "Aprobaciones" => "apro",
        "Dashboard" => "dash",
        "Dashboard Web" => "dash",
        _ => nombreLogico.Substring(0, Math.Min(3, nombreLogico.Length)).ToLowerInvariant(),
    };

    /// <summary>
    /// Sigla que usa el BACKEND del actualizador. Se distingue de SiglaPlanA en que
    /// "Aprobaciones" se llama "APB" en el actualizador; las demás usan el nombre lógico.
    /// </summary>
    public static string SiglaActualizador(string nombreLogico) => nombreLogico switch
    {
        "Aprobaciones" => "APB",
        _ => nombreLogico,
    };

    public bool EstaInstalado(string nombreModulo)
    {
        var rutas = ObtenerRutas();
        return rutas.ContainsKey(nombreModulo);
    }

    /// <summary>
    /// Carpeta donde instaló Peldarex INTERNA. Se deriva de la ruta de algún
    /// módulo legacy instalado (Contab/Ventas/etc. → "C:\Peldarex\Contab").
    /// Devuelve el directorio padre (ej "C:\Peldarex").
    /// Si no hay nada detectado, devuelve C:\Peldarex como default conocido.
    /// </summary>
    public string PeldarexInstallDir
    {
        get
        {
            // Las rutas leídas del registry pueden ser "C:\Peldarex\Contab", "C:\Peldarex\Ventas", etc.
            // Tomamos cualquiera, devolvemos el padre.
            foreach (var ruta in ObtenerRutas().Values)
            {
                try
                {
                    var padre = System.IO.Directory.GetParent(ruta)?.FullName;
                    if (!string.IsNullOrEmpty(padre)) return padre;
                }
                catch { }
                return ruta; // si no, la ruta misma
            }
            return @"C:\Peldarex"; // default conocido
        }
    }

    public void InvalidarCache()
    {
        lock (_lock)
        {
            _rutasCache = null;
            try
            {
                var ruta = RutaArchivoCache();
                if (File.Exists(ruta)) File.Delete(ruta);
            }
            catch { }
        }
    }

    /// <summary>Última versión que sigue el usuario (consultada en SQL). Diagnóstico.</summary>
    public string? UltimaVersionEsperada { get; private set; }
    /// <summary>Última versión local del ejecutable. Diagnóstico.</summary>
    public string? UltimaVersionLocal { get; private set; }

    public async Task<LanzamientoResultado> LanzarModuloAsync(string nombreModulo, string sigla,
        string loginUsuario, string rutEmpresa)
    {
        UltimaVersionEsperada = null;
        UltimaVersionLocal = null;

        // Resolver ruta del ejecutable leyendo el registry del cliente.
        var rutas = ObtenerRutas();
        _log?.Info("Launcher", $"Lanzar {nombreModulo} (sigla={sigla}). " +
            $"Registry tiene {rutas.Count} módulos Peldarex instalados.");

        // ¿Qué versión le sigue a este usuario? (afecta si el exe existe pero la versión no coincide).
        UltimaVersionEsperada = await _sesionSql.ObtenerVersionModuloAsync(sigla, rutEmpresa);
        _log?.Info("Launcher", $"UltimaVersionEsperada (SQL [{sigla}Parametros] en PELDAREX_{rutEmpresa}) = '{UltimaVersionEsperada ?? "NULL"}'");

        if (!rutas.TryGetValue(nombreModulo, out var ruta))
        {
            _log?.Warn("Launcher", $"'{nombreModulo}' NO está en registry. " +
                $"Módulos detectados: [{string.Join(", ", rutas.Keys)}]. " +
                $"Recorda que registry filtra Publisher='Alremex Ltda.'.");
            return LanzamientoResultado.NoInstalado;
        }
        _log?.Info("Launcher", $"'{nombreModulo}' → ruta={ruta}");

        try
        {
            var exe = ResolverExe(ruta, nombreModulo);
            if (exe == null)
            {
                _log?.Warn("Launcher", $"No hay .exe en {ruta}");
                return LanzamientoResultado.NoInstalado;
            }
            _log?.Info("Launcher", $"Exe resuelto: {exe}");

            // Comparar versión local del exe vs la que sigue el usuario.
            // Si difieren, NO lanzar la versión vieja.
            //
            // Si el usuario es Super Peldarex y la versión esperada NO está instalada, en vez de
            // abortar → caer al modo PORTABLE (copia side-by-side de la versión correcta).
            var exeAEjecutar = exe;
            try
            {
                UltimaVersionLocal = FileVersionInfo.GetVersionInfo(exe).FileVersion;
                if (!string.IsNullOrEmpty(UltimaVersionEsperada) &&
                    !string.IsNullOrEmpty(UltimaVersionLocal) &&
                    !VersionesCoinciden(UltimaVersionLocal, UltimaVersionEsperada))
                {
                    bool esSuper = _sesion?.EsSuperPeldarex == true;
                    if (esSuper && _portable?.Habilitado == true)
                    {
                        var portable = _portable.ResolverExePortable(sigla, UltimaVersionEsperada, nombreModulo);
                        if (portable != null)
                        {
                            _log?.Info("Launcher", $"{nombreModulo}: usando copia portable v{UltimaVersionEsperada} (side-by-side) → {portable}");
                            exeAEjecutar = portable; // continúa el flujo abajo lanzando la portable
                        }
                        else
                        {
                            _log?.Info("Launcher", $"{nombreModulo}: portable v{UltimaVersionEsperada} no provisionada → PortablePendiente");
                            return LanzamientoResultado.PortablePendiente;
                        }
                    }
                    else
                    {
                        // Sin portable → bloqueo.
                        _log?.Info("Launcher", $"{nombreModulo}: versión local '{UltimaVersionLocal}' != esperada '{UltimaVersionEsperada}' → Desactualizado (bloqueante)");
                        return LanzamientoResultado.Desactualizado;
                    }
                }
            }
            catch (Exception ex) { _log?.Warn("Launcher", $"No se pudo leer FileVersion del .exe: {ex.Message}"); }

            return await EjecutarModuloAsync(exeAEjecutar, sigla, loginUsuario, rutEmpresa);
        }
        catch (Exception ex)
        {
            _log?.Error("Launcher", $"Excepción lanzando {nombreModulo}", ex);
            return LanzamientoResultado.ErrorAlLanzar;
        }
    }

    /// <summary>
    /// Lanza un .exe ya resuelto (p.ej. la copia PORTABLE side-by-side). Reutiliza el mismo
    /// flujo de args / registro SQL que LanzarModuloAsync.
    /// </summary>
    public async Task<LanzamientoResultado> LanzarExeResueltoAsync(string exe, string sigla,
        string loginUsuario, string rutEmpresa)
    {
        try
        {
            return await EjecutarModuloAsync(exe, sigla, loginUsuario, rutEmpresa);
        }
        catch (Exception ex)
        {
            _log?.Error("Launcher", $"Excepción lanzando exe resuelto {exe}", ex);
            return LanzamientoResultado.ErrorAlLanzar;
        }
    }

    /// <summary>
    /// Lanza el .exe ya resuelto.
    /// PATRÓN LEGACY (args en un único string con separador "&&&"):
    ///   sigla+UsrClave&&&Servidor&&&Usuario&&&PassCifrado
    /// </summary>
    private async Task<LanzamientoResultado> EjecutarModuloAsync(string exe, string sigla,
        string loginUsuario, string rutEmpresa)
    {
        var conexion = _config.LeerConexionSql();
        var servidor = conexion?.Servidor ?? "";
        var usuario = conexion?.Usuario ?? "";
        var password = PeldarexEncryption.Desencriptar(conexion?.PassCifrado ?? "");
        var passCifrado = CifraSol.EncryptText(password);

        if (string.IsNullOrEmpty(servidor))
        {
            _log?.Warn("Launcher", "Sin [CONEXION] en INI — el .exe va a recibir args vacíos.");
        }
        else
        {
            _log?.Info("Launcher", $"Conexión SQL del INI cargada (passPlano={(password.Length>0?"OK":"vacío")}, passCifrado={(passCifrado.Length>0?"OK":"vacío")}).");
        }

        // (a') Registrar sesión en SQL ANTES de lanzar.
        if (!string.IsNullOrEmpty(rutEmpresa) && !string.IsNullOrEmpty(servidor))
        {
            try
            {
                await _sesionSql.CrearRegistroSesionAsync(sigla, rutEmpresa, loginUsuario);
                _log?.Info("Launcher", "Sesión SQL registrada (sp_AutSistemas + sp_UsrSesion).");
            }
            catch (Exception ex)
            {
                _log?.Warn("Launcher", $"CrearRegistroSesionAsync falló: {ex.Message}");
                // No bloqueamos el lanzamiento.
            }
        }

        // (a'') Login en mayúsculas y sin '@' ni '.', que es el formato que esperan los módulos legacy.
        var usrClaveUpper = (loginUsuario ?? "")
            .ToUpper()
            .Replace("@", "")
            .Replace(".", "");

        // (b) Construir args — formato legacy "sigla + UsrClave&&&Server&&&User&&&PassCifrado".
        var args = $"{sigla}{usrClaveUpper}&&&{servidor}&&&{usuario}&&&{passCifrado}";
        _log?.Info("Launcher", $"Args armados ({args.Length} chars) para sigla={sigla}.");

        // (c) Lanzar.
        var proc = System.Diagnostics.Process.Start(exe, args);
        _log?.Info("Launcher", $"Process.Start OK, PID={proc?.Id ?? -1}");
        return LanzamientoResultado.Ok;
    }

    private static string? ResolverExe(string rutaInstalacion, string nombreModulo)
    {
        // "Contabilidad" → "Contabilidad.exe" (preferido)
        // "Contabilidad" → "Peldarex.Contabilidad.exe" (alternativa)
        var candidatos = new[]
        {
            Path.Combine(rutaInstalacion, nombreModulo + ".exe"),
            Path.Combine(rutaInstalacion, "Peldarex." + nombreModulo + ".exe"),
        };

        foreach (var c in candidatos)
        {
            if (File.Exists(c)) return c;
        }

        // Si no, busca algún .exe en la carpeta.
        var todos = Directory.GetFiles(rutaInstalacion, "*.exe");
        return todos.Length > 0 ? todos[0] : null;
    }

    // Mapeo: DisplayName en el registry → nombre lógico del módulo en MainWindow.
    // Algunos nombres físicos no coinciden con la columna Nombre del menú del cliente.
    private static readonly Dictionary<string, string> _displayNameToLogico =
        new(StringComparer.OrdinalIgnoreCase)
        {
            ["Contabilidad"] = "Contabilidad",
            ["Finanzas"] = "Finanzas",
            ["Recursos Humanos"] = "Recursos Humanos",
            // El instalador de Ventas se registra como "Ventas y Distribucion" en el
            // registry (con y sin tilde) pero el menú del cliente lo llama "Ventas".
            // Aceptamos ambos.
            ["Ventas"] = "Ventas",
            ["Ventas y Distribucion"] = "Ventas",
            ["Ventas y Distribución"] = "Ventas",
            ["Inventario"] = "Inventario",
            ["Abastecimiento e Inventario"] = "Inventario",
            ["Produccion"] = "Producción",
            ["Producción"] = "Producción",
            ["Servicios"] = "Servicios",
            ["Aprobaciones"] = "Aprobaciones",
            ["Dashboard"] = "Dashboard",
        };

    /// <summary>
    /// Devuelve el ProductCode MSI (nombre de la subclave de Uninstall) del módulo en el registry, o null.
    /// </summary>
    public string? ObtenerProductCode(string nombreModulo)
    {
        // Diagnóstico: lista TODOS los displayNames Alremex cuando no hay match, así
        // sabemos qué nombres físicos están en el registry y ajustar _displayNameToLogico.
        var displayNamesVistos = new List<string>();
        try
        {
            string lmKey = IntPtr.Size == 8
                ? @"SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                : @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
            using var parent = Registry.LocalMachine.OpenSubKey(lmKey);
            if (parent == null) return null;
            foreach (var subName in parent.GetSubKeyNames())
            {
                using var sub = parent.OpenSubKey(subName);
                if (sub == null) continue;
                if (!string.Equals(sub.GetValue("Publisher") as string, "Alremex Ltda.", StringComparison.OrdinalIgnoreCase)) continue;
                if (sub.GetValue("DisplayName") is not string dn || string.IsNullOrEmpty(dn) || dn.Contains("Addon")) continue;

                displayNamesVistos.Add(dn);
                if (!_displayNameToLogico.TryGetValue(dn, out var logico)) continue;
                if (!string.Equals(logico, nombreModulo, StringComparison.OrdinalIgnoreCase)) continue;
                return subName; // El SubKey ES el ProductCode MSI
            }
            // Si llegamos acá, no hubo match. Loggear los nombres que SÍ vimos para diagnóstico.
            _log?.Warn("Launcher", $"ObtenerProductCode: sin match para '{nombreModulo}'. " +
                $"DisplayNames Alremex en registry: [{string.Join(", ", displayNamesVistos)}].");
        }
        catch (Exception ex)
        {
            _log?.Warn("Launcher", $"ObtenerProductCode falló para '{nombreModulo}': {ex.Message}");
        }
        return null;
    }

    /// <summary>
    /// Versión del .exe del módulo instalado (FileVersion), o null si no existe.
    /// </summary>
    public string? ObtenerVersionInstalada(string nombreModulo)
    {
        try
        {
            var rutas = ObtenerRutas();
            if (!rutas.TryGetValue(nombreModulo, out var ruta)) return null;
            var exe = ResolverExe(ruta, nombreModulo);
            if (exe == null) return null;
            return FileVersionInfo.GetVersionInfo(exe).FileVersion;
        }
        catch (Exception ex)
        {
            _log?.Warn("Launcher", $"ObtenerVersionInstalada falló para '{nombreModulo}': {ex.Message}");
            return null;
        }
    }

    /// <summary>
    /// Registra en SQL la versión vigente del módulo.
    /// </summary>
    public Task<bool> ActualizarVersionVigenteAsync(string sigla, string rutEmpresa, string version)
    {
        return _sesionSql.ActualizarVersionModuloAsync(sigla, rutEmpresa, version);
    }

    /// <summary>
    /// Libera la sesión del usuario en SQL.
    /// </summary>
    public Task<bool> LiberarSesionAsync(string login, int idContrato)
        => _sesionSql.LiberarSesionAsync(login, idContrato);

    public Task<bool> RegistrarObusTokenAsync(int idContrato, string usuario, string token, string host)
        => _sesionSql.GuardarObusTokenAsync(idContrato, usuario, token, host);

    public Task<string?> LeerHostSesionAsync(int idContrato, string usuario)
        => _sesionSql.LeerHostSesionAsync(idContrato, usuario);

    /// <summary>
    /// Resuelve el IdContrato del cliente desde su RUT.
    /// </summary>
    public Task<int> ObtenerIdContratoEmpresaClienteAsync(string rutEmpresa)
        => _sesionSql.ObtenerIdContratoEmpresaClienteAsync(rutEmpresa);

    // ---------------------------------------------------------------- Cache

    private static string RutaArchivoCache()
    {
        var carpeta = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "Peldarex", "Menu_Principal");
        if (!Directory.Exists(carpeta)) Directory.CreateDirectory(carpeta);
        return Path.Combine(carpeta, "sistemas_instalados.json");
    }

    private sealed class CacheEnDisco
    {
        public DateTime Timestamp { get; set; }
        public Dictionary<string, string>? Rutas { get; set; }
    }

    private static readonly object _lock = new();

    private static Dictionary<string, string>? LeerCacheDisco()
    {
        try
        {
            var ruta = RutaArchivoCache();
            if (!File.Exists(ruta)) return null;
            var json = File.ReadAllText(ruta);
            var cache = JsonSerializer.Deserialize<CacheEnDisco>(json);
            if (cache?.Rutas == null) return null;
            if (DateTime.Now.Subtract(cache.Timestamp).TotalHours > TtlHoras) return null;
            return new Dictionary<string, string>(cache.Rutas, StringComparer.OrdinalIgnoreCase);
        }
        catch { return null; }
    }

    private static void GuardarCacheDisco(Dictionary<string, string> rutas)
    {
        try
        {
            var cache = new CacheEnDisco { Timestamp = DateTime.Now, Rutas = rutas };
            var json = JsonSerializer.Serialize(cache, new JsonSerializerOptions { WriteIndented = true });
            File.WriteAllText(RutaArchivoCache(), json);
        }
        catch { }
    }

    private Dictionary<string, string> ObtenerRutas()
    {
        if (_rutasCache != null) return _rutasCache;
        lock (_lock)
        {
            if (_rutasCache != null) return _rutasCache;
            var desdeDisco = LeerCacheDisco();
            if (desdeDisco != null)
            {
                _rutasCache = desdeDisco;
                return desdeDisco;
            }
            var leido = LeerRegistry();
            _rutasCache = leido;
            GuardarCacheDisco(leido);
            return leido;
        }
    }

    private static Dictionary<string, string> LeerRegistry()
    {
        var mapa = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        try
        {
            // Peldarex en equipo cliente instala como 32-bit, así que en un proceso de 64 bits
            // el registry es Wow6432Node\Uninstall; en uno de 32 bits, la ruta normal.
            var rutaBase = IntPtr.Size == 8
                ? @"SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                : @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
            using var parent = Registry.LocalMachine.OpenSubKey(rutaBase);
            if (parent == null) return mapa;

            foreach (var subKeyName in parent.GetSubKeyNames())
            {
                using var sub = parent.OpenSubKey(subKeyName);
                if (sub == null) continue;

                var publisher = sub.GetValue("Publisher") as string;
                if (!string.Equals(publisher, "Alremex Ltda.", StringComparison.OrdinalIgnoreCase)) continue;

                var display = sub.GetValue("DisplayName") as string;
                if (string.IsNullOrEmpty(display) || display.Contains("Addon")) continue;

                if (!_displayNameToLogico.TryGetValue(display, out var logico)) continue;

                var targetDir = sub.GetValue("TargetDir") as string;
                if (string.IsNullOrEmpty(targetDir)) continue;

                mapa[logico] = targetDir;
            }
        }
        catch { /* sin acceso o sin claves — devolvemos mapa vacío */ }

        return mapa;
    }

    /// <summary>
    /// Compara dos strings de versión. Soporta la forma estándar 4 partes Major.Minor.Build.Revision.
    /// Si no se pueden parsear, hace comparación string case-insensitive.
    /// </summary>
    private static bool VersionesCoinciden(string local, string esperada)
    {
        // Normalizar: completar a 4 partes con zeros si vienen menos.
        string Normalizar(string v)
        {
            var partes = v.Split('.');
            while (partes.Length < 4)
            {
                v = v + ".0";
                partes = v.Split('.');
            }
            // Recortar si vienen MÁS de 4 partes
            if (partes.Length > 4) v = string.Join('.', partes[..4]);
            return v;
        }

        if (string.IsNullOrEmpty(local) || string.IsNullOrEmpty(esperada)) return true;

        if (Version.TryParse(Normalizar(local), out var vL) &&
            Version.TryParse(Normalizar(esperada), out var vE))
        {
            return vL == vE;
        }
        // Fallback: comparación string exacta.
        return string.Equals(local.Trim(), esperada.Trim(), StringComparison.OrdinalIgnoreCase);
    }
}
