/*
 * Edits one user's default parameters for one company: branch, salesperson, warehouse, sales
 * analysis, business unit and collector. InicializarAsync stores the login and company RUT, then
 * loads six catalogs from IParametrosUsuarioService at the same time. The user's saved parameters
 * are read next and matched by code against those catalogs to preselect each combo. Saving turns
 * the six selections back into codes, sends them to the service, and reports the result through a
 * balloon and the log. The Cargando flag is shared by loading and saving.
 */
using System.Threading.Tasks;
using System.Windows;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class AyuParametrosUsuarioViewModel : ObservableObject
{
    private readonly IParametrosUsuarioService _svc;
    private readonly IBalloonService _balloons;
    private readonly ILoggerService _log;

    // Catálogos
    public System.Collections.ObjectModel.ObservableCollection<CatalogoItem> Sucursales { get; } = new();
    public System.Collections.ObjectModel.ObservableCollection<CatalogoItem> Vendedores { get; } = new();
    public System.Collections.ObjectModel.ObservableCollection<CatalogoItem> Bodegas { get; } = new();
    public System.Collections.ObjectModel.ObservableCollection<CatalogoItem> Analisis { get; } = new();
    public System.Collections.ObjectModel.ObservableCollection<CatalogoItem> Unidades { get; } = new();
    public System.Collections.ObjectModel.ObservableCollection<CatalogoItem> Cobradores { get; } = new();

    // Selección
    [ObservableProperty] private CatalogoItem? _sucursalSel;
    [ObservableProperty] private CatalogoItem? _vendedorSel;
    [ObservableProperty] private CatalogoItem? _bodegaSel;
    [ObservableProperty] private CatalogoItem? _analisisSel;
    [ObservableProperty] private CatalogoItem? _unidadSel;
    [ObservableProperty] private CatalogoItem? _cobradorSel;

    [ObservableProperty] private bool _cargando;
    [ObservableProperty] private string _mensaje = "";
    [ObservableProperty] private bool _exitoUltimo;
    [ObservableProperty] private string _titulo = "Parámetros de Usuario";

    public string Login { get; set; } = "";
    public string RutEmpresa { get; set; } = "";

    public AyuParametrosUsuarioViewModel(IParametrosUsuarioService svc, IBalloonService balloons, ILoggerService log)
    {
        _svc = svc;
        _balloons = balloons;
        _log = log;
    }

    public async Task InicializarAsync(string login, string rutEmpresa)
    {
        Login = login;
        RutEmpresa = rutEmpresa;
        Titulo = $"Parámetros de Usuario: {login}";
        await CargarTodoAsync();
    }

    /// <summary>
    /// Returns the item whose Codigo matches. If none matches, it falls back to the first item, or
    /// null when the catalog is empty. For example, saved code 7 with catalog codes [3, 5] selects
    /// 3. A save right after that would store 3, not 7.
    /// </summary>
    private static CatalogoItem? BuscarPorCodigo(System.Collections.ObjectModel.ObservableCollection<CatalogoItem> col, int codigo)
    {
        foreach (var i in col)
            if (i.Codigo == codigo) return i;
        return col.Count > 0 ? col[0] : null;
    }

    private async Task CargarTodoAsync()
    {
        Cargando = true;
        try
        {
            // All six requests are started before any await, so they run at the same time instead
            // of one after another.
            var tSuc = _svc.ListarSucursalesAsync(RutEmpresa);
            var tVen = _svc.ListarVendedoresAsync(RutEmpresa);
            var tBod = _svc.ListarBodegasAsync(RutEmpresa);
            var tAna = _svc.ListarAnalisisAsync(RutEmpresa);
            var tUni = _svc.ListarUnidadesNegocioAsync(RutEmpresa);
            var tCob = _svc.ListarCobradoresAsync(RutEmpresa);

            // If any request fails, this throws before a collection is touched, so the old catalog
            // contents stay in place.
            await Task.WhenAll(tSuc, tVen, tBod, tAna, tUni, tCob);

            Sucursales.Clear();
            // Reading Result here does not block, because WhenAll has already finished every task.
            foreach (var i in tSuc.Result) Sucursales.Add(i);
            Vendedores.Clear();
            foreach (var i in tVen.Result) Vendedores.Add(i);
            Bodegas.Clear();
            foreach (var i in tBod.Result) Bodegas.Add(i);
            Analisis.Clear();
            foreach (var i in tAna.Result) Analisis.Add(i);
            Unidades.Clear();
            foreach (var i in tUni.Result) Unidades.Add(i);
            Cobradores.Clear();
            foreach (var i in tCob.Result) Cobradores.Add(i);

            // Runs after the catalogs are filled, because BuscarPorCodigo searches them. When the
            // service returns null, a new ParametrosUsuario is used, so each combo still gets a
            // selection through the fallback.
            var v = await _svc.LeerAsync(Login, RutEmpresa) ?? new ParametrosUsuario();
            SucursalSel = BuscarPorCodigo(Sucursales, v.Sucursal);
            VendedorSel = BuscarPorCodigo(Vendedores, v.Vendedor);
            BodegaSel = BuscarPorCodigo(Bodegas, v.Bodega);
            AnalisisSel = BuscarPorCodigo(Analisis, v.AnalisisVenta);
            UnidadSel = BuscarPorCodigo(Unidades, v.UnidadNegocio);
            CobradorSel = BuscarPorCodigo(Cobradores, v.Cobrador);
        }
        finally { Cargando = false; }
    }

    [RelayCommand]
    private async Task GuardarAsync()
    {
        // Saving reuses the loading flag, so anything bound to Cargando also reacts while a save
        // is in progress.
        Cargando = true;
        try
        {
            // A combo with no selection is saved as code 0.
            var v = new ParametrosUsuario
            {
                Sucursal = SucursalSel?.Codigo ?? 0,
                Vendedor = VendedorSel?.Codigo ?? 0,
                Bodega = BodegaSel?.Codigo ?? 0,
                AnalisisVenta = AnalisisSel?.Codigo ?? 0,
                UnidadNegocio = UnidadSel?.Codigo ?? 0,
                Cobrador = CobradorSel?.Codigo ?? 0
            };

            var (ok, msg) = await _svc.GuardarAsync(Login, RutEmpresa, v);
            Mensaje = msg;
            ExitoUltimo = ok;
            // Success balloons are shown with a duration of 3500 and failures with 5500, so errors
            // stay up longer.
            if (ok) _balloons.Exito(msg, 3500);
            else _balloons.Error(msg, 5500);
            // Logs the six codes that were sent together with the service's ok flag.
            _log.Info("ParamUsr", $"Guardar suc={v.Sucursal} ven={v.Vendedor} bod={v.Bodega} ana={v.AnalisisVenta} uni={v.UnidadNegocio} cob={v.Cobrador} ok={ok}");
        }
        finally { Cargando = false; }
    }
}
