/*
 * Backs a user-administration tab that loads the selected contract's users into an observable
 * list, copies a chosen user into bindable form fields, and saves those fields back through the
 * persistence service. The current id, contract and login, set by SeleccionarUsuario or
 * BuscarUsuarioAsync, decide in GuardarAsync whether a save is a creation, which needs a quota
 * check, or an update. The Permisos, Empresas and Parametros commands each need a loaded login.
 * Each then resolves a view model from the service provider, initializes it and shows its window
 * modally. RutClienteContrato supplies the client RUT shared by list loading, search and the
 * companies dialog.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;
using Microsoft.Extensions.DependencyInjection;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class TabUsuariosViewModel : ObservableObject
{
    private readonly IPersistenciaService _persistencia;
    private readonly IBalloonService _balloons;
    private readonly ILoggerService _log;
    private readonly IUsuariosService _usuarios;
    private readonly IParametrosUsuarioService _paramUsr;
    private readonly SesionUsuario _sesion;
    private readonly IServiceProvider _services;

    /// <summary>
    /// Form fields bound to the view; the toolkit generates the public properties with change
    /// notification from these fields.
    /// </summary>
    [ObservableProperty] private string _login = "";
    [ObservableProperty] private bool _activo = true;
    [ObservableProperty] private string _nombre = "";
    [ObservableProperty] private string _rut = "";
    [ObservableProperty] private string _dv = "";
    [ObservableProperty] private string _cargo = "";

    [ObservableProperty] private bool _admin;
    [ObservableProperty] private bool _superAdm;

    /// <summary>
    /// Password fields matter only when CambiarPassword is set, except that a new user's save also
    /// sends NuevaPassword.
    /// </summary>
    [ObservableProperty] private bool _cambiarPassword;
    [ObservableProperty] private string _nuevaPassword = "";
    [ObservableProperty] private string _repitaPassword = "";
    [ObservableProperty] private string _passwordAdmin = "";

    [ObservableProperty] private string _mensaje = "";
    /// <summary>
    /// Guardando and CargandoLista are true only while a save or a list load is in progress, and
    /// their finally blocks reset them even on exceptions.
    /// </summary>
    [ObservableProperty] private bool _guardando;
    [ObservableProperty] private bool _cargandoLista;
    /// <summary>
    /// Id of the user last loaded from the list or the search dialog; it stays 0 until one is
    /// loaded and nothing here resets it.
    /// </summary>
    private int _idUsuarioActual;
    /// <summary>
    /// Contract of the loaded user. Updates prefer it when above 0, and EmpresasAsync falls back to
    /// it when the session has no contract.
    /// </summary>
    private int _idContratoActual;
    /// <summary>
    /// Login as loaded, compared case-insensitively in GuardarAsync so that re-saving the loaded
    /// user is not treated as a creation.
    /// </summary>
    private string _loginActual = "";

    public ObservableCollection<UsuarioItem> Usuarios { get; } = new();

    /// <summary>
    /// Computed from Usuarios, so no change notification fires by itself; CargarListaAsync raises
    /// it explicitly when it finishes.
    /// </summary>
    public int CantidadUsuarios => Usuarios.Count;
    public bool PuedeAsignarSuper => _sesion.EsSuperAdmin;

    public TabUsuariosViewModel(
        IPersistenciaService persistencia,
        IBalloonService balloons,
        ILoggerService log,
        IUsuariosService usuarios,
        IParametrosUsuarioService paramUsr,
        SesionUsuario sesion,
        IServiceProvider services)
    {
        _persistencia = persistencia;
        _balloons = balloons;
        _log = log;
        _usuarios = usuarios;
        _paramUsr = paramUsr;
        _sesion = sesion;
        _services = services;
        // The initial load is started without awaiting; CargarListaAsync catches and logs its own
        // exceptions, so none escape the discarded task.
        _ = CargarListaAsync();
    }

    [RelayCommand]
    private async Task CargarListaAsync()
    {
        CargandoLista = true;
        try
        {
            // The list is cleared before the query, so a failed load leaves it empty rather than
            // showing stale rows.
            Usuarios.Clear();
            long rutCli = RutClienteContrato();
            int idContrato = _sesion.ContratoSeleccionado?.IdContrato ?? 0;
            // Sends the contract id (0 when none is selected), the client RUT, and the session's
            // super-admin flag and login.
            var lista = await _usuarios.ListarPorContratoAsync(idContrato, rutCli, _sesion.EsSuperAdmin, _sesion.Login);
            foreach (var u in lista) Usuarios.Add(u);
        }
        catch (Exception ex)
        {
            _log.Warn("TabUsuarios.CargarLista", ex.Message);
        }
        finally
        {
            CargandoLista = false;
            // Raised in finally so the count refreshes after both success and failure.
            OnPropertyChanged(nameof(CantidadUsuarios));
        }
    }

    [RelayCommand]
    private void SeleccionarUsuario(UsuarioItem? usuario)
    {
        if (usuario == null) return;
        Login = usuario.Login;
        Nombre = usuario.Nombre;
        Rut = usuario.Rut;
        Dv = usuario.Dv;
        Cargo = usuario.Cargo;
        // Only the exact text "Activo" maps to active, and only a value of 1 sets Admin or
        // SuperAdm; anything else gives false.
        Activo = usuario.ActivoTexto == "Activo";
        Admin = usuario.Admin == 1;
        SuperAdm = usuario.SuperAdm == 1;
        _idUsuarioActual = usuario.IdUsuario;
        _idContratoActual = usuario.IdContrato;
        _loginActual = usuario.Login;
        Mensaje = $"Editando usuario {usuario.Login}";
    }

    [RelayCommand]
    private async Task GuardarAsync()
    {
        if (string.IsNullOrWhiteSpace(Login) || string.IsNullOrWhiteSpace(Nombre))
        {
            MensajesUI.Alerta("Usuario y Nombre son obligatorios.", "Alerta");
            return;
        }

        // A password change needs the new password twice plus the logged-in user's own password,
        // which is checked against the session login, not the edited one.
        if (CambiarPassword)
        {
            if (string.IsNullOrEmpty(NuevaPassword))
            {
                MensajesUI.Alerta("Ingresá la nueva contraseña.", "Alerta");
                return;
            }
            if (NuevaPassword != RepitaPassword)
            {
                MensajesUI.Alerta("Las contraseñas nuevas no coinciden.", "Alerta");
                return;
            }
            if (string.IsNullOrEmpty(PasswordAdmin))
            {
                MensajesUI.Alerta("Ingresá tu contraseña (la del usuario logueado) en 'Contraseña de Admin'.", "Alerta");
                return;
            }

            _log.Info("TabUsuarios.Guardar", $"Validando pass admin para sesionLogin='{_sesion.Login}' (cambiando password de '{Login}')");
            var ok = await _usuarios.ValidarPasswordAdminAsync(_sesion.Login, PasswordAdmin);
            _log.Info("TabUsuarios.Guardar", $"ValidarPasswordAdmin → {ok}");
            if (!ok)
            {
                // Mensaje en UN SOLO LUGAR (no duplicar con Mensaje)
                MensajesUI.Error(
                    $"Contraseña inválida.\n\n" +
                    $"En 'Contraseña de Admin' debe ir LA TUYA (la del usuario '{_sesion.Login}' que está logueado ahora), " +
                    $"no la del usuario que estás editando.\n\n" +
                    $"Si estás 100% seguro de que la pass es correcta y sigue fallando, " +
                    $"probablemente tu usuario super se autenticó por OBUS pero no tiene clave_sha sincronizada en PELDAREX.dbo.Usuarios del cliente.",
                    "Contraseña de Admin inválida");
                return;
            }
        }

        // Antes de crear (login nuevo): chequear cupo en priContratoEcosistema.
        bool esNuevo = !Usuarios.Any(u => string.Equals(u.Login, Login, StringComparison.OrdinalIgnoreCase))
            && !(_idUsuarioActual > 0 && string.Equals(_loginActual, Login, StringComparison.OrdinalIgnoreCase));
        // A login counts as new when no loaded row matches it, ignoring case, and it is not the
        // login of the user last loaded from the list or the search dialog.
        if (esNuevo)
        {
            int idCtrCup = _sesion.ContratoSeleccionado?.IdContrato ?? 0;
            var (puedeCrear, mensajeCupo) = await _persistencia.PuedeCrearUsuarioAsync(idCtrCup);
            if (!puedeCrear)
            {
                // Modal + update de Mensaje (área contextual del tab) con la misma clase.
                MensajesUI.Alerta(mensajeCupo, "Cupo de usuarios");
                // The quota message is shown in both the modal and the tab's message area, and the
                // save stops.
                Mensaje = mensajeCupo;
                return;
            }
        }

        // Solo un super puede marcarlo como Super
        if (SuperAdm && !_sesion.EsSuperAdmin)
        {
            SuperAdm = false;
            _log.Warn("TabUsuarios.Guardar", $"Admin no-super intentó asignar rol Súper a '{Login}'. Ignorado.");
        }

        Guardando = true;
        try
        {
            // Takes the company's numeric RutCliente directly, unlike the other commands, which
            // use RutClienteContrato.
            long rutCli = _sesion.EmpresaSeleccionada?.RutCliente ?? 0;
            // New users go to the session contract; existing ones keep their loaded contract when
            // known, else the session's, else 0.
            int idContrato = esNuevo
                ? (_sesion.ContratoSeleccionado?.IdContrato ?? 0)
                : (_idContratoActual > 0 ? _idContratoActual : _sesion.ContratoSeleccionado?.IdContrato ?? 0);
            var (ok, msg) = await _persistencia.GuardarUsuarioAsync(
                correo: Login,
                activo: Activo,
                nombres: Nombre,
                apellidos: "",
                rut: Rut,
                dv: Dv,
                cargo: Cargo,
                emailAlternativo: "",
                esAdministrador: Admin,
                esSuperAdm: SuperAdm,
                rutCliente: rutCli,
                nuevaPassword: (CambiarPassword || esNuevo) ? NuevaPassword : null,
                idContrato: idContrato);

            // The service's message is shown in the tab whether the save succeeded or not.
            Mensaje = msg;
            if (ok)
            {
                _log.Info("TabUsuarios", $"Guardado OK (admin={Admin} super={SuperAdm}).");
                // limpiar campos de password temporal
                if (CambiarPassword)
                {
                    NuevaPassword = "";
                    RepitaPassword = "";
                    PasswordAdmin = "";
                    CambiarPassword = false;
                }
                // The list is reloaded before the confirmation dialog so it already shows the
                // saved row.
                await CargarListaAsync();
                MensajesUI.Info(msg, "Usuario guardado");
            }
            else
            {
                MensajesUI.Error(msg, "Error al guardar");
            }
        }
        finally
        {
            Guardando = false;
        }
    }

    [RelayCommand]
    private async Task BuscarUsuarioAsync()
    {
        var vm = (AyuUsuariosViewModel)_services.GetService(typeof(AyuUsuariosViewModel))!;
        vm.EsSuper = _sesion.EsSuperAdmin;
        vm.EsAdmin = true;          // si entró aquí es Administrador, ve todos los clientes
        vm.LoginActual = _sesion.Login;
        // Prellenar RUT con el del contrato de la empresa actualmente seleccionada.
        long rutRef = RutClienteContrato();
        // Both the connection RUT and the search filter start from the same contract client RUT.
        vm.RutConexion = rutRef;
        vm.RutClienteBuscar = rutRef;
        var win = WindowOwnerHelper.ConOwnerSeguro(new AyuUsuariosWindow(vm));
        var ok = win.ShowDialog();
        // Only a confirmed dialog with a selection changes the form; cancelling leaves the fields
        // and the current ids untouched.
        if (ok != true || vm.Seleccionado == null) return;

        // Copies the same fields and ids as SeleccionarUsuario but leaves Mensaje unchanged.
        Login = vm.Seleccionado.Login;
        Nombre = vm.Seleccionado.Nombre;
        Rut = vm.Seleccionado.Rut;
        Dv = vm.Seleccionado.Dv;
        Cargo = vm.Seleccionado.Cargo;
        Activo = vm.Seleccionado.ActivoTexto == "Activo";
        Admin = vm.Seleccionado.Admin == 1;
        SuperAdm = vm.Seleccionado.SuperAdm == 1;
        _idUsuarioActual = vm.Seleccionado.IdUsuario;
        _idContratoActual = vm.Seleccionado.IdContrato;
        _loginActual = vm.Seleccionado.Login;
        await Task.CompletedTask;
    }

    [RelayCommand]
    private async Task PermisosAsync()
    {
        if (string.IsNullOrWhiteSpace(Login))
        {
            // Permisos reports missing input through balloon notifications, while Empresas and
            // Parametros use modal alerts.
            _balloons.Alerta("Carga primero un usuario.", 4500);
            return;
        }
        // Permissions and parameters are keyed by the company's NumeroLegal string, not by the
        // numeric client RUT.
        var rutEmpresa = _sesion.EmpresaSeleccionada?.NumeroLegal;
        if (string.IsNullOrEmpty(rutEmpresa))
        {
            _balloons.Alerta("Seleccioná una empresa primero.", 4500);
            return;
        }
        var vm = (AyuPermisosViewModel)_services.GetService(typeof(AyuPermisosViewModel))!;
        await vm.InicializarAsync(Login, rutEmpresa);
        var win = WindowOwnerHelper.ConOwnerSeguro(new AyuPermisosWindow(vm));
        win.ShowDialog();
    }

    [RelayCommand]
    private async Task EmpresasAsync()
    {
        if (string.IsNullOrWhiteSpace(Login))
        {
            MensajesUI.Alerta("Carga primero un usuario.", "Alerta");
            return;
        }
        long rutCliente = RutClienteContrato();
        // A RUT of 0 means neither the contract nor the company yielded one, so the dialog is not
        // opened.
        if (rutCliente <= 0)
        {
            MensajesUI.Alerta("No se pudo determinar el contrato (rut cliente) de la sesión.", "Alerta");
            return;
        }
        int idContrato = _sesion.ContratoSeleccionado?.IdContrato ?? 0;
        // The session contract wins; the loaded user's contract is used only when the session has
        // none.
        if (idContrato <= 0) idContrato = _idContratoActual;

        var vm = (AyuEmpresasUsuarioViewModel)_services.GetService(typeof(AyuEmpresasUsuarioViewModel))!;
        await vm.InicializarAsync(Login, rutCliente, _idUsuarioActual, idContrato);
        var win = WindowOwnerHelper.ConOwnerSeguro(new AyuEmpresasUsuarioWindow(vm));
        win.ShowDialog();
    }

    [RelayCommand]
    private async Task ParametrosAsync()
    {
        if (string.IsNullOrWhiteSpace(Login))
        {
            MensajesUI.Alerta("Carga primero un usuario.", "Alerta");
            return;
        }
        var rutEmpresa = _sesion.EmpresaSeleccionada?.NumeroLegal;
        if (string.IsNullOrEmpty(rutEmpresa))
        {
            MensajesUI.Alerta("Seleccioná una empresa primero.", "Alerta");
            return;
        }

        // Verificar si el usuario existe en parámetros; si no, preguntar si crear.
        if (!await _paramUsr.ExisteAsync(Login, rutEmpresa))
        {
            var r = MensajesUI.Confirmar(
                $"El usuario '{Login}' no existe en parámetros.\n\n¿Desea crearlo?",
                "Peldarex ERP");
            if (r != MessageBoxResult.Yes) return;
            var (okGuardado, msgG) = await _paramUsr.GuardarAsync(Login, rutEmpresa, new ParametrosUsuario());
            if (!okGuardado)
            {
                MensajesUI.Error($"No fue posible crear los parámetros: {msgG}", "Error");
                return;
            }
            _log.Info("TabUsuarios.Parametros", $"Creado priParametrosUsuario para login={Login} con defaults=0.");
        }

        var vm = (AyuParametrosUsuarioViewModel)_services.GetService(typeof(AyuParametrosUsuarioViewModel))!;
        await vm.InicializarAsync(Login, rutEmpresa);
        var win = WindowOwnerHelper.ConOwnerSeguro(new AyuParametrosUsuarioWindow(vm));
        win.ShowDialog();
    }

    /// <summary>
    /// Rut del cliente del contrato (de la empresa seleccionada en sesión) — lugar común para los botones que abren ventanas auxiliares desde Usuarios.
    /// </summary>
    private long RutClienteContrato()
    {
        // Keeps only the digits of the contract's RutCliente text, e.g. "12.345.678" becomes
        // 12345678.
        var digitos = new string((_sesion.ContratoSeleccionado?.RutCliente ?? "").Where(char.IsDigit).ToArray());
        // Falls back to the company's RutCliente, then 0, when the digits are empty, do not parse
        // as a long, or give 0.
        return long.TryParse(digitos, out var n) && n > 0 ? n : _sesion.EmpresaSeleccionada?.RutCliente ?? 0;
    }

}
