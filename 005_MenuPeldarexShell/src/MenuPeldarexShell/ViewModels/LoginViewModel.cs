/*
 * Drives the login screen: it checks the typed credentials, authenticates, and fills the shared
 * session with the token, role flags, contracts and companies. It then blocks login if a newer
 * version is required. Otherwise it either restores the remembered contract and company straight
 * into the modules view, or navigates to a contract or company selection view. IngresarAsync runs
 * these phases in a fixed order, because later steps read session values and the contract's SQL
 * connection that earlier steps stored through the config service. The view follows progress
 * through Cargando and EstadoFase, and errors through MensajeError; demo mode skips every service
 * call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class LoginViewModel : ObservableObject
{
    private readonly IAuthService _auth;
    private readonly IApi1Service _api1;
    private readonly ISesionSqlService _sesionSql;
    private readonly IConfigService _config;
    private readonly IVersionService _versionSvc;
    private readonly IUsuariosService _usuarios;
    private readonly IValidacionContratoService _validacion;
    /// <summary>
    /// Session object received from outside and written in place throughout the login flow, so
    /// every holder of the same instance sees the token, roles, lists and selections set here.
    /// </summary>
    private readonly SesionUsuario _sesion;
    private readonly INavigationService _nav;
    private readonly ILoggerService _log;

    [ObservableProperty] private string _usuario = string.Empty;
    [ObservableProperty] private string _clave = string.Empty;
    [ObservableProperty] private bool _recordar;
    /// <summary>
    /// Setting Cargando re-evaluates IngresarCommand's CanExecute and raises a change for
    /// MostrarProgreso, which only mirrors it.
    /// </summary>
    [ObservableProperty][NotifyCanExecuteChangedFor(nameof(IngresarCommand))][NotifyPropertyChangedFor(nameof(MostrarProgreso))] private bool _cargando;
    /// <summary>
    /// Changing the message also notifies HayError, which is true for any non-empty text.
    /// </summary>
    [ObservableProperty][NotifyPropertyChangedFor(nameof(HayError))] private string? _mensajeError;
    /// <summary>
    /// Text of the current login phase; IngresarAsync resets it to empty in its finally block
    /// whatever the outcome.
    /// </summary>
    [ObservableProperty] private string _estadoFase = string.Empty;

    public string Version => "Versión: " + _versionSvc.VersionLocal;

    public LoginViewModel(
        IAuthService auth,
        IApi1Service api1,
        ISesionSqlService sesionSql,
        IConfigService config,
        IVersionService versionSvc,
        IUsuariosService usuarios,
        IValidacionContratoService validacion,
        SesionUsuario sesión,
        INavigationService nav,
        ILoggerService log)
    {
        _auth = auth;
        _api1 = api1;
        _sesionSql = sesionSql;
        _config = config;
        _versionSvc = versionSvc;
        _usuarios = usuarios;
        _validacion = validacion;
        _sesion = sesión;
        _nav = nav;
        _log = log;

        // The form is prefilled, password included, only when the stored entry has its remember
        // flag set; otherwise the fields keep their empty defaults.
        var guardado = _config.LeerLoginRecordado();
        if (guardado.Recordar)
        {
            Usuario = guardado.Usuario;
            Clave   = guardado.Clave;
            Recordar = true;
        }
    }

    public bool MostrarProgreso => Cargando;
    public bool HayError => !string.IsNullOrEmpty(MensajeError);

    /// <summary>
    /// CanExecute for IngresarCommand: a second login cannot start while Cargando is true.
    /// </summary>
    private bool PuedeIngresar() => !Cargando;

    /// <summary>
    /// Starts the operation, then races it against a delay of ms milliseconds. If the operation
    /// finishes first, its list is returned, or an empty list when it returned null; a faulted
    /// operation rethrows here. If the delay wins, a warning is logged and an empty list is
    /// returned while the operation keeps running, since it is not cancelled. Example: with ms =
    /// 10_000 and a call that needs 12 s, the caller gets an empty list after about 10 s.
    /// </summary>
    private async Task<List<T>> EjecutarConTimeoutAsync<T>(Func<Task<List<T>>> op, int ms, string nombre)
    {
        var task = op();
        if (await Task.WhenAny(task, Task.Delay(ms)) == task)
        {
            return await task ?? new List<T>();
        }
        _log.Warn("Login", $"{nombre} excedió timeout {ms}ms — continuando con lista vacía.");
        return new List<T>();
    }

    /// <summary>
    /// The toolkit generates IngresarCommand from this method, guarded by PuedeIngresar.
    /// </summary>
    [RelayCommand(CanExecute = nameof(PuedeIngresar))]
    private async Task IngresarAsync()
    {
        MensajeError = null;
        // The username is trimmed before the check and before every later use; the password is not
        // trimmed, but a whitespace-only password still counts as missing.
        Usuario = (Usuario ?? "").Trim();
        if (string.IsNullOrWhiteSpace(Usuario) || string.IsNullOrWhiteSpace(Clave))
        {
            MensajeError = "Ingresa usuario y contraseña.";
            return;
        }

        // Set before the try so the finally block always clears it, including on the early returns
        // inside.
        Cargando = true;
        try
        {
            // Demo mode replaces the whole flow; its return still passes through the finally
            // block.
            if (DemoMode.Habilitado)
            {
                await IngresarDemoBypassAsync();
                return;
            }

            // Roles from an earlier login in the same session object are cleared before new ones
            // are resolved.
            _sesion.LimpiarRoles();

            EstadoFase = "Conectando con servidor";
            _log.Info("Login", "Iniciando login OBUS.");

            // Resolver login canónico.
            var loginCanonico = await _sesionSql.ResolverLoginCanonicoAsync(Usuario);
            // A non-blank canonical login replaces what was typed, and that value is then used for
            // authentication, for the session and for the remembered login.
            if (!string.IsNullOrWhiteSpace(loginCanonico)) Usuario = loginCanonico;

            EstadoFase = "Validando credenciales";
            var resultado = await _auth.IngresarAsync(Usuario, Clave);

            // Success needs both the Exito flag and a non-empty token; otherwise the service
            // message, or a generic one, is shown and the session is left untouched.
            if (!resultado.Exito || string.IsNullOrEmpty(resultado.Token))
            {
                MensajeError = resultado.MensajeError ?? "No se pudo iniciar sesión.";
                _log.Warn("Login", "Login fallido: " + MensajeError);
                return;
            }

            EstadoFase = "Procesando credenciales";
            _sesion.Token = resultado.Token;
            _sesion.Login = Usuario;
            _sesion.NombreCompleto = Usuario;

            // Diagnóstico: registrar si el JWT no se puede decodificar.
            var _diagPayload = JwtHelper.DecodificarPayload(resultado.Token);
            if (_diagPayload == null)
                _log.Warn("Login.JWT", "DecodificarPayload devolvió null — token no parseable.");

            _sesion.EsSuperPeldarex = JwtHelper.EsSuperUsuario(resultado.Token);
            _sesion.Cargo = _sesion.EsSuperAdmin ? "Super Administrador" : "Usuario";
            // Super administrators are made admins without the EsAdminAsync query, because the ||
            // short-circuits.
            _sesion.EsAdmin = _sesion.EsSuperAdmin || await _usuarios.EsAdminAsync(Usuario);
            // A token without a user id yields 0, and that 0 is what the contract and company
            // calls receive.
            var idUsuario = JwtHelper.ObtenerIdUsuario(resultado.Token) ?? 0;
            _log.Info("Login", $"OK. idUsuario={idUsuario} super={_sesion.EsSuperAdmin} admin={_sesion.EsAdmin}");

            // With Recordar set, the login and password are stored; otherwise any stored login is
            // cleared.
            if (Recordar) _config.GuardarLogin(Usuario, Clave, true);
            else _config.LimpiarLogin();

            // Counts the user's contracts and decides the final navigation; it stays 0 for super
            // users, who skip this whole block.
            int contratosDistintos = 0;
            if (!_sesion.EsSuperPeldarex)
            {
                EstadoFase = "Cargando contratos";
                var contratos = await EjecutarConTimeoutAsync(
                    () => _api1.ListarContratosAsync(resultado.Token!, idUsuario),
                    10_000, "ListarContratos");
                _sesion.Contratos.Clear();
                // Contracts with IdContrato 0 or less are dropped, so contratosDistintos counts
                // only positive ids.
                foreach (var c in contratos)
                    if (c.IdContrato > 0) _sesion.Contratos.Add(c);
                contratosDistintos = _sesion.Contratos.Count;
                _log.Info("Login", $"Contratos del usuario (api1 por-usuario): {contratosDistintos}.");

                // With zero or one contract the companies are loaded now; with more, the user
                // picks a contract later.
                if (contratosDistintos <= 1)
                {
                    // Negocio = servidor contrato del cliente (A obtiene conexion via IP -> ListarInstancias(idContrato)),
                    // con la lista de empresas filtrada por EmpresasUsr del cliente.
                    EstadoFase = "Cargando empresas";
                    var empresasApi = await EjecutarConTimeoutAsync(
                        () => _api1.ListarEmpresasAsync(resultado.Token!, idUsuario, false),
                        10_000, "ListarEmpresas");

                    // When the contract call returned nothing, for example after the 10 s timeout,
                    // contracts are derived by grouping companies by positive IdContrato, each
                    // taking the RazonSocial of its first company. Example: companies with
                    // IdContrato 7, 7 and 9 give contracts 7 and 9, so contratosDistintos becomes
                    // 2 and companies are not stored.
                    if (contratosDistintos == 0)
                    {
                        foreach (var g in empresasApi.Where(e => e.IdContrato > 0).GroupBy(e => e.IdContrato))
                            _sesion.Contratos.Add(new Contrato { IdContrato = g.Key, RazonSocial = g.First().RazonSocial });
                        contratosDistintos = _sesion.Contratos.Count;
                        if (contratosDistintos > 1)
                            _log.Warn("Login", $"Fallback: {contratosDistintos} contratos derivados de empresas (sin rut). Revisar endpoint contratos.");
                    }

                    // Checked again because the fallback above may have found more than one
                    // contract.
                    if (contratosDistintos <= 1)
                    {
                        // The API list is the default and stays in use when the client connection
                        // cannot be loaded.
                        var empresasFinal = empresasApi.ToList();
                        var ct = empresasApi.FirstOrDefault();
                        // The contract id comes from the first company when it is positive,
                        // otherwise from the remembered selection. Example: first company
                        // IdContrato 0 and remembered IdContrato 12 gives 12.
                        var idContratoCli = (ct != null && ct.IdContrato > 0) ? ct.IdContrato : _config.LeerSeleccionRecordada().IdContrato;
                        var cli = _sesion.Contratos.FirstOrDefault()?.RutCliente ?? "";
                        // The SQL queries below run only after the contract's connection has been
                        // fetched and saved; an id of 0 skips straight to the warning branch.
                        if (idContratoCli > 0 && await CargarConexionSqlDelContratoAsync(idContratoCli, cli))
                        {
                            var (esAdmin, esSuper) = await _sesionSql.ResolverRolesAsync(Usuario, idContratoCli);
                            // Decides whether the user sees every company of the contract or only
                            // those assigned to them.
                            var verTodas = VisibilidadEmpresas.VerTodas(esAdmin, esSuper, _sesion.EsSuperPeldarex,
                                _config.VisibilidadEmpresasPorUsuarioHabilitada());
                            // Empresas del usuario en el contrato del cliente (desde DataSource cliente, no Api1).
                            var listaCli = await _sesionSql.ListarEmpresasUsuarioAsync(Usuario, verTodas, idUsuario, idContratoCli);
                            // Companies returned without a contract id are tagged with the
                            // contract they were read from.
                            foreach (var ep in listaCli) if (ep.IdContrato == 0) ep.IdContrato = idContratoCli;
                            empresasFinal = listaCli;
                            _log.Info("Login", $"Empresas filtradas por EmpresasUsr del cliente (como A): {listaCli.Count} (api1 traía {empresasApi.Count}), idContrato={idContratoCli}.");
                        }
                        else
                        {
                            _log.Warn("Login", "No se pudo cargar conexión cliente para filtrar empresas — fallback a api1 (todas).");
                        }
                        // The session list is replaced, not merged, so companies from an earlier
                        // login do not remain.
                        _sesion.Empresas.Clear();
                        foreach (var e in empresasFinal) _sesion.Empresas.Add(e);
                        _log.Info("Login", $"{_sesion.Empresas.Count} empresas en sesión.");
                    }
                }

                if (contratosDistintos > 1)
                    _log.Info("Login", $"Usuario multi-contrato: {contratosDistintos} contratos → selección de contrato.");
            }

            EstadoFase = "Verificando versión";
            try
            {
                // Check de versión con timeout corto: ObtenerVersionDisponibleAsync abre conn SQL al cliente
                // que aún puede no estar cargada. Si excede 5s, saltamos el check (no bloqueamos login).
                var versionTask = _versionSvc.ObtenerVersionDisponibleAsync(resultado.Token);
                if (await Task.WhenAny(versionTask, Task.Delay(5000)) == versionTask)
                {
                    var versionRemota = await versionTask;
                    if (!string.IsNullOrEmpty(versionRemota))
                    {
                        _log.Warn("Login", "Versión local " + _versionSvc.VersionLocal + " desactualizada. Vigente: " + versionRemota);
                        MensajeError = $"Debes actualizar el Menú Peldarex para continuar.\n" +
                                       $"Versión instalada: {_versionSvc.VersionLocal}\n" +
                                       $"Versión vigente:   {versionRemota}\n\n" +
                                       $"Cierra la app y reinstala desde el sitio Peldarex.";
                        MensajesUI.Alerta(MensajeError, "Actualización requerida");
                        // Leaves the user on the login screen with the message; the finally block
                        // still clears Cargando.
                        return;
                    }
                }
                else
                {
                    _log.Warn("Login", "Check de versión excedió 5s (probable conn SQL del cliente no cargada todavía) — continuando.");
                }
            }
            catch (Exception ex)
            {
                _log.Warn("Login", "Check de versión lanzó: " + ex.Message + " — continuando.");
            }

            // Bypass de selección: si hay una empresa recordada Y pasa validación canónica,
            // saltamos EmpresaSelectionView y vamos directo a ModulosView.
            EstadoFase = "Restaurando última empresa";
            // True means the bypass already navigated or deliberately kept the user on this
            // screen, so the normal navigation is skipped.
            if (await IntentarBypassSeleccionRecordadaAsync()) return;

            EstadoFase = "Listo";
            await Task.Delay(200);
            // Super users and users with several contracts go to the contract-and-company view;
            // everyone else goes to the company view.
            if (_sesion.EsSuperPeldarex || contratosDistintos > 1)
                _nav.NavigateTo<ContratoEmpresaSelectionView>();
            else
                _nav.NavigateTo<EmpresaSelectionView>();
        }
        finally
        {
            Cargando = false;
            EstadoFase = "";
        }
    }

    /// <summary>
    /// Tries to go straight to the modules view with the remembered contract and company. The log
    /// tags [1/6] to [6/6] mark its steps. False sends the caller to normal selection navigation.
    /// True means the caller must stop: either navigation happened, or the user stays on the login
    /// screen (update in progress, inactive user, takeover declined).
    /// </summary>
    private async Task<bool> IntentarBypassSeleccionRecordadaAsync()
    {
        var rec = _config.LeerSeleccionRecordada();
        _log.Info("Bypass", $"[1/6] LeerSeleccionRecordada -> IdContrato={rec.IdContrato} TieneSeleccion={rec.TieneSeleccion}");
        // Both a remembered selection and a positive contract id are required.
        if (!rec.TieneSeleccion || rec.IdContrato <= 0)
        {
            _log.Info("Bypass", "[ABORT 1] Sin selección recordada en INI — flujo normal.");
            return false;
        }

        try
        {
            Contrato? contrato = null;
            string rutClienteContrato;
            // Finds the client RUT of the remembered contract from the disk cache for super users,
            // from the session contracts for multi-contract users, and from the session companies
            // for everyone else.
            if (_sesion.EsSuperPeldarex)
            {
                // Super con selección recordada: el contrato ya fue elegido — resolver su RutCliente
                // desde la caché CacheContratos que ContratoEmpresaSelection popula al entrar.
                var cache = LeerCacheContratosDisco();
                _log.Info("Bypass", $"[2/6 super] Cache de contratos en disco: {cache.Count} items.");
                contrato = cache.FirstOrDefault(c => c.IdContrato == rec.IdContrato);
                if (contrato == null)
                {
                    _log.Info("Bypass", $"[ABORT 2] Cache no tiene IdContrato={rec.IdContrato} — flujo normal.");
                    return false;
                }
                rutClienteContrato = contrato.RutCliente ?? "";
                _log.Info("Bypass", $"[2/6 super OK] Contrato {contrato.IdContrato} resuelto desde cache.");
            }
            else if (_sesion.Contratos.Count > 1)
            {
                // Multi-contrato cliente: el contrato recordado está en _sesion.Contratos.
                var ct = _sesion.Contratos.FirstOrDefault(c => c.IdContrato == rec.IdContrato);
                if (ct == null)
                {
                    _log.Info("Bypass", $"[ABORT 2] IdContrato recordado {rec.IdContrato} no está en los contratos del usuario ({_sesion.Contratos.Count} disp) — flujo normal.");
                    return false;
                }
                rutClienteContrato = ct.RutCliente ?? "";
                _log.Info("Bypass", $"[2/6 cliente multi OK] Contrato {rec.IdContrato} resuelto desde _sesion.Contratos.");
            }
            else
            {
                _log.Info("Bypass", $"[2/6 cliente] _sesion.Empresas tiene {_sesion.Empresas.Count} items, buscando idEmpresa recordada.");
                // The remembered RutEmpresa field is compared with IdEmpresa after an int cast;
                // GuardarSeleccionRecordada below stores empresa.IdEmpresa in that same slot.
                var empRec = _sesion.Empresas.FirstOrDefault(e => e.IdEmpresa == (int)rec.RutEmpresa);
                if (empRec == null)
                {
                    _log.Info("Bypass", $"[ABORT 2] idEmpresa recordada no está en empresas del usuario ({_sesion.Empresas.Count} disponibles) — flujo normal.");
                    return false;
                }
                rutClienteContrato = empRec.RutCliente.ToString();
                _log.Info("Bypass", $"[2/6 cliente OK] Empresa encontrada (idEmp={empRec.IdEmpresa}).");
            }

            _log.Info("Bypass", $"[3/6] CargarConexionSqlDelContrato idContrato={rec.IdContrato}");
            // The contract's connection must be saved before the SQL calls in the later steps.
            var okConn = await CargarConexionSqlDelContratoAsync(rec.IdContrato, rutClienteContrato);
            if (!okConn)
            {
                _log.Warn("Bypass", "[ABORT 3] No se pudo obtener conexión SQL del contrato — flujo normal.");
                return false;
            }
            _log.Info("Bypass", "[3/6 OK] Conexión SQL del contrato cargada en INI.");

            // Ahora sí hay conn al contrato → resolvemos la empresa. Super y multi-contrato usan SQL.
            Empresa empresa;
            // Super and multi-contract users have no company list for this contract in the session
            // yet, so it is read through SQL; single-contract users reuse the list loaded during
            // login.
            if (_sesion.EsSuperPeldarex || _sesion.Contratos.Count > 1)
            {
                var loginBp = _sesion.Login ?? "";
                var (esAdmin2, esSuper2) = await _sesionSql.ResolverRolesAsync(loginBp, rec.IdContrato);
                var verTodas2 = VisibilidadEmpresas.VerTodas(esAdmin2, esSuper2, _sesion.EsSuperPeldarex,
                    _config.VisibilidadEmpresasPorUsuarioHabilitada());
                var idUsrBP = !string.IsNullOrEmpty(_sesion.Token)
                    ? (JwtHelper.ObtenerIdUsuario(_sesion.Token) ?? 0) : 0;
                // A RUT that does not parse leaves rutContrato at 0, which selects the per-user
                // listing instead of the per-contract one.
                long.TryParse(rutClienteContrato, out var rutContrato);
                List<Empresa> listaEmpresaRec;
                if (rutContrato > 0)
                    listaEmpresaRec = await _sesionSql.ListarEmpresasPorContratoAsync(rutContrato, rec.IdContrato, loginBp, verTodas2, idUsrBP);
                else
                    listaEmpresaRec = await _sesionSql.ListarEmpresasUsuarioAsync(loginBp, verTodas2, idUsrBP, rec.IdContrato);
                _log.Info("Bypass", $"[4/6 super] empresas (cliente) idContrato={rec.IdContrato}: {listaEmpresaRec.Count}.");
                var match = listaEmpresaRec.FirstOrDefault(e => e.IdEmpresa == (int)rec.RutEmpresa);
                if (match == null)
                {
                    _log.Info("Bypass", $"[ABORT 4] idEmpresa recordada no está en empresas (cliente) del contrato {rec.IdContrato} ({listaEmpresaRec.Count} disp).");
                    return false;
                }
                empresa = match;
                _log.Info("Bypass", $"[4/6 super OK] Empresa resuelta (idEmp={empresa.IdEmpresa}).");
            }
            else
            {
                // First cannot miss here, because step 2 already found this id in the same session
                // list.
                empresa = _sesion.Empresas.First(e => e.IdEmpresa == (int)rec.RutEmpresa);
            }

            var idUsuario = JwtHelper.ObtenerIdUsuario(_sesion.Token ?? "") ?? 0;
            _log.Info("Bypass", $"[5/6] ValidarAsync idUsr={idUsuario} idContrato={rec.IdContrato} idEmpresa={empresa.IdEmpresa}");

            var val = await _validacion.ValidarAsync(idUsuario, rec.IdContrato, empresa.IdEmpresa, empresa.NumeroLegal);
            if (!val.Ok)
            {
                // When an update is in progress, true is returned so nothing navigates.
                if (val.ActualizacionEnCurso)
                {
                    _log.Info("Bypass", "[5/6] Menú en auto-actualización; se cierra la aplicación.");
                    return true;
                }
                _log.Warn("Bypass", $"[ABORT 5] Validación falló: {val.MensajeCanonico}. Limpiando recordada.");
                // A selection that fails validation is erased, so the next login does not try it
                // again.
                _config.GuardarSeleccionRecordada(0, 0, "");
                return false;
            }
            _log.Info("Bypass", "[5/6 OK] Validación canónica pasó.");

            // Guardia de usuario inactivo (bypass de selección): si el usuario está
            // desactivado, lo dejamos en el login con mensaje y limpiamos la sesión — no lo
            // mandamos al flujo de Contrato/Empresa.
            if (!await _sesionSql.EstaUsuarioActivoAsync(_sesion.Login ?? ""))
            {
                _log.Info("Bypass", "[ABORT 5] Usuario inactivo — bloqueado en el login (no se navega a selección).");
                MensajesUI.Alerta("Usuario inactivo. Contacte al administrador para activar su cuenta.", "Asistente");
                // The token and login are cleared so the session no longer counts as logged in,
                // and true keeps the caller from navigating.
                _sesion.Token = null;
                _sesion.Login = "";
                return true;
            }

            // Roles canónicos se resuelven sobre la conn del contrato actual, no la inicial.
            var (esAdmin, esSuper) = await _sesionSql.ResolverRolesAsync(_sesion.Login ?? "", rec.IdContrato);
            // Roles are applied from the remembered contract's connection, replacing the ones
            // resolved at login.
            _sesion.AplicarRolesContrato(esAdmin, esSuper);

            // Contrato completo desde la caché si se resolvió ahí.
            // Si no, fabricamos uno con IdContrato + RutCliente de la INI.
            if (contrato != null)
            {
                // contrato is only non-null in the super-user path, where it came from the disk
                // cache.
                _sesion.ContratoSeleccionado = contrato;
            }
            else
            {
                // The RUT saved with the connection in step 3 wins; the company's RutCliente is
                // used only when that is blank.
                var cfg = _config.LeerConexionSql();
                _sesion.ContratoSeleccionado = new Contrato
                {
                    IdContrato = rec.IdContrato,
                    RutCliente = !string.IsNullOrWhiteSpace(cfg?.RutCliente) ? cfg!.RutCliente : empresa.RutCliente.ToString(),
                    RazonSocial = empresa.RazonSocial,
                };
                _log.Info("Bypass", $"ContratoSeleccionado fijado (cliente): IdContrato={rec.IdContrato} RutCliente={_sesion.ContratoSeleccionado.RutCliente}");
            }

            _sesion.EmpresaSeleccionada = empresa;
            var name = string.IsNullOrWhiteSpace(empresa.NombreFantasia) ? empresa.RazonSocial : empresa.NombreFantasia;
            // The selection is saved again with the company's display name, which prefers
            // NombreFantasia over RazonSocial.
            _config.GuardarSeleccionRecordada(rec.IdContrato, empresa.IdEmpresa, name);

            // === ANTI-DOUBLE-LOGON ===
            var loginSesion = _sesion.Login ?? "";
            if (!string.IsNullOrEmpty(loginSesion))
            {
                // An empty host means no recorded session; a host equal to this machine name, in
                // any case, is treated as the same computer.
                var hostRemoto = await _sesionSql.LeerHostSesionAsync(rec.IdContrato, loginSesion);
                if (!string.IsNullOrEmpty(hostRemoto) &&
                    !string.Equals(hostRemoto, Environment.MachineName, StringComparison.OrdinalIgnoreCase))
                {
                    _log.Info("Bypass", $"[6/6] Sesión activa en otro equipo (host={hostRemoto}). Preguntando takeover.");
                    var pregunta = MensajesUI.Confirmar(
                        "Usuario conectado en otro equipo, ¿Desea desconectar e ingresar en el equipo actual?",
                        "Confirmación");
                    // Declining returns true, so the user stays on the login screen even though
                    // roles and the selection were already stored above.
                    if (pregunta != MessageBoxResult.Yes)
                    {
                        _log.Info("Bypass", "[ABORT 6] Usuario rechazó el takeover — quedándose en login.");
                        return true;
                    }
                    // The other machine's session is released before continuing to the modules
                    // view.
                    await _sesionSql.LiberarSesionAsync(loginSesion, rec.IdContrato);
                }
            }

            _log.Info("Bypass", $"[6/6 OK] Saltando a ModulosView (idEmp={empresa.IdEmpresa}).");
            _nav.NavigateTo<ModulosView>();
            return true;
        }
        catch (Exception ex)
        {
            // Any exception ends the bypass with false, so the caller falls back to normal
            // selection navigation.
            _log.Warn("Bypass", $"[ABORT EX] Excepción: {ex.GetType().Name}: {ex.Message}. Stack: {ex.StackTrace}");
            return false;
        }
    }

    /// <summary>Obtiene la conexión SQL del contrato con el token de la sesión y la guarda en INI.</summary>
    private async Task<bool> CargarConexionSqlDelContratoAsync(int idContrato, string rutCliente)
    {
        // Returns false without a session token or with an id of 0 or less; any exception also
        // gives false.
        try
        {
            var token = _sesion.Token ?? "";
            if (string.IsNullOrEmpty(token) || idContrato <= 0) return false;
            var err = "";
            // The synchronous lookup runs on the thread pool; its error text in err is not used.
            var inst = await Task.Run(() => Peldarex.Api1.Autoservicio.PeldarexInstancias.ObtenerInstancia(token, out err, idContrato));
            // A missing instance or empty DataSource counts as failure, and nothing is saved.
            if (inst == null || string.IsNullOrEmpty(inst.DataSource)) return false;
            // A null password or RUT is stored as an empty string.
            _config.GuardarConexionSql(inst.DataSource, inst.User, inst.Password ?? "", rutCliente ?? "");
            return true;
        }
        catch { return false; }
    }

    /// <summary>
    /// Reads the contract cache JSON from the user's roaming application data folder. A missing
    /// file, a null deserialization result or any read or parse error gives an empty list, which
    /// makes the super-user bypass stop at step 2.
    /// </summary>
    private static List<Contrato> LeerCacheContratosDisco()
    {
        try
        {
            var ruta = System.IO.Path.Combine(
                System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData),
                "Peldarex", "MenuShell", "contratos_cache.json");
            if (!System.IO.File.Exists(ruta)) return new List<Contrato>();
            var json = System.IO.File.ReadAllText(ruta);
            return System.Text.Json.JsonSerializer.Deserialize<List<Contrato>>(json) ?? new List<Contrato>();
        }
        catch { return new List<Contrato>(); }
    }

    /// <summary>
    /// Checks no credentials and calls no service. It shows the three phases with fixed delays
    /// totalling 2.1 s (600 + 700 + 500 + 300 ms), marks the user as super admin and admin, and
    /// sets a fixed selected company. It leaves the contract and company lists untouched and then
    /// opens the modules view directly.
    /// </summary>
    private async Task IngresarDemoBypassAsync()
    {
        EstadoFase = "Conectando con servidor";
        _log.Info("BYPASS", "Login saltado (DemoMode).");
        await Task.Delay(600);

        EstadoFase = "Validando credenciales";
        await Task.Delay(700);

        EstadoFase = "Generando token OBUS";
        await Task.Delay(500);

        _sesion.Token = "fake-bypass-token";
        _sesion.Login = Usuario;
        _sesion.NombreCompleto = Usuario;
        _sesion.Cargo = "Super Administrador";
        _sesion.EsSuperPeldarex = true;
        _sesion.EsAdmin = true;
        _sesion.EmpresaSeleccionada = new Models.Empresa
        {
            IdEmpresa    = 1,
            RazonSocial  = "EMPRESA DEMO PELDAREX",
            NombreFantasia = "Peldarex Demo",
            NumeroLegal  = "76377910",
            Dv           = "6",
            RutCliente   = 76377910L,
            IdContrato   = 1,
            RepresentanteLegal = true,
        };

        EstadoFase = "Listo";
        await Task.Delay(300);

        _log.Info("BYPASS", "Navegando DIRECTO a ModulosView.");
        _nav.NavigateTo<ModulosView>();
    }

    /// <summary>
    /// Unlike the check in IngresarAsync, this only informs the user. It shows nothing when the
    /// remote version is empty or equal to VersionLocal. The message is shown through the
    /// application dispatcher, and any exception is swallowed.
    /// </summary>
    private async Task VerificarVersionAsync(string token)
    {
        try
        {
            var versionRemota = await _versionSvc.ObtenerVersionDisponibleAsync(token);
            if (string.IsNullOrEmpty(versionRemota)) return;
            if (versionRemota == _versionSvc.VersionLocal) return;

            Application.Current.Dispatcher.Invoke(() =>
            {
                MensajesUI.Info(
                    $"Hay una versión más nueva disponible.\n\n" +
                    $"Tu versión: {_versionSvc.VersionLocal}\n" +
                    $"Disponible: {versionRemota}\n\n" +
                    $"Te recomendamos actualizar.",
                    "Actualización disponible");
            });
        }
        catch { }
    }
}
