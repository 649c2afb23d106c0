/*
 * Loads the saved SQL connection settings into editable fields and decrypts the stored password so
 * it can be shown in plain text. The edited values are written back through the config service.
 * Saving is allowed only when server, user and password are all non-blank. Saving and going back
 * both go to the login view when the session has no token, and to the modules view otherwise.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;
using IConfig = MenuPeldarexShell.Services.IConfigService;
using INav = MenuPeldarexShell.Services.INavigationService;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class ConexionSqlConfigViewModel : ObservableObject
{
    private readonly IConfig _config;
    private readonly INav _nav;
    private readonly MenuPeldarexShell.Models.SesionUsuario _sesion;

    /// <summary>
    /// Each of these four fields refreshes the save command's CanExecute when it changes.
    /// RutCliente is included here even though PuedeGuardar does not check it.
    /// </summary>
    [ObservableProperty][NotifyCanExecuteChangedFor(nameof(GuardarCommand))] private string _servidor = string.Empty;
    [ObservableProperty][NotifyCanExecuteChangedFor(nameof(GuardarCommand))] private string _rutCliente = string.Empty;
    [ObservableProperty][NotifyCanExecuteChangedFor(nameof(GuardarCommand))] private string _usuario = string.Empty;
    [ObservableProperty][NotifyCanExecuteChangedFor(nameof(GuardarCommand))] private string _passwordPlano = string.Empty;
    [ObservableProperty] private string _mensaje = string.Empty;

    public ConexionSqlConfigViewModel(IConfig config, INav nav, MenuPeldarexShell.Models.SesionUsuario sesion)
    {
        _config = config;
        _nav    = nav;
        _sesion = sesion;

        // When nothing is stored, every field stays empty, so Guardar stays disabled until server,
        // user and password are typed.
        var info = _config.LeerConexionSql();
        if (info != null)
        {
            Servidor      = info.Servidor;
            Usuario       = info.Usuario;
            RutCliente    = info.RutCliente;
            PasswordPlano = PeldarexEncryption.Desencriptar(info.PassCifrado);
        }
    }

    private bool PuedeGuardar() =>
        !string.IsNullOrWhiteSpace(Servidor) &&
        !string.IsNullOrWhiteSpace(Usuario) &&
        !string.IsNullOrWhiteSpace(PasswordPlano);

    [RelayCommand(CanExecute = nameof(PuedeGuardar))]
    private void Guardar()
    {
        // RutCliente may be blank here. Mensaje is set after the write returns and before
        // navigation.
        _config.GuardarConexionSql(Servidor, Usuario, PasswordPlano, RutCliente);
        Mensaje = "Configuración guardada correctamente.";
        // Si no hay sesión, volver al login
        if (string.IsNullOrEmpty(_sesion.Token)) _nav.NavigateTo<LoginView>();
        else _nav.NavigateTo<ModulosView>();
    }

    [RelayCommand]
    private void Volver()
    {
        // Si no hay sesión, volver al login
        if (string.IsNullOrEmpty(_sesion.Token)) _nav.NavigateTo<LoginView>();
        else _nav.NavigateTo<ModulosView>();
    }
}
