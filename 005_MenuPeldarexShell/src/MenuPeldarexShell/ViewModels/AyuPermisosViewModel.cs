/*
 * View model for a permissions dialog: it loads the profile lists of six modules for a company,
 * preselects the user's current profile in each, and saves the chosen codes back. InicializarAsync
 * must run first, because it sets Login and RutEmpresa, which the loading and saving calls use.
 * Loading fetches all six lists at once, then reads the user's stored permissions and matches them
 * against those lists. GuardarAsync turns the six selections into a PermisosUsuario, sends it to
 * the service, then shows a balloon and writes a log line. Cargando stays true while loading or
 * saving.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Services;
using System.Collections.ObjectModel;
using System.Threading.Tasks;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class AyuPermisosViewModel : ObservableObject
{
    private readonly IPermisosService _svc;
    private readonly IBalloonService _balloons;
    private readonly ILoggerService _log;

    // Listas para los ComboBox
    public ObservableCollection<PerfilItem> Contabilidad { get; } = new();
    public ObservableCollection<PerfilItem> Finanzas { get; } = new();
    public ObservableCollection<PerfilItem> Inventario { get; } = new();
    public ObservableCollection<PerfilItem> Ventas { get; } = new();
    public ObservableCollection<PerfilItem> Remuneraciones { get; } = new();
    public ObservableCollection<PerfilItem> Produccion { get; } = new();

    // Selecciones actuales
    [ObservableProperty] private PerfilItem? _contabilidadSel;
    [ObservableProperty] private PerfilItem? _finanzasSel;
    [ObservableProperty] private PerfilItem? _inventarioSel;
    [ObservableProperty] private PerfilItem? _ventasSel;
    [ObservableProperty] private PerfilItem? _remuneracionesSel;
    [ObservableProperty] private PerfilItem? _produccionSel;

    [ObservableProperty] private bool _cargando;
    [ObservableProperty] private string _mensaje = "";
    [ObservableProperty] private string _titulo = "Permisos";

    public string Login { get; set; } = "";
    public string RutEmpresa { get; set; } = "";

    public AyuPermisosViewModel(IPermisosService svc, IBalloonService balloons, ILoggerService log)
    {
        _svc = svc; _balloons = balloons; _log = log;
    }

    public async Task InicializarAsync(string login, string rutEmpresa)
    {
        Login = login;
        RutEmpresa = rutEmpresa;
        Titulo = "Permisos: " + login;
        await CargarTodoAsync();
    }

    /// <summary>
    /// Returns the item whose Codigo matches. If none matches, it falls back to the first item, or
    /// to null when the list is empty. For example, code 7 searched in a list with codes 3 and 5
    /// selects the item with code 3.
    /// </summary>
    private static PerfilItem? BuscarPorCodigo(ObservableCollection<PerfilItem> col, int codigo)
    {
        foreach (var it in col) if (it.Codigo == codigo) return it;
        return col.Count > 0 ? col[0] : null;
    }

    private async Task CargarTodoAsync()
    {
        // The finally block clears Cargando even when a service call throws; the exception still
        // reaches the caller.
        Cargando = true;
        try
        {
            // Cargar listas
            var t1 = _svc.ListarContabilidadAsync(RutEmpresa);
            var t2 = _svc.ListarFinanzasAsync(RutEmpresa);
            var t3 = _svc.ListarInventarioAsync(RutEmpresa);
            var t4 = _svc.ListarVentasAsync(RutEmpresa);
            var t5 = _svc.ListarRemuneracionesAsync(RutEmpresa);
            var t6 = _svc.ListarProduccionAsync(RutEmpresa);
            // The six requests run concurrently. Awaiting WhenAll means the Result reads below do
            // not block. If any request faults, the exception is raised here and no list is
            // refilled.
            await Task.WhenAll(t1, t2, t3, t4, t5, t6);

            // The lists must be filled before the selections are set, because BuscarPorCodigo
            // searches these collections.
            Contabilidad.Clear(); foreach (var x in t1.Result) Contabilidad.Add(x);
            Finanzas.Clear(); foreach (var x in t2.Result) Finanzas.Add(x);
            Inventario.Clear(); foreach (var x in t3.Result) Inventario.Add(x);
            Ventas.Clear(); foreach (var x in t4.Result) Ventas.Add(x);
            Remuneraciones.Clear(); foreach (var x in t5.Result) Remuneraciones.Add(x);
            Produccion.Clear(); foreach (var x in t6.Result) Produccion.Add(x);

            // Leer permisos actuales del usuario y preseleccionar
            var p = await _svc.LeerAsync(Login);
            ContabilidadSel = BuscarPorCodigo(Contabilidad, p.Contabilidad);
            FinanzasSel = BuscarPorCodigo(Finanzas, p.Finanzas);
            InventarioSel = BuscarPorCodigo(Inventario, p.Inventario);
            VentasSel = BuscarPorCodigo(Ventas, p.Ventas);
            RemuneracionesSel = BuscarPorCodigo(Remuneraciones, p.Remuneraciones);
            ProduccionSel = BuscarPorCodigo(Produccion, p.Produccion);
        }
        finally { Cargando = false; }
    }

    /// <summary>
    /// The toolkit generates a GuardarCommand from this method, and the view binds to that command.
    /// </summary>
    [RelayCommand]
    private async Task GuardarAsync()
    {
        Cargando = true;
        try
        {
            // A module with no selection is saved with code 0.
            var p = new PermisosUsuario
            {
                Contabilidad = ContabilidadSel?.Codigo ?? 0,
                Finanzas = FinanzasSel?.Codigo ?? 0,
                Inventario = InventarioSel?.Codigo ?? 0,
                Ventas = VentasSel?.Codigo ?? 0,
                Remuneraciones = RemuneracionesSel?.Codigo ?? 0,
                Produccion = ProduccionSel?.Codigo ?? 0
            };
            var (ok, msg) = await _svc.GuardarAsync(Login, p);
            // The service message is shown whether or not the save worked; the error balloon gets
            // a longer duration value than the success one.
            Mensaje = msg;
            if (ok) _balloons.Exito(msg, 3500);
            else    _balloons.Error(msg, 5500);
            // The log line is written only when the service call returns without throwing, and it
            // records each saved code.
            _log.Info("Permisos", $"Guardar ok={ok} con={p.Contabilidad} fin={p.Finanzas} inv={p.Inventario} ven={p.Ventas} rem={p.Remuneraciones} pro={p.Produccion}");
        }
        finally { Cargando = false; }
    }
}
