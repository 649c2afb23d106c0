using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell.ViewModels;

/// <summary>ViewModel del modal de selección de contrato y empresa.</summary>
public sealed partial class ContratoEmpresaSelectionViewModel : ObservableObject
{
    private readonly SesionUsuario _sesion;
    private readonly ISesionSqlService _sql;
    /// <summary>v1.3.0.0 - Cliente ahora consume catálogos por HTTPS via Api1Service (no SQL directo).</summary>
    private readonly IApi1Service _api1;
    private readonly INavigationService _nav;
    private readonly IConfigService _config;
    private readonly IValidacionContratoService _validacion;
    private readonly ILoggerService? _log;

    public ContratoEmpresaSelectionViewModel(SesionUsuario sesión, ISesionSqlService sql, IApi1Service api1,
        INavigationService nav, IConfigService config, IValidacionContratoService validacion, ILoggerService? log = null)
    {
        _sesion = sesión; _sql = sql; _api1 = api1; _nav = nav;
        _config = config; _validacion = validacion; _log = log;
        _log?.Info("ContratoVM", $"Construido. Token={(_sesion.Token!=null?"OK":"NULL")} Super={_sesion.EsSuperAdmin}. Esperando Loaded de la View para cargar.");
    }

    /// <summary>Dispara la carga de contratos. La View lo llama desde su Loaded event; el ViewModel no se
    /// autodispara desde el ctor.</summary>
    public void Iniciar()
    {
        _log?.Info("ContratoVM", "Iniciar() llamado desde View.Loaded → encolando con Normal");
        // Se usa Normal (no Background) para que la carga arranque apenas termina el primer render.
        var disp = System.Windows.Application.Current?.Dispatcher;
        if (disp is null)
        {
            _log?.Warn("ContratoVM", "Application.Current.Dispatcher == null — Iniciar() abortado.");
            return;
        }
        // BeginInvoke queues the work and returns at once, so the View's Loaded handler is not
        // blocked by the load.
        disp.BeginInvoke(System.Windows.Threading.DispatcherPriority.Normal, new System.Action(() =>
        {
            _log?.Info("ContratoVM", "Normal alcanzado → CargarContratosCommand.ExecuteAsync");
            // While an async RelayCommand is still running its CanExecute is false, so a second
            // Iniciar (for example Loaded firing again) does not start a parallel load.
            if (CargarContratosCommand.CanExecute(null))
                _ = CargarContratosCommand.ExecuteAsync(null);
        }));
    }

    // === Cache en disco de contratos (APPDATA\Peldarex\MenuShell\contratos_cache.json) ===
    private static string RutaCacheContratos()
    {
        var dir = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Peldarex", "MenuShell");
        // CreateDirectory does nothing if the folder already exists, so calling it on every read
        // and write is harmless.
        System.IO.Directory.CreateDirectory(dir);
        return System.IO.Path.Combine(dir, "contratos_cache.json");
    }

    private System.Collections.Generic.List<Contrato> LeerCacheDisco()
    {
        try
        {
            var ruta = RutaCacheContratos();
            if (!System.IO.File.Exists(ruta)) return new System.Collections.Generic.List<Contrato>();
            var json = System.IO.File.ReadAllText(ruta);
            // A missing file, a JSON null, or any read or parse error all give an empty list. The
            // caller never receives null.
            return System.Text.Json.JsonSerializer.Deserialize<System.Collections.Generic.List<Contrato>>(json) ?? new System.Collections.Generic.List<Contrato>();
        }
        catch (Exception ex)
        {
            _log?.Warn("Contratos", "Cache disco falló: " + ex.Message);
            return new System.Collections.Generic.List<Contrato>();
        }
    }

    private async System.Threading.Tasks.Task EnUiAsync(System.Action accion)
    {
        var disp = System.Windows.Application.Current?.Dispatcher;
        // With no dispatcher, or when already on the UI thread, the action runs inline on the
        // caller's thread.
        if (disp is null || disp.CheckAccess()) { accion(); return; }  // ya estamos en UI, ejecutar inline
        await disp.InvokeAsync(accion, System.Windows.Threading.DispatcherPriority.Normal);
    }

    private void GuardarContratosEnCache(System.Collections.Generic.List<Contrato> lista)
    {
        try
        {
            var json = System.Text.Json.JsonSerializer.Serialize(lista);
            // The whole file is overwritten each time. Write errors are ignored because the next
            // successful API call rewrites it.
            System.IO.File.WriteAllText(RutaCacheContratos(), json);
        }
        catch { /* silencioso: el cache se regenera desde API */ }
    }

    // ============================================================
    // CARGA DE CONTRATOS
    // Los cambios sobre propiedades enlazadas a la UI pasan por EnUiAsync.
    // ============================================================
    [RelayCommand]
    private async Task CargarContratosAsync()
    {
        _log?.Info("Contratos", "Inicio CargarContratosAsync (thread bg)");

        await EnUiAsync(() => { Cargando = true; EstadoCarga = "Cargando contratos..."; });

        // v3.0.0.3 - Recurso visual deliberado: latencia intencional antes de modificar la overlay.
        // Da tiempo a que las animaciones de entrada de la ventana se asienten y al usuario a leer el estado.
        await System.Threading.Tasks.Task.Delay(800);

        // CLIENTE LIGERO: contratos propios del login, cero SQL / cero api1.
        // El supervisor admin/sub sigue el flujo OBUS (cache + GET api1 + UI secuencial).
        if (!_sesion.EsSuperPeldarex)
        {
            // Users who are not super only see the contracts that came with the login. The
            // remembered contract is applied only if it is among them.
            var recordadaCli = _config.LeerSeleccionRecordada();
            var propios = _sesion.Contratos.ToList();
            _log?.Info("Contratos", $"Cliente no-super: bindeando {propios.Count} contrato(s) propios (sin api1).");

            await EnUiAsync(() =>
            {
                Diagnostico = "";
                Contratos = new System.Collections.ObjectModel.ObservableCollection<Contrato>(propios);
                Contrato? selCli = recordadaCli.IdContrato > 0
                    ? Contratos.FirstOrDefault(c => c.IdContrato == recordadaCli.IdContrato)
                    : null;
                ContratoSeleccionado = selCli ?? (Contratos.Count > 0 ? Contratos[0] : null);
                if (Contratos.Count == 0) Diagnostico = "No hay contratos disponibles. Contactá a soporte si crees que es un error.";
                _log?.Info("Contratos", $"[UI] Cliente: ContratoSeleccionado={ContratoSeleccionado?.IdContrato}");
            });

            await EnUiAsync(() => { Cargando = false; EstadoCarga = ""; });
            _log?.Info("Contratos", "CargarContratosAsync FIN (cliente no-super).");
            return;
        }

        // ===== Paso 1 en bg: leer cache disco =====
        var listaCache = LeerCacheDisco();
        var recordada = _config.LeerSeleccionRecordada();
        _log?.Info("Contratos", $"Cache disco leído ({listaCache.Count} items). Marshall a UI thread...");

        await EnUiAsync(() => { EstadoCarga = "Preparando información..."; });
        // On the supervisor path the fixed pauses add up to 800 + 500 + 400 + 400 = 2100 ms before
        // the spinner clears. The client path waits only the first 800 ms.
        await System.Threading.Tasks.Task.Delay(500);

        await EnUiAsync(() =>
        {
            Diagnostico = "";
            Contratos = new System.Collections.ObjectModel.ObservableCollection<Contrato>(listaCache);
            // _sesion.Contratos is kept as a copy of the list shown in the ComboBox.
            _sesion.Contratos.Clear(); foreach (var c in listaCache) _sesion.Contratos.Add(c);
            _log?.Info("Contratos", $"[UI] Cache disco volcado al ComboBox: {Contratos.Count} contratos.");
            Contrato? sel = null;
            if (recordada.IdContrato > 0) sel = Contratos.FirstOrDefault(c => c.IdContrato == recordada.IdContrato);
            // This assigns only when nothing is selected yet, so an existing selection is kept.
            // The remembered contract wins if it is in the list, otherwise the first one; with an
            // empty list it stays null.
            if (ContratoSeleccionado == null) ContratoSeleccionado = sel ?? (Contratos.Count > 0 ? Contratos[0] : null);
            _log?.Info("Contratos", $"[UI] Paso 1 termina. ContratoSeleccionado={(ContratoSeleccionado?.IdContrato)}");
        });

        _log?.Info("Contratos", "Paso 1 (cache) completado en bg thread.");

        // === PASO 2: pedir contratos frescos a OBUS ===
        bool hayToken = !string.IsNullOrEmpty(_sesion.Token);
        // A missing token, or a token without a readable user id, gives idUsuario 0.
        int idUsuario = hayToken ? (JwtHelper.ObtenerIdUsuario(_sesion.Token!) ?? 0) : 0;
        _log?.Info("Contratos", $"GET contratos idUsr={idUsuario} super={_sesion.EsSuperAdmin}...");
        await EnUiAsync(() => { EstadoCarga = "Sincronizando con el servidor..."; });
        await System.Threading.Tasks.Task.Delay(400);

        System.Collections.Generic.List<Contrato> listaApi;
        try
        {
            var token = _sesion.Token ?? "";
            // ConfigureAwait(false) lets the code after this await run on a pool thread. From here
            // on, every change to a bound property must go through EnUiAsync, and the cache file
            // is also written off the UI thread.
            listaApi = await _api1!.ListarContratosAsync(token, idUsuario).ConfigureAwait(false);
            _log?.Info("Contratos", $"Recibidos {listaApi.Count} contratos del backend.");
        }
        catch (Exception ex)
        {
            _log?.Error("Contratos", "Excepción durante GET contratos", ex);
            await EnUiAsync(() =>
            {
                if (Contratos.Count == 0)
                    Diagnostico = "No se pudo conectar con el servidor. Verifica tu conexión a internet y reintenta.";
                Cargando = false; EstadoCarga = "";
            });
            return;
        }

        // Guardar en cache disco
        GuardarContratosEnCache(listaApi);
        _log?.Info("Contratos", $"Cache disco guardado ({listaApi.Count} items). Marshall a UI thread para refresh ComboBox...");

        // No re-bindear si no hay cambios (evita parpadeo del popup y reset de selección).
        var mismosContratos = Contratos.Count == listaApi.Count
            && Contratos.Select(c => c.IdContrato).SequenceEqual(listaApi.Select(c => c.IdContrato));
        _log?.Info("Contratos", $"Comparando cache.Count={Contratos.Count} vs api.Count={listaApi.Count}. MismosContratos={mismosContratos}");

        // Counts and contract ids are compared. If the API returns the same non-zero list of
        // contracts, the cached items stay in the ComboBox and in _sesion.Contratos.
        if (mismosContratos && listaApi.Count > 0)
        {
            _log?.Info("Contratos", "[skip-refresh] Cache y API coinciden en count — no reasignamos collection.");
        }
        else
        {
            await EnUiAsync(() =>
            {
                _log?.Info("Contratos", "[UI] Entrando a refresh ComboBox (count cambió).");
                if (listaApi.Count > 0)
                {
                    // Limpiar selección ANTES de popular para evitar reset visual mientras el combo decide SelectedIndex
                    // con la colección a medias llena.
                    ContratoSeleccionado = null;

                    Contratos = new System.Collections.ObjectModel.ObservableCollection<Contrato>(listaApi);
                    _sesion.Contratos.Clear(); foreach (var c in listaApi) _sesion.Contratos.Add(c);
                    _log?.Info("Contratos", $"[UI] Refrescados {Contratos.Count} contratos al ComboBox desde OBUS.");

                    Contrato? selApi = recordada.IdContrato > 0
                        ? Contratos.FirstOrDefault(c => c.IdContrato == recordada.IdContrato)
                        : null;
                    ContratoSeleccionado = selApi ?? (Contratos.Count > 0 ? Contratos[0] : null);
                    _log?.Info("Contratos", $"[UI] ContratoSeleccionado = {ContratoSeleccionado?.IdContrato.ToString() ?? "null"}");
                }
                else if (Contratos.Count == 0)
                {
                    Diagnostico = "No hay contratos disponibles. Contactá a soporte si crees que es un error.";
                    _log?.Warn("Contratos", $"[UI] Lista API vacía Y cache vacío. idUsuario={idUsuario} HTTP={_api1.UltimoEstadoHttp}");
                }
            });
        }

        await EnUiAsync(() => { EstadoCarga = "Listo"; });
        await System.Threading.Tasks.Task.Delay(400);
        await EnUiAsync(() => { Cargando = false; EstadoCarga = ""; });
        _log?.Info("Contratos", "CargarContratosAsync FIN.");
    }

    /// <summary>Flecha del ContratoSelectionModal → OBUS BuscarContratos. Abre el modal jerárquico de búsqueda de contrato.</summary>
    [RelayCommand]
    private void AbrirBusquedaContratos() => AbrirBusquedaContratosCon(null);

    /// <summary>Macro buscar: abre el mismo modal pre-llenando su campo de búsqueda.</summary>
    public void AbrirBusquedaContratosCon(string? filtroInicial)
    {
        _log?.Info("BotonContratos", $"Total contratos={Contratos.Count}, filtroInicial='{filtroInicial}'");
        // With no contracts loaded, the modal would have nothing to list, so the click does
        // nothing.
        if (Contratos.Count == 0) { _log?.Warn("BotonContratos", "Sin contratos cargados — se ignora."); return; }

        var win = new AyuContratosWindow(Contratos.ToList(), ContratoSeleccionado);
        if (!string.IsNullOrEmpty(filtroInicial)) win.Filtro = filtroInicial;
        var main = System.Windows.Application.Current?.MainWindow;
        // WPF does not allow a window to own itself, hence the ReferenceEquals check before
        // setting Owner.
        if (main is not null && !ReferenceEquals(main, win)) win.Owner = main;
        if (win.ShowDialog() == true && win.ContratoElegido is not null)
        {
            ContratoSeleccionado = win.ContratoElegido;
            _log?.Info("BotonContratos", $"Contrato elegido: {ContratoSeleccionado.IdContrato}");
        }
    }

    /// <summary>
    /// v1.3.0.0 - Cliente NO consulta SQL local directamente. Llama 'peldarex/autoservicio/instancia/list1/{idContrato}'
    /// y recibe {dataSource, user, password} ya desencriptado por backend. Cliente los persiste al INI ([CONEXION])
    /// y luego continúa con su flujo normal de consultas SQL (ListarEmpresasUsuarioAsync etc).
    /// Idempotente: cachea el contrato resuelto y skip-ea si ya se obtuvo.
    /// </summary>
    private int _idContratoConConexionSqlCargada = 0;

    private async Task<bool> AsegurarConexionSqlDelContratoAsync(Models.Contrato contrato)
    {
        // The connection is fetched once per contract. Switching back and forth between contracts
        // A and B fetches again each time, because only the last loaded IdContrato is kept.
        if (_idContratoConConexionSqlCargada == contrato.IdContrato)
        {
            _log?.Info("Instancia", $"Contrato {contrato.IdContrato} ya tenía conn cargada — skip.");
            return true;
        }
        var token = _sesion.Token ?? "";
        if (string.IsNullOrEmpty(token))
        {
            _log?.Warn("Instancia", "Sin token OBUS — no se puede pedir instancia.");
            return false;
        }
        try
        {
            _log?.Info("Instancia", $"GET /peldarex/autoservicio/instancia/list1/{contrato.IdContrato}");
            var errorMsj = "";
            // ObtenerInstancia is synchronous and reports errors through an out parameter.
            // Task.Run keeps it off the UI thread, and errorMsj is read only after the await, once
            // the call has set it.
            var instancia = await Task.Run(() => Peldarex.Api1.Autoservicio.PeldarexInstancias.ObtenerInstancia(token, out errorMsj, contrato.IdContrato));
            if (!string.IsNullOrEmpty(errorMsj))
            {
                _log?.Warn("Instancia", $"Endpoint error: {errorMsj}.");
                return false;
            }
            if (instancia is null || string.IsNullOrEmpty(instancia.DataSource))
            {
                _log?.Warn("Instancia", "Response vacío o sin DataSource.");
                return false;
            }
            _log?.Info("Instancia", $"OK para contrato {contrato.IdContrato} — datos recibidos del backend, guardando en INI.");
            _config.GuardarConexionSql(instancia.DataSource, instancia.User, instancia.Password ?? "", contrato.RutCliente ?? "");
            // The contract is recorded only after GuardarConexionSql returns. Any earlier failure
            // leaves the marker unchanged, so the next attempt fetches again.
            _idContratoConConexionSqlCargada = contrato.IdContrato;
            _log?.Info("Instancia", "[CONEXION] persistida en config.ini.");
            return true;
        }
        catch (Exception ex)
        {
            _log?.Error("Instancia", "Excepción obteniendo instancia", ex);
            return false;
        }
    }

    /// <summary>Flecha del Empresas → Lista por contrato. Requiere antes la conexión SQL del contrato.</summary>
    [RelayCommand]
    private async Task AbrirBusquedaEmpresasAsync() => await AbrirBusquedaEmpresasConAsync(null);

    /// <summary>
    /// Macro buscar: pre-llena el campo de texto del modal de búsqueda con <paramref name="filtroInicial"/>.
    /// </summary>
    public async Task AbrirBusquedaEmpresasConAsync(string? filtroInicial)
    {
        _log?.Info("BotonLupa", $"Contrato={ContratoSeleccionado?.IdContrato.ToString() ?? "null"} Cargando={Cargando} filtroInicial='{filtroInicial}'");
        if (ContratoSeleccionado is null) { _log?.Warn("AbrirEmpresas", "Click sin contrato seleccionado — se ignora."); return; }
        // Cargando = true disables Ingresar through OnCargandoChanged. The finally block
        // re-enables it even when the modal is not opened.
        Cargando = true;
        try
        {
            // In demo mode a missing SQL connection does not stop the search modal, which then
            // queries with whatever connection is already configured.
            if (!await AsegurarConexionSqlDelContratoAsync(ContratoSeleccionado) && !DemoMode.Habilitado)
            {
                Diagnostico = "No se pudo obtener la conexión SQL del contrato seleccionado. Verifica tu conexión a internet y reintenta.";
                _log?.Warn("AbrirEmpresas", "Conexión SQL no disponible — modal no se abre.");
                return;
            }
            var (esAdmin, esSuper) = await _sql.ResolverRolesAsync(_sesion.Login ?? "", ContratoSeleccionado.IdContrato);
            var verTodas = VisibilidadEmpresas.VerTodas(esAdmin, esSuper, _sesion.EsSuperPeldarex, _config.VisibilidadEmpresasPorUsuarioHabilitada());
            // Lista por-contrato con idUsuario; si rutCliente es 0 se usa la lista por usuario.
            var idUsr = !string.IsNullOrEmpty(_sesion.Token) ? (JwtHelper.ObtenerIdUsuario(_sesion.Token!) ?? 0) : 0;
            // An empty or non-numeric RutCliente parses to 0, which sends the query to the
            // per-user list instead of the per-contract list.
            var rutCli = long.TryParse(ContratoSeleccionado.RutCliente, out var r) ? r : 0L;
            var lista = rutCli > 0
                ? await _sql.ListarEmpresasPorContratoAsync(rutCli, ContratoSeleccionado.IdContrato, _sesion.Login ?? "", verTodas, idUsr)
                : await _sql.ListarEmpresasUsuarioAsync(_sesion.Login ?? "", verTodas, idUsr, ContratoSeleccionado.IdContrato);
            var win = new AyuEmpresasWindow(lista);
            if (!string.IsNullOrEmpty(filtroInicial)) win.Filtro = filtroInicial;
            var main = System.Windows.Application.Current?.MainWindow;
            if (main is not null && !ReferenceEquals(main, win)) win.Owner = main;
            if (win.ShowDialog() == true && win.EmpresaSeleccionada is not null)
            {
                EmpresaSeleccionada = win.EmpresaSeleccionada;
                EmpresaTexto = $"{EmpresaSeleccionada.RutFormateado} - {EmpresaSeleccionada.RazonSocial}";
            }
        }
        finally { Cargando = false; }
    }

    // ============================================================
    // INGRESAR
    // ============================================================
    private bool PuedeIngresar() => !Cargando && ContratoSeleccionado is not null && EmpresaSeleccionada is not null;

    [RelayCommand(CanExecute = nameof(PuedeIngresar))]
    private async Task IngresarAsync()
    {
        _log?.Info("BotonIngresar", $"CLICK detectado. Contrato={ContratoSeleccionado?.IdContrato} Empresa={EmpresaSeleccionada?.IdEmpresa}");

        if (ContratoSeleccionado is null || EmpresaSeleccionada is null) return;

        // Demo mode skips both the hierarchy validation and the active-user check. The session
        // takeover, role resolution and saving of the choice still run.
        if (!DemoMode.Habilitado)
        {
            Cargando = true;
            try
        {
            // Validación jerárquica del contrato (api1). Error duro → no entra.
            var idUsuario = string.IsNullOrEmpty(_sesion.Token) ? 0 : (JwtHelper.ObtenerIdUsuario(_sesion.Token!) ?? 0);
            var val = await _validacion.ValidarAsync(idUsuario, ContratoSeleccionado.IdContrato,
                                                     EmpresaSeleccionada.IdEmpresa, EmpresaSeleccionada.NumeroLegal);
            if (!val.Ok)
            {
                // Actualización en curso: se aborta el ingreso sin mensaje.
                if (val.ActualizacionEnCurso) return;
                MensajesUI.Alerta(val.MensajeCanonico ?? "No se puede ingresar.", "Asistente");
                // Falla de validación → limpiar la selección guardada para que en la próxima apertura
                // de la app no se resuelva nada (ni contrato ni empresa).
                _config.GuardarSeleccionRecordada(0, 0L, "");
                return;
            }
            if (!await _sql.EstaUsuarioActivoAsync(_sesion.Login ?? ""))
            {
                MensajesUI.Alerta("Usuario inactivo. Contacte al administrador para activar su cuenta.", "Asistente");
                return;
            }
            }
            finally { Cargando = false; }
        }

        // Detección de sesión concurrente (mismo equipo permitido, distinto equipo advierte)
        var loginSesion = _sesion.Login ?? "";
        if (!string.IsNullOrEmpty(loginSesion))
        {
            var host = await _sql.LeerHostSesionAsync(ContratoSeleccionado.IdContrato, loginSesion);
            // An empty host means no open session, so entry proceeds. Machine names are compared
            // ignoring case, so the same computer is never treated as another one.
            if (!string.IsNullOrEmpty(host) && !string.Equals(host, Environment.MachineName, StringComparison.OrdinalIgnoreCase))
            {
                var r = MensajesUI.Confirmar("Usuario conectado en otro equipo, ¿Desea desconectar e ingresar en el equipo actual?", "Confirmación");
                if (r != System.Windows.MessageBoxResult.Yes) return;
                // The other session is released before roles are applied and navigation happens.
                // Answering anything but Yes leaves both the session and the selection untouched.
                await _sql.LiberarSesionAsync(loginSesion, ContratoSeleccionado.IdContrato);
            }
        }

        // Roles are resolved again here, rather than reusing the ones from the company search, so
        // the session gets the roles of the contract actually being entered.
        var (esAdmin, esSuper) = await _sql.ResolverRolesAsync(_sesion.Login ?? "", ContratoSeleccionado.IdContrato);
        _sesion.AplicarRolesContrato(esAdmin, esSuper);
        _sesion.ContratoSeleccionado = ContratoSeleccionado;
        _sesion.EmpresaSeleccionada = EmpresaSeleccionada;

        // Persistir selección en el INI para que la app recuerde el contrato+empresa en la próxima apertura.
        // Se guarda el nombre de la empresa: Nombre fantasía si existe, si no la razón social.
        var nombreEmpRecord = string.IsNullOrWhiteSpace(EmpresaSeleccionada.NombreFantasia)
            ? EmpresaSeleccionada.RazonSocial
            : EmpresaSeleccionada.NombreFantasia;
        _config.GuardarSeleccionRecordada(ContratoSeleccionado.IdContrato, EmpresaSeleccionada.IdEmpresa, nombreEmpRecord);
        _nav.NavigateTo<ModulosView>();
    }

    [RelayCommand]
    private void Volver()
    {
        _log?.Info("BotonAtras", "CLICK detectado. Navegando a LoginView.");
        _nav.NavigateTo<LoginView>();
    }

    // ============================================================
    // PROPIEDADES
    // ============================================================
    /// <summary>Nombre que se muestra en "Operador" — viene de la sesión del login.</summary>
    public string NombreUsuario => _sesion.NombreCompleto;

    /// <summary>Rol que se muestra al lado del nombre — viene de la sesión del login.</summary>
    public string Rol
    {
        get
        {
            // An empty Cargo shows the super-admin label only when EsSuperAdmin is set, and an
            // empty string otherwise.
            if (string.IsNullOrEmpty(_sesion.Cargo)) return _sesion.EsSuperAdmin ? "Super Administrador" : "";
            return _sesion.Cargo;
        }
    }

    [ObservableProperty] private ObservableCollection<Contrato> _contratos = new();
    [ObservableProperty] private Contrato? _contratoSeleccionado;
    [ObservableProperty] private Models.Empresa? _empresaSeleccionada;
    [ObservableProperty] private string _empresaTexto = "Buscar Empresa";
    [ObservableProperty] private string _contratoTexto = "Seleccione un contrato...";
    [ObservableProperty] private bool _cargando;
    /// <summary>Estado mostrado bajo el spinner durante CargarContratosAsync. Vacío = spinner se ve solo.</summary>
    [ObservableProperty] private string _estadoCarga = "";
    /// <summary>Diagnóstico mostrado bajo el spinner cuando contratos.Count == 0. Vacío = spinner se ve solo.</summary>
    [ObservableProperty] private string _diagnostico = "";

    /// <summary>
    /// Changing the contract always clears the company, so Ingresar stays disabled until a company
    /// is picked again for the new contract.
    /// </summary>
    partial void OnContratoSeleccionadoChanged(Contrato? value)
    {
        EmpresaSeleccionada = null;
        EmpresaTexto = "Buscar Empresa";
        ContratoTexto = value == null ? "Seleccione un contrato..." : value.Display;
        IngresarCommand.NotifyCanExecuteChanged();
    }

    partial void OnEmpresaSeleccionadaChanged(Models.Empresa? value) => IngresarCommand.NotifyCanExecuteChanged();
    /// <summary>
    /// Ingresar also depends on Cargando, so any change to it must re-evaluate CanExecute.
    /// </summary>
    partial void OnCargandoChanged(bool value) => IngresarCommand.NotifyCanExecuteChanged();
}
