/*
 * Presents the main module screen after login and drives everything started from it. On
 * construction it builds the module tiles, dims those the user lacks, loads the avatar, and starts
 * a background sensor that registers the remote session and checks every three seconds that no
 * other machine has taken it. Launching a module either opens a browser for web tiles or hands off
 * to the launcher. If that reports the module missing, outdated or needing a side-by-side copy, it
 * goes through downgrade uninstall, a jira download with an FTP fallback, and a check of the
 * installed version afterwards. The session object is shared state that logout, forced logout and
 * company change all reset, and a static generation counter stops older sensors.
 */
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Net.Http;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using CommunityToolkit.Mvvm.Messaging;
using Microsoft.Extensions.DependencyInjection;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class ModulosViewModel : ObservableObject
{
    /// <summary>
    /// Shared session state read by almost every member. CerrarSesionAsync and BotarAlLogin wipe it
    /// field by field, and the sensor loop stops once its Token is empty.
    /// </summary>
    private readonly SesionUsuario _sesion;
    private readonly INavigationService _nav;
    private readonly ILegacyShellLauncher _launcher;
    private readonly IActualizadorService _actualizador;
    private readonly IAvatarCacheService _avatarCache;
    private readonly IPerfilUsuarioService _perfil;
    private readonly IChallengeService _challenge;
    private readonly IAvatarPersistenceService _avatarPersist;
    private readonly IAuthService _auth;
    private readonly IServiceProvider _services;
    /// <summary>
    /// The services from here on are optional constructor arguments. When one is null, the feature
    /// using it is skipped instead of failing.
    /// </summary>
    private readonly ILoggerService? _log;
    private readonly IModuloPortableService? _portable;
    /// <summary>
    /// The toolkit generates the public Avatar property from this field. CargarAvatarAsync sets it,
    /// and AbrirAvatarAsync clears it to null before reloading.
    /// </summary>
    [ObservableProperty] private BitmapImage? _avatar;
    private readonly IEmpresasUsuarioService? _empresasUsuario;
    private readonly IConfigService? _config;
    private readonly IBalloonService? _balloons;
    private readonly IValidacionContratoService? _validacion;
    /// <summary>
    /// Keeps the "update required" alert to one showing per view model, even though the audit
    /// repeats every hundred sensor ticks.
    /// </summary>
    private bool _avisoVersionMenuMostrado;
    /// <summary>
    /// Lazily filled cache of jira environment per module code. It stays null until the first
    /// ResolverEntornoAsync call, and after that it is never reloaded for this instance.
    /// </summary>
    private Dictionary<string, string>? _entornosPorSigla;

    public string NombreUsuario => _sesion.NombreCompleto;
    /// <summary>
    /// Falls back to a fixed label when no company is selected yet, for example just after
    /// CambiarEmpresa clears it.
    /// </summary>
    public string Empresa => _sesion.EmpresaSeleccionada?.RazonSocial ?? "Sin empresa";
    public string EmpresaRut => _sesion.EmpresaSeleccionada?.RutFormateado ?? "";
    
    public string Cargo
    {
        get
        {
            // Si es SuperAdmin, mostrar eso. Si no, el nombre del perfil del usuario.
            if (_sesion.EsSuperAdmin) return "SuperAdmin";
            // An empty or null Cargo shows as the generic label "Usuario", not as a blank.
            return !string.IsNullOrEmpty(_sesion.Cargo) ? _sesion.Cargo : "Usuario";
        }
    }
    
    public string Version
    {
        get
        {
            var version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version;
            if (version == null) return "Versión: 3.0.0";
            var revision = version.Revision > 0 ? $"{version.Major}.{version.Minor}.{version.Build}.{version.Revision:D2}" : $"{version.Major}.{version.Minor}.{version.Build}";
            return $"Versión: {revision}";
        }
    }
    /// <summary>
    /// The view binds this to the session's EsSuperPeldarex flag, while Cargo reads the session's
    /// EsSuperAdmin flag.
    /// </summary>
    public bool EsSuperAdmin => _sesion.EsSuperPeldarex;
    public bool EsAdmin => _sesion.EsAdmin;

    /// <summary>
    /// Filled once by CargarModulos in the constructor. AplicarModulosActivosUsuarioAsync later
    /// changes the items' ActivoUsuario flag in place, without replacing them.
    /// </summary>
    public ObservableCollection<ModuloItem> Modulos { get; } = new();

    /// <summary>
    /// Maps the six ERP module codes to the numeric codes that the active-modules set holds. Web
    /// tiles such as "rinde" are absent, so they are never gated.
    /// </summary>
    public static readonly Dictionary<string, int> CodigoModuloPorSigla = new(StringComparer.OrdinalIgnoreCase)
    {
        ["ven"] = 1, ["inv"] = 2, ["fin"] = 3, ["pro"] = 4, ["rem"] = 5, ["con"] = 6
    };

    /// <summary>
    /// Fallback jira environments used when the server map has no entry. "pro" has none here, so
    /// its jira route depends only on the server map.
    /// </summary>
    private static readonly Dictionary<string, string> EntornoJiraPorSigla = new(StringComparer.OrdinalIgnoreCase)
    {
        ["con"] = "ENTORNO_CON_PLACEHOLDER",
        ["fin"] = "ENTORNO_FIN_PLACEHOLDER",
        ["rem"] = "ENTORNO_REM_PLACEHOLDER",
        ["ven"] = "ENTORNO_VEN_PLACEHOLDER",
        ["inv"] = "ENTORNO_INV_PLACEHOLDER"
    };

    /// <summary>
    /// Every optional service defaults to null. The constructor starts three fire-and-forget tasks
    /// without awaiting them, so their errors are handled inside each task.
    /// </summary>
    public ModulosViewModel(SesionUsuario sesión, INavigationService nav, ILegacyShellLauncher launcher,
        IActualizadorService actualizador, IAvatarCacheService avatarCache, IPerfilUsuarioService perfil,
        IChallengeService challenge, IAvatarPersistenceService avatarPersist, IAuthService auth,
        IServiceProvider services, ILoggerService? log = null, IModuloPortableService? portable = null,
        IEmpresasUsuarioService? empresasUsuario = null, IConfigService? config = null,
        IBalloonService? balloons = null, IValidacionContratoService? validacion = null)
    {
        _sesion = sesión; _nav = nav; _launcher = launcher; _actualizador = actualizador;
        _avatarCache = avatarCache; _perfil = perfil; _challenge = challenge;
        _avatarPersist = avatarPersist; _auth = auth; _services = services; _log = log; _portable = portable;
        _empresasUsuario = empresasUsuario; _config = config; _balloons = balloons;
        _validacion = validacion;
        // The tiles must exist before the active-modules filter runs, because that filter loops
        // over Modulos.
        CargarModulos();
        _ = AplicarModulosActivosUsuarioAsync();
        _ = CargarAvatarAsync();
        // Claims a new sensor generation before the sensor starts. Any older instance's loop sees
        // the counter move and exits on its next check.
        _miGeneracionSensor = System.Threading.Interlocked.Increment(ref _generacionSensorActual);
        // Runs in sequence: resolve contract, register the session, then watch it indefinitely.
        _ = RegistrarSesionYVigilarAsync();
    }

    // Registrar la sesión remota para el bot Obús y vigilarla.
    private async Task RegistrarSesionYVigilarAsync()
    {
        // Must run first because both later steps read _idContratoSesion.
        await ResolverIdContratoSesionAsync();
        await RegistrarSesionAsync();
        await VigilarSesionAsync();
    }

    private async Task ResolverIdContratoSesionAsync()
    {
        try
        {
            // An empty legal number is passed through when no company is selected. The launcher's
            // reply then decides the fallback.
            var numeroLegal = _sesion.EmpresaSeleccionada?.NumeroLegal ?? "";
            var id = await _launcher.ObtenerIdContratoEmpresaClienteAsync(numeroLegal);
            // Prefers the client's own contract id. If it comes back zero or negative, it uses the
            // selected admin contract, and 0 if none is selected.
            _idContratoSesion = id > 0 ? id : _sesion.ContratoSeleccionado?.IdContrato ?? 0;
            _log?.Info("Sesion", $"id_contrato para ObusToken = {_idContratoSesion} (cliente={id}, admin={_sesion.ContratoSeleccionado?.IdContrato}).");
        }
        catch (Exception ex)
        {
            _log?.Warn("Sesion", $"No se pudo resolver id_contrato del cliente: {ex.Message}");
            // On failure it falls back to the selected contract, so the sensor can still start
            // when that exists.
            _idContratoSesion = _sesion.ContratoSeleccionado?.IdContrato ?? 0;
        }
    }

    // Mientras el cockpit siga en esta sesión, confirma que el host no haya cambiado
    // (otro equipo tomó la sesión). Si cambia → cierra suavemente al login.
    // Cada 3s lee el host (la verdad es el host; el candado por empresa es online).
    // Si no es este equipo, bota suave al login. Optimista: ante una caída de red,
    // seguimos activos (no botar). Generación evita dos timers vivos.
    private static int _generacionSensorActual;
    /// <summary>
    /// The generation number this instance claimed in the constructor, compared against the shared
    /// static counter.
    /// </summary>
    private readonly int _miGeneracionSensor;
    /// <summary>
    /// Contract id chosen by ResolverIdContratoSesionAsync. Registration, the sensor and logout all
    /// reuse it, and 0 disables the sensor and registration.
    /// </summary>
    private int _idContratoSesion;

    private async Task VigilarSesionAsync()
    {
        // Captured once, so a later change to the field does not affect a loop already running.
        var idContrato = _idContratoSesion;
        var login = _sesion.Login ?? "";
        // Without a contract or a login there is nothing to look up, so no sensor runs at all.
        if (idContrato <= 0 || string.IsNullOrEmpty(login)) return;
        var miEquipo = Environment.MachineName;
        var ticks = 0;
        while (_miGeneracionSensor == _generacionSensorActual)
        {
            // With a three-second wait, a hundred ticks come to about five minutes; that is where
            // the audit interval below comes from.
            await Task.Delay(3000);
            if (_miGeneracionSensor != _generacionSensorActual) return; // re-login: lo tomó un sensor más nuevo
            // Ends the loop after logout or a forced logout, since both set the token to null.
            if (string.IsNullOrEmpty(_sesion.Token)) return;
            // Auditoría (cada ~5 min) de versión de Menú Peldarex vs. max(version_stable).
            // Best-effort: nunca bloquea, nunca actualiza solo.
            if (++ticks % 100 == 0 && _validacion != null)
            {
                try
                {
                    var vr = await _validacion.AuditarVersionMenuAsync(idContrato);
                    // Si el actualizador esta en curso, NO mostrar nada (no peleamos por el exe).
                    if (vr.ActualizacionEnCurso)
                    {
                        // This leaves the while loop, so host checks also stop for the rest of
                        // this session, not only the audit.
                        break; // cortar el sensor: es compartido con el actualizador/menu, no repitamos.
                    }
                    else if (!vr.Ok && !_avisoVersionMenuMostrado)
                    {
                        _avisoVersionMenuMostrado = true;
                        // Shown at most once per instance. Later failed audits only repeat
                        // silently.
                        MensajesUI.Alerta(vr.MensajeCanonico ?? "Debe actualizar el sistema.", "Actualización requerida");
                    }
                }
                catch (Exception ex) { _log?.Warn("SensorSesion", "Auditoría de versión del menú falló: " + ex.Message); }
                // The audit may have taken a while, so the generation is checked again before
                // reading the host.
                if (_miGeneracionSensor != _generacionSensorActual) return;
            }
            string? host;
            try { host = await _launcher.LeerHostSesionAsync(idContrato, login); }
            catch (Exception ex) { _log?.Warn("SensorSesion", "No se pudo leer el host de la sesión: " + ex.Message); continue; }
            // An empty host counts as "not taken". The host is compared with this machine's name
            // ignoring case, so "PC01" and "pc01" match.
            if (!string.IsNullOrEmpty(host) && !string.Equals(host, miEquipo, StringComparison.OrdinalIgnoreCase))
            {
                _log?.Info("SensorSesion", "Sesión tomada por otro equipo (host=" + host + "). Botando al login.");
                BotarAlLogin("Tu usuario se conectó en otro equipo. Esta sesión se cerrará.");
                return;
            }
        }
    }

    /// <summary>
    /// Runs on the UI dispatcher because it shows a message and navigates. It does nothing if no
    /// Application exists.
    /// </summary>
    private void BotarAlLogin(string mensaje)
    {
        Application.Current?.Dispatcher.Invoke(() =>
        {
            MensajesUI.Info(mensaje, "Menú Peldarex");
            // Clearing the token here is also what stops this sensor loop at its next token check.
            _sesion.Token = null;
            _sesion.Login = "";
            _sesion.NombreCompleto = "";
            _sesion.Cargo = "";
            _sesion.LimpiarRoles();
            _sesion.EmpresaSeleccionada = null;
            _sesion.Empresas.Clear();
            _sesion.Contratos.Clear();
            _sesion.ContratoSeleccionado = null;
            _nav.NavigateTo<LoginView>();
        });
    }

    // Registra la sesión remota en admin_peldarex
    // (ObusToken) para que el bot Obús opere por API contra la cuenta del cliente.
    private async Task RegistrarSesionAsync()
    {
        try
        {
            var idContrato = _idContratoSesion;
            var login = _sesion.Login;
            var token = _sesion.Token;
            if (idContrato > 0 && !string.IsNullOrEmpty(login) && !string.IsNullOrEmpty(token))
            {
                var equipo = Environment.MachineName;
                await _launcher.RegistrarObusTokenAsync(idContrato, login, token!, equipo);
            }
        }
        catch (Exception ex) { _log?.Warn("Sesion", "No se pudo registrar la sesión (ObusToken): " + ex.Message); }
    }

    /// <summary>
    /// Any failure leaves the avatar null, so the view shows no picture instead of an error.
    /// </summary>
    private async Task CargarAvatarAsync()
    {
        try
        {
            var numeroLegal = _sesion.EmpresaSeleccionada?.NumeroLegal ?? "";
            var avatar = await _avatarCache.ObtenerAvatarAsync(_sesion.Login, numeroLegal);
            Avatar = avatar;
        }
        catch
        {
            Avatar = null;
        }
    }

    /// <summary>
    /// Builds the fixed tile list in display order. Modules with a null url are ERP executables,
    /// and the rest open a web app.
    /// </summary>
    private void CargarModulos()
    {
        // name, sigla, colorHex, icono (pack), icon (legacy), url
        // Módulos ERP de Peldarex abren su .exe; los satélites de Peldarex tienen url y abren el browser.
        var raw = new[]
        {
            ("Contabilidad",    "con",      "#FF8D8D", "pack://application:,,,/Assets/iconos-modulos/contabilidad.png", "Pound", (string?)null),
            ("Finanzas",        "fin",      "#FFAF50", "pack://application:,,,/Assets/iconos-modulos/finanzas.png", "CurrencyUsd", (string?)null),
            ("Recursos Humanos", "rem",     "#FFDB27", "pack://application:,,,/Assets/iconos-modulos/rrhh.png", "AccountGroup", (string?)null),
            ("Ventas",          "ven",      "#9EC673", "pack://application:,,,/Assets/iconos-modulos/ventas.png", "Cart", (string?)null),
            ("Inventario",      "inv",      "#73C996", "pack://application:,,,/Assets/iconos-modulos/inventario.png", "Package", (string?)null),
            ("Producción",      "pro",      "#5F9B99", "pack://application:,,,/Assets/iconos-modulos/produccion.png", "Cog", (string?)null),
            ("Rinde Online",    "rinde",    "#F83838", "pack://application:,,,/Assets/logo-satelites/rinde-online.png", "CashRegister", "https://app.rendiciones.example/login"),
            ("Aparcatec",       "aparcatec","#3088E0", "pack://application:,,,/Assets/logo-satelites/aparcatec.png", "Parking", "https://app.estacionamientos.example/login"),
            ("Startia",         "startia",  "#3CBE79", "pack://application:,,,/Assets/logo-satelites/startia.png", "Robot", "https://plataforma.asistente-ia.example/login")
        };

        var converter = new System.Windows.Media.BrushConverter();
        foreach (var (nombre, sigla, colorHex, iconoPath, iconKind, url) in raw)
        {
            // The colour strings are fixed hex literals, so the converter result is cast without a
            // null check.
            var brush = (System.Windows.Media.Brush)converter.ConvertFromString(colorHex)!;
            Modulos.Add(new ModuloItem
            {
                Nombre = nombre,
                Sigla = sigla,
                ColorHex = colorHex,
                Color = brush,
                IconoPath = iconoPath,
                IconKind = iconKind,
                Url = url,
                IconSize = url == null ? 84 : 46,
                Habilitado = true
            });
        }
    }

    /// <summary>
    /// Returns true when the set is null (no data) or the code has no numeric mapping. Otherwise it
    /// checks membership: "pro" maps to 4, so with active {1,2} it returns false, and "rinde"
    /// returns true.
    /// </summary>
    public static bool EsModuloActivoParaUsuario(string sigla, HashSet<int>? modulosActivos)
    {
        return modulosActivos == null || !CodigoModuloPorSigla.TryGetValue(sigla, out var codigo) || modulosActivos.Contains(codigo);
    }

    // Atenúa los módulos ERP que el usuario no tiene activos en la empresa. Ante error, no bloquea.
    private async Task AplicarModulosActivosUsuarioAsync()
    {
        try
        {
            // Super users and missing services skip the gate, leaving every tile with its default
            // ActivoUsuario.
            if (_empresasUsuario == null || _sesion.EsSuperPeldarex) return;
            // A configuration switch can turn the whole gate off.
            if (_config != null && !_config.ValidacionModulosUsuarioHabilitada()) return;

            // The user id comes from the session JWT. An empty or unreadable token gives 0, and
            // the method then returns.
            var idUsuario = JwtHelper.ObtenerIdUsuario(_sesion.Token ?? "") ?? 0;
            var idEmpresa = _sesion.EmpresaSeleccionada?.IdEmpresa ?? 0;
            if (idUsuario <= 0 || idEmpresa <= 0) return;

            var activos = await _empresasUsuario.LeerModulosActivosUsuarioAsync(idUsuario, idEmpresa);
            // A null answer means "unknown", so the tiles stay as they are instead of all being
            // dimmed.
            if (activos == null) return;

            var atenuados = 0;
            foreach (var modulo in Modulos)
            {
                // Web tiles are never gated, matching how the lookup treats codes with no mapping.
                if (!string.IsNullOrEmpty(modulo.Url)) continue;
                modulo.ActivoUsuario = EsModuloActivoParaUsuario(modulo.Sigla, activos);
                if (!modulo.ActivoUsuario) atenuados++;
            }
            _log?.Info("ModulosVM.ActivoUsuario", $"Gate módulos usuario={idUsuario} empresa={idEmpresa}: {activos.Count} activos en admin, {atenuados} tiles atenuados.");
        }
        catch (Exception ex) { _log?.Warn("ModulosVM.ActivoUsuario", "Validación de módulos falló (fail-open): " + ex.Message); }
    }

    /// <summary>
    /// Bound by the tiles with the clicked item as the parameter. A null parameter is ignored.
    /// </summary>
    [RelayCommand]
    private async Task LanzarAsync(ModuloItem? modulo)
    {
        if (modulo == null) return;

        // Satélite Peldarex: no abre un .exe, abre la app web en el navegador.
        if (!string.IsNullOrEmpty(modulo.Url))
        {
            try
            {
                // UseShellExecute hands the address to the default browser. Web tiles skip the
                // permission and profile checks below.
                Process.Start(new ProcessStartInfo { FileName = modulo.Url, UseShellExecute = true });
                _log?.Info("ModulosVM.Lanzar", $"Tile web '{modulo.Nombre}' → {modulo.Url}");
            }
            catch (Exception ex) { _log?.Error("ModulosVM.Lanzar", $"Fallo abriendo URL '{modulo.Url}'", ex); }
            return;
        }

        // Usuario no-superadmin solo puede entrar a módulos que el contrato tiene activos y el usuario tiene habilitados.
        if (!modulo.ActivoUsuario && !_sesion.EsSuperPeldarex)
        {
            MensajesUI.Alerta($"El módulo no está habilitado para su usuario. Contacte al administrador de su contrato.", "Asistente");
            return;
        }

        // Selección de perfil: ¿el usuario tiene este módulo asignado en su contrato?
        var rut = _sesion.EmpresaSeleccionada?.RutCliente ?? 0;
        // Second check, by client RUT and module name. A RUT of 0 is still sent when no company is
        // selected.
        var tienePerfil = await _perfil.TienePerfilModuloAsync(_sesion.Login, rut, modulo.Nombre);
        if (!tienePerfil)
        {
            MensajesUI.Alerta($"Usuario no tiene permisos para ingresar al módulo seleccionado", "Asistente");
            return;
        }

        var numeroLegal = _sesion.EmpresaSeleccionada?.NumeroLegal ?? "";
        var lanzamiento = await _launcher.LanzarModuloAsync(modulo.Nombre, modulo.Sigla, _sesion.Login, numeroLegal);

        switch (lanzamiento)
        {
            // A successful launch minimises the shell so the module window takes focus.
            case LanzamientoResultado.Ok:
                if (Application.Current?.MainWindow != null)
                    Application.Current.MainWindow.WindowState = WindowState.Minimized;
                break;

            // NoInstalado and Desactualizado both reuse the version the launcher stored during
            // LanzarModuloAsync. If it is empty, LanzarActualizador asks the FTP for the latest.
            case LanzamientoResultado.NoInstalado:
                // No está en disco: consultar última versión y lanzar actualizador
                var versionNoInstalado = _launcher.UltimaVersionEsperada ?? "";
                await LanzarActualizador(modulo, versionNoInstalado);
                break;

            case LanzamientoResultado.Desactualizado:
                // Está instalada pero no es la vigente → actualizar directo.
                var versionDesactualizado = _launcher.UltimaVersionEsperada ?? "";
                var versionLocal = _launcher.UltimaVersionLocal ?? "desconocida";
                _balloons?.Info($"Actualizando '{modulo.Nombre}' de la versión {versionLocal} a la {versionDesactualizado}...", 6000);
                await LanzarActualizador(modulo, versionDesactualizado);
                break;

            // PortablePendiente provisions a side-by-side copy instead of installing, and
            // minimises only if that copy starts.
            case LanzamientoResultado.PortablePendiente:
                // Camino portable lado a lado; si no se puede, soporte.
                var versionEsp = _launcher.UltimaVersionEsperada ?? "";
                var (portOk, portErr) = await ProvisionarYLanzarPortableAsync(modulo, versionEsp);
                if (portOk)
                {
                    if (Application.Current?.MainWindow != null)
                        Application.Current.MainWindow.WindowState = WindowState.Minimized;
                }
                else
                {
                    MensajesUI.Error($"No se pudo preparar la versión {versionEsp} de '{modulo.Nombre}' en modo lado a lado.\n\n" +
                                     (string.IsNullOrEmpty(portErr) ? "" : $"Detalle: {portErr}\n\n") +
                                     "Por favor, contacta a soporte.", "Módulo no disponible");
                }
                break;

            // No message is shown here; the launcher cache is cleared so the next click reads the
            // configuration again.
            case LanzamientoResultado.FaltaConfiguracionSql:
                _launcher.InvalidarCache(); // por si el admin pegó el SQL mientras consultábamos
                break;

            case LanzamientoResultado.ErrorAlLanzar:
                MensajesUI.Error($"Error al iniciar el módulo '{modulo.Nombre}'. Verifica que el archivo .exe sea accesible.", "Error");
                break;
        }
    }

    /// <summary>
    /// Order matters: the target version is fixed first, then a possible downgrade uninstall, then
    /// jira, then FTP. Each later step uses the version settled by the earlier ones.
    /// </summary>
    private async Task LanzarActualizador(ModuloItem modulo, string versionEsperada)
    {
        // Si no se conoce la versión esperada, se consulta la última publicada en el FTP.
        if (string.IsNullOrEmpty(versionEsperada))
        {
            versionEsperada = await _actualizador.ObtenerUltimaVersionFtpAsync(modulo.Sigla) ?? "";
            if (string.IsNullOrEmpty(versionEsperada))
            {
                MensajesUI.Error(
                    $"No se pudo determinar la versión del módulo '{modulo.Nombre}'.\n\nPor favor, contacta a soporte.",
                    "Módulo no disponible");
                return;
            }
        }

        // Si, a consecuencia del cutover, la versión entrante ES menor que la instalada
        // (p.ej. instalada 6.01.09.03 → vigente 6.01.09.02), se desinstala la actual primero.
        var (dgOk, dgMsg) = await DesinstalarSiDowngradeAsync(modulo, versionEsperada);
        // A failed or cancelled uninstall aborts before any download, so the installed version
        // stays as it was.
        if (!dgOk)
        {
            MensajesUI.Error($"No se pudo preparar el cambio a la versión {versionEsperada} de '{modulo.Nombre}': {dgMsg}.\n\n" +
                             "La versión instalada se mantuvo sin cambios. Por favor, contacta a soporte.", "Actualización no completada");
            return;
        }

        var token = _sesion.Token;

        // ---- Intento 1: jira → Amazon MSI directo (con barra de progreso) ----
        var entornoJira = string.IsNullOrEmpty(token) ? null : await ResolverEntornoAsync(modulo.Sigla);
        if (!string.IsNullOrEmpty(entornoJira))
        {
            try
            {
                var info = await _actualizador.ObtenerVersionBackendAsync(entornoJira, token);
                // The jira package is used only if it has a download URL and matches the expected
                // version. Otherwise control falls through to FTP with no log line.
                if (info != null && !string.IsNullOrEmpty(info.DownloadUrl) && CoincideConVigente(info, versionEsperada))
                {
                    var (okAmz, errAmz) = await DescargarDesdeBackendConProgresoAsync(modulo, info);
                    // On success, installation is verified and the method returns, so FTP is never
                    // tried.
                    if (okAmz) { FinalizarInstalacionVerificada(modulo, versionEsperada); return; }
                    _log?.Warn("Actualizador", $"{modulo.Nombre} v{versionEsperada}: Amazon/jira falló ({errAmz}); intento FTP.");
                    // sigue al FTP
                }
            }
            catch (Exception ex) { _log?.Warn("Actualizador", modulo.Nombre + ": error consultando jira, sigo con FTP: " + ex.Message); }
        }

        // ---- Intento 2: fallback FTP MSI directo con barra ----
        var (okFtp, errFtp) = await DescargarConProgresoAsync(modulo, versionEsperada);
        // Only the FTP error detail reaches the user. The jira error only goes to the log.
        if (okFtp) { FinalizarInstalacionVerificada(modulo, versionEsperada); return; }

        _log?.Warn("Actualizador", $"Instalación de {modulo.Nombre} v{versionEsperada} falló (jira+FTP): {errFtp}");
        MensajesUI.Error($"No se pudo instalar la versión {versionEsperada} de '{modulo.Nombre}'.\n\n" +
                         (string.IsNullOrEmpty(errFtp) ? "" : $"Detalle: {errFtp}\n\n") +
                         "Por favor, contacta a soporte.", "Instalador no disponible");
    }

    // ¿Lo que entrega jira es lo vigente? Prefiere legacy_version (x.x.x.yy) vs la vigente
    // que el legacy resolvió y que quedó en UltimaVersionEsperada; cae a Version si no hay legacy.
    private static bool CoincideConVigente(VersionBackendInfo info, string versionEsperada)
    {
        // When a legacy version exists it must match the expected text exactly, after trimming and
        // ignoring case. No numeric fallback is tried.
        if (!string.IsNullOrWhiteSpace(info.LegacyVersion))
            return string.Equals(info.LegacyVersion.Trim(), (versionEsperada ?? "").Trim(), StringComparison.OrdinalIgnoreCase);
        return MismaVersion(info.Version, versionEsperada);
    }

    // Compara por el último segmento numérico (el patch que cambia entre iteraciones).
    private static bool MismaVersion(string a, string b)
    {
        var na = UltimoSegmento(a); var nb = UltimoSegmento(b);
        return na >= 0 && na == nb;
    }
    internal static int UltimoSegmento(string? v)
    {
        if (string.IsNullOrWhiteSpace(v)) return -1;
        var partes = v.Trim().Split('.');
        return int.TryParse(partes[^1], out var n) ? n : -1;
    }

    private async Task<(bool ok, string? error)> DescargarDesdeBackendConProgresoAsync(ModuloItem modulo, VersionBackendInfo info)
    {
        // The progress window is modeless and always closed in finally, even when the download
        // throws.
        var progreso = new DescargaProgresoWindow { Owner = Application.Current?.MainWindow };
        progreso.EstablecerTitulo($"Instalando {modulo.Nombre}");
        progreso.EstablecerDetalle($"Descargando versión {info.Version}...");
        progreso.Show();
        try
        {
            // The empty second argument is passed as is. The callback forwards bytes received and
            // the total to the window.
            return await _actualizador.DescargarEInstalarDesdeBackendAsync(info, "", (bytes, total) =>
                progreso.ActualizarProgreso(bytes, total));
        }
        finally
        {
            progreso.Close();
        }
    }

    private async Task<(bool ok, string? error)> DescargarConProgresoAsync(ModuloItem modulo, string version)
    {
        var progreso = new DescargaProgresoWindow { Owner = Application.Current?.MainWindow };
        progreso.EstablecerTitulo($"Instalando {modulo.Nombre}");
        progreso.EstablecerDetalle($"Descargando versión {version}...");
        progreso.Show();
        try
        {
            return await _actualizador.DescargarEInstalarModuloAsync(modulo.Sigla, version, (bytes, total) =>
                progreso.ActualizarProgreso(bytes, total));
        }
        finally
        {
            progreso.Close();
        }
    }

    // Versión en modo portable: descargamos el MSI a temporal, lo extraemos a una carpeta
    // lado a lado y corremos el .exe ahí.
    private async Task<(bool ok, string? error)> ProvisionarYLanzarPortableAsync(ModuloItem modulo, string version)
    {
        // Without the portable service or a version, it returns failure with no detail, and the
        // caller shows a generic support message.
        if (_portable == null || string.IsNullOrEmpty(version)) return (false, null);

        var progreso = new DescargaProgresoWindow { Owner = Application.Current?.MainWindow };
        progreso.EstablecerTitulo($"Preparando {modulo.Nombre} v{version}");
        progreso.EstablecerDetalle("Descargando versión...");
        progreso.Show();

        string? exePath;
        try
        {
            // Downloads the installer package to a temporary path without running it. That path is
            // then handed to the portable service for extraction.
            var (okDl, errDl, rutaMsi) = await _actualizador.DescargarMsiSinInstalarAsync(
                modulo.Sigla, version, (bytes, total) => progreso.ActualizarProgreso(bytes, total));
            if (!okDl || string.IsNullOrEmpty(rutaMsi))
            {
                _log?.Warn("Portable", $"Descarga de {modulo.Nombre} v{version} para portable falló: {errDl}");
                return (false, "descarga: " + errDl);
            }

            progreso.EstablecerDetalle("Extrayendo versión portable...");
            var (okProv, exe, errProv) = await _portable.ProvisionarAsync(modulo.Sigla, version, rutaMsi!, modulo.Nombre);
            if (!okProv || string.IsNullOrEmpty(exe))
            {
                _log?.Warn("Portable", $"Extracción portable de {modulo.Nombre} v{version} falló: {errProv}");
                return (false, errProv);
            }
            // Recorded here because the launch happens after finally has closed the progress
            // window.
            exePath = exe;

            // Limpieza del temporal (el portable ya está autocontenido); si falla no importa.
            try { File.Delete(rutaMsi); } catch { }
        }
        finally
        {
            progreso.Close();
        }

        var numeroLegal = _sesion.EmpresaSeleccionada?.NumeroLegal ?? "";
        // The login and legal number are passed like a normal launch. Any result other than Ok is
        // turned into one generic error.
        var resultado = await _launcher.LanzarExeResueltoAsync(exePath!, modulo.Sigla, _sesion.Login, numeroLegal);
        return resultado == LanzamientoResultado.Ok
            ? (true, null)
            : (false, "la versión se preparó pero el módulo no pudo iniciarse");
    }

    /// <summary>
    /// Cutover: si la versión instalada del módulo es MAYOR que la que trae el entrante
    /// (caso típico: instalada 6.01.09.03 → vigente 6.01.09.02), la versión actual debe
    /// desinstalarse antes de instalar la vigente. Si no es downgrade, no hace nada (ok=true).
    /// </summary>
    private async Task<(bool ok, string? error)> DesinstalarSiDowngradeAsync(ModuloItem modulo, string versionEsperada)
    {
        // Uses the installed version the launcher recorded at its last check. If either version is
        // missing, it is not treated as a downgrade.
        var instalada = _launcher.UltimaVersionLocal;
        if (string.IsNullOrEmpty(instalada) || string.IsNullOrEmpty(versionEsperada)) return (true, null);

        if (!System.Version.TryParse(NormalizarVersion(instalada), out var vInst) ||
            !System.Version.TryParse(NormalizarVersion(versionEsperada), out var vEnt))
            return (true, null);

        if (vInst <= vEnt) return (true, null);

        var productCode = _launcher.ObtenerProductCode(modulo.Nombre);
        if (string.IsNullOrEmpty(productCode))
        {
            _log?.Warn("Downgrade", $"{modulo.Nombre}: downgrade {vInst}→{vEnt} pero sin ProductCode para desinstalar.");
            return (false, "no se encontró el registro de instalación de la versión actual para desinstalarla");
        }

        _log?.Info("Downgrade", $"{modulo.Nombre}: downgrade {vInst}→{vEnt}. Desinstalando {productCode} antes de reinstalar.");
        try
        {
            // Runs a standard msiexec uninstall by product code with a basic progress UI.
            var uninst = Process.Start(new ProcessStartInfo
            {
                FileName = "msiexec.exe",
                Arguments = $"/x {productCode} /qb",
                UseShellExecute = true
            });
            if (uninst == null) return (false, "no se pudo iniciar la desinstalación (msiexec)");

            // Waits up to 180000 ms (three minutes) on a worker thread so the UI stays responsive.
            // On timeout it reports failure and does not kill the process.
            var ok = await Task.Run(() => uninst.WaitForExit(180000));
            if (!ok) return (false, "la desinstalación de la versión actual no terminó a tiempo");
            // msiexec returns 1602 when the user cancels and 3010 for success with a pending
            // restart. So only 0 and 3010 count as success.
            if (uninst.ExitCode == 1602) return (false, "la desinstalación fue cancelada por el usuario");
            if (uninst.ExitCode != 0 && uninst.ExitCode != 3010)
            {
                _log?.Warn("Downgrade", $"{modulo.Nombre}: msiexec /x {productCode} devolvió {uninst.ExitCode}.");
                return (false, $"la desinstalación de la versión actual devolvió el código {uninst.ExitCode}");
            }
            // The installed version just changed, so cached launcher data is dropped before the
            // install reads it.
            _launcher.InvalidarCache();
            return (true, null);
        }
        catch (Exception ex)
        {
            _log?.Error("Downgrade", $"Falló desinstalación de {modulo.Nombre} ({productCode})", ex);
            return (false, "error al desinstalar la versión actual: " + ex.Message);
        }
    }

    // Las rutas le pasan el control al .exe/MSI, así que no hay código de salida que leer:
    // releemos la versión instalada y, si no coincide con la vigente, avisamos de inmediato.
    private void FinalizarInstalacionVerificada(ModuloItem modulo, string versionEsperada)
    {
        // The cache is cleared first so the version read below reflects the install that just ran,
        // not a cached older value.
        _launcher.InvalidarCache();
        var instalada = _launcher.ObtenerVersionInstalada(modulo.Nombre);

        if (VersionInstaladaCoincide(instalada, versionEsperada))
        {
            MensajesUI.Info($"'{modulo.Nombre}' quedó instalado en la versión {versionEsperada}. Ya puedes abrirlo.",
                "Asistente de actualización");
            return;
        }

        _log?.Warn("Actualizador", $"{modulo.Nombre}: instalación reportó éxito pero la versión instalada es " +
                                   $"'{instalada ?? "desconocida"}' y la vigente es '{versionEsperada}'.");
        MensajesUI.Error($"La instalación de '{modulo.Nombre}' terminó, pero la versión que quedó instalada " +
                         $"({instalada ?? "desconocida"}) no es la vigente ({versionEsperada}).\n\n" +
                         "Por favor, contacta a soporte.", "Actualización no completada");
    }

    // Compara versiones como System.Version normalizando a 4 segmentos. Si alguna
    // no parsea, cae a comparación de texto tolerante.
    public static bool VersionInstaladaCoincide(string? instalada, string esperada)
    {
        // Missing text on either side always counts as a mismatch.
        if (string.IsNullOrEmpty(instalada) || string.IsNullOrEmpty(esperada)) return false;

        if (System.Version.TryParse(NormalizarVersion(instalada), out var vInst) &&
            System.Version.TryParse(NormalizarVersion(esperada), out var vEsp))
            return vInst == vEsp;

        // Used only when a side does not parse, for example "6.1.x". Then only exact text,
        // ignoring case and outer spaces, matches.
        return string.Equals(instalada.Trim(), esperada.Trim(), StringComparison.OrdinalIgnoreCase);
    }

    private static string NormalizarVersion(string v)
    {
        var partes = v.Split('.');
        for (; partes.Length < 4; partes = v.Split('.')) v += ".0";
        if (partes.Length > 4) v = string.Join('.', partes[..4]);
        return v;
    }

    [RelayCommand]
    private void Configurar()
    {
        // Only admins may open configuration. Others get an alert and stay on this screen.
        if (!_sesion.EsAdmin)
        {
            MensajesUI.Alerta("Usuario no Administrador o Editor", "Alerta");
            return;
        }
        _nav.NavigateTo<ConfiguracionView>();
    }

    [RelayCommand]
    private async Task AdministracionAsync()
    {
        // Challenge de contraseña solo para entrar al panel de configuración de módulos por usuario
        var ok = await _challenge.PedirYValidarAsync("Para ingresar al panel de administración, confirma tu contraseña.");
        if (!ok) return;

        _nav.NavigateTo<SuperAdminView>();
    }

    [RelayCommand]
    private async Task AbrirAvatarAsync()
    {
        // The dialog's view model comes from the container and is cast without a null check.
        var vm = (AyuAvatarViewModel)_services.GetService(typeof(AyuAvatarViewModel))!;
        var dlg = new AyuAvatarWindow(vm);
        var resultado = WindowOwnerHelper.ConOwnerSeguro(dlg).ShowDialog();

        // Only an explicit OK with a selected avatar continues. Closing or cancelling changes
        // nothing.
        if (resultado != true || vm.Seleccionado == null) return;

        try
        {
            var bytes = GenerarPngAvatar(vm.Seleccionado);

            // The avatar is saved on the server first. The local cache is updated only when that
            // save succeeds, so the two stay in line.
            var guardado = await _avatarPersist.GuardarAsync(_sesion.Login, bytes);
            if (guardado)
            {
                var numeroLegal = _sesion.EmpresaSeleccionada?.NumeroLegal ?? "";
                _avatarCache.InvalidarCache(_sesion.Login, numeroLegal);
                _avatarCache.GuardarLocal(_sesion.Login, numeroLegal, bytes);
                // Forzar refresco visible del avatar en este ModulosView:
                // 1) null el binding actual para que se "limpie" el render previo
                // 2) recargar desde el cache local (ya insertado arriba)
                Avatar = null;
                await CargarAvatarAsync();
            }
        }
        catch
        {
            // seguimos siendo silenciosos: avatar no es crucial
        }
    }

    /// <summary>
    /// Uses the embedded image bytes as they are when the resource can be read. Otherwise it draws
    /// the initial on a coloured circle.
    /// </summary>
    private static byte[] GenerarPngAvatar(AvatarPredefinido a)
    {
        // Si el avatar viene con imagen real (PNG embebido como resource),
        // la usamos directamente en vez de renderizar inicial+color.
        if (!string.IsNullOrEmpty(a.ImagenPath))
        {
            try
            {
                var info = Application.GetResourceStream(new Uri(a.ImagenPath, UriKind.Absolute));
                if (info != null)
                {
                    using var ms = new System.IO.MemoryStream();
                    info.Stream.CopyTo(ms);
                    return ms.ToArray();
                }
            }
            catch { /* si falla el resource, caemos al render inicial+color */ }
        }

        var visual = new DrawingVisual();
        using (var dc = visual.RenderOpen())
        {
            var color = (System.Windows.Media.Color)ColorConverter.ConvertFromString(a.Color)!;
            // The circle has center (64,64) and radius 64, so it fills the 128×128 bitmap below
            // exactly.
            dc.DrawEllipse(new SolidColorBrush(color), null, new System.Windows.Point(64, 64), 64, 64);
            // Draws the initial in 64-unit white Segoe UI text with 1.25 pixels per DIP.
            var texto = new FormattedText(a.Inicial, System.Globalization.CultureInfo.InvariantCulture,
                FlowDirection.LeftToRight, new Typeface("Segoe UI"), 64, Brushes.White, 1.25);
            // Centres the text. For example, a 40×85 text box is placed at ((128-40)/2,
            // (128-85)/2) = (44, 21.5).
            dc.DrawText(texto, new System.Windows.Point((128 - texto.Width) / 2, (128 - texto.Height) / 2));
        }

        // Renders at 96 DPI, so 128 units give a 128×128 pixel PNG.
        var rtb = new RenderTargetBitmap(128, 128, 96, 96, PixelFormats.Pbgra32);
        rtb.Render(visual);

        var encoder = new PngBitmapEncoder();
        encoder.Frames.Add(BitmapFrame.Create(rtb));
        using var ms2 = new System.IO.MemoryStream();
        encoder.Save(ms2);
        return ms2.ToArray();
    }

    [RelayCommand]
    private void CambiarEmpresa()
    {
        // Clearing the company and the launcher cache stops data from the old company being reused
        // after reselection.
        _sesion.EmpresaSeleccionada = null;
        _launcher.InvalidarCache();
        // Increments the counter without starting a new sensor, so the current loop exits at its
        // next check. The next ModulosViewModel starts its own.
        System.Threading.Interlocked.Increment(ref _generacionSensorActual); // invalida el sensor del módulo anterior
        
        // Navegar a ContratoEmpresaSelectionView si:
        // - Es SuperAdmin (siempre puede cambiar de cliente/sistema)
        // - O tiene más de un contrato
        if (_sesion.EsSuperPeldarex || _sesion.Contratos.Count > 1)
        {
            _nav.NavigateTo<ContratoEmpresaSelectionView>();
        }
        else
        {
            // Contrato único: directo a la selección de empresa.
            _nav.NavigateTo<EmpresaSelectionView>();
        }
    }

    [RelayCommand]
    private void Ayuda()
    {
        try
        {
            // Validar que tenemos sesión activa
            if (string.IsNullOrEmpty(_sesion.Token))
            {
                MensajesUI.Alerta("No hay sesión activa. Por favor inicie sesión nuevamente.", "Error SSO");
                return;
            }

            // Obtener idContrato del contrato seleccionado
            var idContrato = _sesion.ContratoSeleccionado?.IdContrato ?? 0;
            // Zero is the default when nothing is selected, so this test also covers a null
            // contract.
            if (idContrato == 0)
            {
                MensajesUI.Alerta("No hay contrato seleccionado.", "Error SSO");
                return;
            }

            // Obtener idEmpresa de la empresa seleccionada
            var idEmpresa = _sesion.EmpresaSeleccionada?.IdEmpresa ?? 0;
            if (idEmpresa == 0)
            {
                MensajesUI.Alerta("No hay empresa seleccionada.", "Error SSO");
                return;
            }

            // Generar URL con token SSO
            var urlSSO = GenerarSSOUrl(_sesion.Token, idContrato.ToString(), idEmpresa.ToString());
            
            _log?.Info("Ayuda.SSO", $"Abriendo Portal: idContrato={idContrato} idEmpresa={idEmpresa} login={_sesion.Login}");
            // The browser opens the signed portal address. Any failure here is only logged, with
            // no message to the user.
            Process.Start(new ProcessStartInfo
            {
                FileName = urlSSO,
                UseShellExecute = true
            });
        }
        catch (Exception ex)
        {
            _log?.Error("Ayuda.SSO", "Excepción abriendo Portal", ex);
        }
    }

    /// <summary>
    /// Genera una URL SSO para el portal de clientes con firma HMAC-SHA256.
    /// </summary>
    private static string GenerarSSOUrl(string token, string idContrato, string idEmpresa)
    {
        // The millisecond Unix timestamp is part of both the signed data and the query string, so
        // the two must use the same value.
        var timestamp = DateTimeOffset.UtcNow.ToUnixTimeMilliseconds();

        // Generar signature: HMAC-SHA256(secret, "{token}|{idContrato}|{idEmpresa}|{timestamp}")
        var data = $"{token}|{idContrato}|{idEmpresa}|{timestamp}";
        const string secureKey = "SSO_HMAC_SECRET_PLACEHOLDER";

        using var hmac = new System.Security.Cryptography.HMACSHA256(
            System.Text.Encoding.UTF8.GetBytes(secureKey));
        var hash = hmac.ComputeHash(System.Text.Encoding.UTF8.GetBytes(data));
        // Hex-encodes the 32-byte HMAC as 64 lowercase characters with no dashes.
        var signature = BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant();

        // Each value is URL-escaped. The timestamp and signature are digits and hex, so they need
        // no escaping.
        return $"https://soporte.portal-clientes.example/ingreso-clientes/sso-callback" +
                $"?token={Uri.EscapeDataString(token)}" +
                $"&idContrato={Uri.EscapeDataString(idContrato)}" +
                $"&idEmpresa={Uri.EscapeDataString(idEmpresa)}" +
                $"&timestamp={timestamp}" +
                $"&signature={signature}";
    }

    /// <summary>
    /// Resuelve el entorno de jira de un módulo: primero del registro admin_peldarex (entorno_jira),
    /// con fallback al mapa hardcodeado. Si el módulo no está registrado con entorno ni en el
    /// fallback devuelve null.
    /// </summary>
    private async Task<string?> ResolverEntornoAsync(string sigla)
    {
        // The server map is loaded once. On error an empty case-insensitive map is cached, so only
        // the fixed fallback is used afterwards.
        if (_entornosPorSigla == null)
        {
            try { _entornosPorSigla = await _actualizador.ObtenerEntornosPorSiglaAsync(_sesion.Token ?? ""); }
            catch { _entornosPorSigla = new(StringComparer.OrdinalIgnoreCase); }
        }
        // An entry with an empty value is treated as missing and falls through to the fixed map.
        if (_entornosPorSigla.TryGetValue(sigla, out var ent) && !string.IsNullOrEmpty(ent)) return ent;
        return EntornoJiraPorSigla.TryGetValue(sigla, out var hard) ? hard : null;
    }

    [RelayCommand]
    private async Task NovedadesAsync()
    {
        // Consulta versiones del MENÚ PELDAREX (entrega uniforme por jira) para el changelog.
        VersionBackendInfo? info;
        // Queries the menu's own jira environment, not a module's. An empty token is still sent.
        try { info = await _actualizador.ObtenerVersionBackendAsync("ENTORNO_MENU_PLACEHOLDER", _sesion.Token ?? ""); }
        catch (Exception ex) { _log?.Error("Novedades", "Error consultando versiones", ex); info = null; }

        if (info == null || string.IsNullOrEmpty(info.Version))
        {
            MensajesUI.Info("No se pudo obtener la información de versiones en este momento.", "Novedades");
            return;
        }

        var changelog = LimpiarChangelog(info.Description);

        // Versión instalada del menú
        var local = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version;

        // Prioriza legacy_version; si no parsea, usa Version.
        System.Version? remota = null;
        if (!string.IsNullOrWhiteSpace(info.LegacyVersion))
            System.Version.TryParse(info.LegacyVersion.Trim(), out remota);
        if (remota == null)
            System.Version.TryParse(info.Version, out remota);
        // Without both versions parsed it assumes there is nothing newer, and only shows the
        // changelog.
        bool masNueva = remota != null && local != null && remota > local;

        // The text shown prefers the legacy version string even if it did not parse.
        var versionAMostrar = !string.IsNullOrWhiteSpace(info.LegacyVersion) ? info.LegacyVersion!.Trim() : info.Version;
        if (!masNueva)
        {
            MensajesUI.Info($"Ya tienes la última versión instalada (v{local}).\n\nNovedades de la v{versionAMostrar}:\n\n{changelog}", "Novedades — Menú Peldarex");
            return;
        }

        // Hay una versión más nueva → invitar a actualizar, al estilo del actualizador
        var msg = $"Hay una versión nueva disponible: {versionAMostrar}\nTu versión instalada: {local}\n\n{changelog}\n\n¿Descargar e instalar ahora?";
        var res = MensajesUI.Confirmar(msg, "Actualización disponible");

        // Any answer other than Yes closes the dialog without downloading.
        if (res == System.Windows.MessageBoxResult.Yes)
        {
            var progreso = new DescargaProgresoWindow { Owner = Application.Current?.MainWindow };
            progreso.EstablecerTitulo($"Descargando Menú Peldarex {info.Version}");
            progreso.EstablecerDetalle($"Descargando {info.Filename}...");
            progreso.Show();
            try
            {
                // Uses the same backend download routine as module updates. Only failure shows a
                // message here.
                var (ok, err) = await _actualizador.DescargarEInstalarDesdeBackendAsync(
                    info, "", (bytes, total) => progreso.ActualizarProgreso(bytes, total));
                if (!ok)
                    MensajesUI.Error($"No se pudo descargar la versión.\n\n{err}", "Novedades");
            }
            finally
            {
                progreso.Close();
            }
        }
    }

    /// <summary>
    /// "Novedades" de la tarjeta de un módulo: muestra el changelog de la última versión
    /// del módulo consultada en jira. Si el módulo no tiene entorno de jira, avisa que
    /// no hay novedades publicadas.
    /// </summary>
    [RelayCommand]
    private async Task NovedadesModuloAsync(ModuloItem? modulo)
    {
        if (modulo == null) return;

        // Uses the same lookup as the updater, so a module with no server or fallback environment
        // shows "no news".
        var entornoJira = await ResolverEntornoAsync(modulo.Sigla);
        if (string.IsNullOrEmpty(entornoJira))
        {
            MensajesUI.Info($"No hay novedades publicadas para '{modulo.Nombre}'.", $"Novedades — {modulo.Nombre}");
            return;
        }

        VersionBackendInfo? info;
        try { info = await _actualizador.ObtenerVersionBackendAsync(entornoJira, _sesion.Token ?? ""); }
        catch (Exception ex) { _log?.Error("NovedadesModulo", "Error consultando versiones de " + modulo.Nombre, ex); info = null; }

        if (info == null || string.IsNullOrEmpty(info.Version))
        {
            MensajesUI.Info($"Todavía no hay novedades publicadas para '{modulo.Nombre}'.", $"Novedades — {modulo.Nombre}");
            return;
        }

        var changelog = LimpiarChangelog(info.Description);
        MensajesUI.Info($"Última versión publicada: {info.Version}\n\n{changelog}", $"Novedades — {modulo.Nombre}");
    }

    /// <summary>
    /// Limpia el changelog de jira (markdown) para el popup: sin markdown ni
    /// formateo, y sin líneas de Base de Datos (lo técnico se queda en la instalación).
    /// </summary>
    private static string LimpiarChangelog(string? md, int max = 900)
    {
        // Empty or whitespace notes become a fixed placeholder line instead of an empty popup.
        if (string.IsNullOrWhiteSpace(md)) return "(Sin nota de cambios)";

        var texto = md;
        // quita formateo markdown
        texto = System.Text.RegularExpressions.Regex.Replace(texto, "`", "");
        // Only double asterisks are removed. Single-asterisk emphasis is left as it is.
        texto = System.Text.RegularExpressions.Regex.Replace(texto, @"\*\*", "");                  // **negrita**
        texto = System.Text.RegularExpressions.Regex.Replace(texto, @"(?m)^#{1,6}\s*", "");        // ## encabezados
        // List markers "-" or "*" at line start, followed by a space, become "•" bullets. This
        // runs after the heading cleanup.
        texto = System.Text.RegularExpressions.Regex.Replace(texto, @"(?m)^\s*[-*]\s+", "• ");     // - bullets -> •
        // quita líneas de Base de Datos (proyecto1_bbdd, Ver Scripts Produccion, etc.)
        texto = System.Text.RegularExpressions.Regex.Replace(texto, @"(?im)^.*\b(?:base\s+de\s+datos|bbdd)\b.*$\r?\n?", "");
        // compacta líneas vacías repetidas
        texto = System.Text.RegularExpressions.Regex.Replace(texto, @"\n{3,}", "\n\n");
        texto = texto.Trim();

        // Text longer than 900 characters is cut, trailing spaces trimmed, and an ellipsis added
        // on a new line.
        if (texto.Length > max) texto = texto[..max].TrimEnd() + "\n…";
        return texto;
    }

    [RelayCommand]
    private async Task CerrarSesionAsync()
    {
        // Nothing is cleared unless the user explicitly confirms.
        var res = MensajesUI.Confirmar("¿Estás seguro que quieres cerrar la sesión?", "Cerrar sesión");
        if (res != System.Windows.MessageBoxResult.Yes) return;

        if (!string.IsNullOrEmpty(_sesion.Token))
        {
            // Not wrapped in try, so an exception here skips the lock release and the session
            // reset below.
            await _auth.LogoutAsync(_sesion.Token);
        }

        // Liberar el candado de sesión en admin_peldarex.
        try
        {
            // Prefers the contract used at registration, so the same lock is released. Otherwise
            // it falls back to the selected contract.
            var idContrato = _idContratoSesion > 0 ? _idContratoSesion : _sesion.ContratoSeleccionado?.IdContrato ?? 0;
            if (!string.IsNullOrEmpty(_sesion.Login) && idContrato > 0)
                await _launcher.LiberarSesionAsync(_sesion.Login, idContrato);
        }
        catch (Exception ex) { _log?.Warn("CerrarSesion", "No se pudo liberar la sesión: " + ex.Message); }

        // The same field-by-field reset as BotarAlLogin. The cleared token also makes any running
        // sensor stop.
        _sesion.Token = null;
        _sesion.Login = "";
        _sesion.NombreCompleto = "";
        _sesion.Cargo = "";
        _sesion.LimpiarRoles();
        _sesion.EmpresaSeleccionada = null;
        _sesion.Empresas.Clear();
        _sesion.Contratos.Clear();
        _sesion.ContratoSeleccionado = null;

        _nav.NavigateTo<LoginView>();
    }
}
