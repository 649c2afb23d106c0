/*
 * Loads the companies of a contract for one user login into an observable list and saves which
 * ones are checked. InicializarAsync must run first: it stores the login, client RUT, user id and
 * contract id that both loading and saving send to IEmpresasUsuarioService. The mark-all and
 * unmark-all commands only flip Asignada on the items already in Empresas. The save command passes
 * the whole list to the service, logs the outcome and shows the service's message in an info or
 * error box.
 */
using System.Threading.Tasks;
using System.Windows;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class AyuEmpresasUsuarioViewModel : ObservableObject
{
    private readonly IEmpresasUsuarioService _svc;
    private readonly ILoggerService _log;

    public long RutCliente { get; private set; }
    public int IdUsuario { get; private set; }
    public int IdContrato { get; private set; }

    [ObservableProperty] private bool _cargando;
    [ObservableProperty] private bool _guardando;
    [ObservableProperty] private string _mensaje = "";
    [ObservableProperty] private string _titulo = "Empresas del usuario";
    public System.Collections.ObjectModel.ObservableCollection<EmpresaUsuarioItem> Empresas { get; } = new();

    public string Login { get; private set; } = "";

    public AyuEmpresasUsuarioViewModel(IEmpresasUsuarioService svc, ILoggerService log)
    {
        _svc = svc;
        _log = log;
    }

    /// <summary>
    /// Stores the identifiers before loading, because CargarAsync and the later save read them from
    /// these properties.
    /// </summary>
    public async Task InicializarAsync(string login, long rutCliente, int idUsuario, int idContrato)
    {
        Login = login;
        RutCliente = rutCliente;
        IdUsuario = idUsuario;
        IdContrato = idContrato;
        Titulo = $"Empresas del usuario: {login}";
        await CargarAsync();
    }

    /// <summary>
    /// Cargando stays true only while the service call runs, and finally resets it even if the call
    /// throws.
    /// </summary>
    private async Task CargarAsync()
    {
        Cargando = true;
        try
        {
            // The list is cleared before the await, so it stays empty while the service runs and
            // stays empty if the call fails.
            Empresas.Clear();
            var l = await _svc.ListarEmpresasDelContratoAsync(RutCliente, Login);
            foreach (var c in l) Empresas.Add(c);
            // Mensaje is only set when nothing comes back, so a non-empty load leaves any earlier
            // message in place.
            if (Empresas.Count == 0) Mensaje = "El contrato no tiene empresas disponibles.";
        }
        finally { Cargando = false; }
    }

    [RelayCommand]
    private void MarcarTodo()
    {
        // Changes only the flag on each existing item and never adds or removes entries.
        foreach (var e in Empresas) e.Asignada = true;
    }

    [RelayCommand]
    private void DesmarcarTodo()
    {
        foreach (var e in Empresas) e.Asignada = false;
    }

    [RelayCommand]
    private async Task GuardarAsync()
    {
        Guardando = true;
        try
        {
            // Sends every item, checked or not, so the service gets the full list with each
            // Asignada value.
            var (ok, msg) = await _svc.GuardarAsignacionesAsync(Login, RutCliente, IdUsuario, IdContrato, Empresas);
            Mensaje = msg;
            _log.Info("AyuEmpresasUsuario", $"Guardar login={Login} rutCliente={RutCliente} idUsuario={IdUsuario} idContrato={IdContrato} ok={ok}");
            // The same service message goes to the status text and the dialog, and ok picks the
            // dialog type.
            if (ok) MensajesUI.Info(msg, "Empresas del usuario");
            else MensajesUI.Error(msg, "Error al guardar");
        }
        finally { Guardando = false; }
    }
}
