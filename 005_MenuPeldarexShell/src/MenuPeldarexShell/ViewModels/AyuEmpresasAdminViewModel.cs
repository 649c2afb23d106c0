using CommunityToolkit.Mvvm.ComponentModel;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using System.Collections.ObjectModel;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class AyuEmpresasAdminViewModel : ObservableObject
{
    private readonly ISesionSqlService _sql;

    public ObservableCollection<Empresa> Empresas { get; } = [];

    [ObservableProperty] private string _busqueda = "";
    [ObservableProperty] private int _columnaBusqueda = -1;
    [ObservableProperty] private Empresa? _seleccionada;
    [ObservableProperty] private bool _cargando;
    [ObservableProperty] private bool _muestraMensaje;

    public string LoginActual { get; set; } = "";
    public bool LookupEmpresaConfigurar { get; set; } = false;

    /// <summary>True si el login actual pertenece al cliente SUPER; false si pertenece a cliente estándar.</summary>
    public bool EsSuper { get; set; }

    /// <summary>En modo búsqueda SUPER: RUT del cliente previamente seleccionado (0 = ninguno aún). (CVP-01 / CVP-10)</summary>
    public long RutClienteBuscarFiltro { get; set; } = 0;

    /// <summary>En modo búsqueda SUPER: ID del contrato previamente seleccionado (0 = ninguno). (CVP-01 / CVP-10)</summary>
    public int IdContratoFiltro { get; set; } = 0;

    public long RutEmpresaConfigurar { get; private set; }

    // En modo búsqueda de empresa (CVP-04/05): resultado que la vista lee al confirmar.
    public long RutEmpresaBuscar { get; private set; }
    public string DvEmpresaBuscar { get; private set; } = "";
    public string NombreEmpresaBuscar { get; private set; } = "";

    // En modo búsqueda, el rut del cliente dueño de la empresa seleccionada — resultado junto al
    // rut de la empresa, para que la vista pre-llene ambos filtros.
    public long RutClienteBuscar { get; private set; } = 0;

    public string TextoCantidad => $"Cantidad Empresas: {Empresas.Count}";

    private List<Empresa> _todas = [];

    public AyuEmpresasAdminViewModel(ISesionSqlService sql) => _sql = sql;

    public async Task FiltrarAsync()
    {
        Cargando = true;
        try
        {
            // The list is emptied before the query. If the query throws, Empresas stays empty
            // while _todas keeps the previous result.
            Empresas.Clear();

            List<Empresa> empresas;
            // SUPER with a client already chosen lists by client and contract. Every other case
            // lists the user's companies.
            if (EsSuper && RutClienteBuscarFiltro > 0)
                // Modo búsqueda SUPER con cliente ya seleccionado (CVP-01): empresas de ese cliente y contrato.
                empresas = await _sql.ListarEmpresasPorContratoAsync(RutClienteBuscarFiltro, IdContratoFiltro, LoginActual ?? "", EsSuper, 0);
            else
                empresas = await _sql.ListarEmpresasUsuarioAsync(LoginActual, EsSuper, 0, IdContratoFiltro);

            // _todas holds the full server result. Changing Busqueda or ColumnaBusqueda only
            // re-filters this copy and never queries again.
            _todas = new List<Empresa>(empresas);
            AplicarFiltroLocal();
        }
        finally
        {
            Cargando = false;
        }
    }

    private void AplicarFiltroLocal()
    {
        Empresas.Clear();
        // An empty or blank search shows every company.
        var q = (Busqueda ?? "").Trim().ToLowerInvariant();
        foreach (var e in _todas)
        {
            if (string.IsNullOrEmpty(q) || Coincide(e, q, ColumnaBusqueda))
                Empresas.Add(e);
        }
        // TextoCantidad is computed, so its change must be raised by hand.
        OnPropertyChanged(nameof(TextoCantidad));
    }

    public void ConfirmarSeleccion()
    {
        // With nothing selected, the previous result properties are left as they were.
        if (Seleccionada is null) return;
        if (LookupEmpresaConfigurar)
        {
            // A NumeroLegal that does not parse as a whole number, such as "76.123.456", leaves 0.
            long.TryParse(Seleccionada.NumeroLegal, out var rutC);
            RutEmpresaConfigurar = rutC;
        }
        else
        {
            long.TryParse(Seleccionada.NumeroLegal, out var rut);
            RutEmpresaBuscar = rut;
            DvEmpresaBuscar = Seleccionada.Dv;
            NombreEmpresaBuscar = Seleccionada.NombreFantasia;
            RutClienteBuscar = Seleccionada.RutCliente;
        }
    }

    partial void OnBusquedaChanged(string value) => AplicarFiltroLocal();
    partial void OnColumnaBusquedaChanged(int value) => AplicarFiltroLocal();

    /// <summary>
    /// Column 0 searches the tax number, 2 the company name, and 3 the trade name. Any other value,
    /// including the default -1, searches all three.
    /// </summary>
    private static bool Coincide(Empresa e, string q, int columna) => columna switch
    {
        0 => (e.NumeroLegal ?? "").ToLowerInvariant().Contains(q),
        2 => (e.RazonSocial ?? "").ToLowerInvariant().Contains(q),
        3 => (e.NombreFantasia ?? "").ToLowerInvariant().Contains(q),
        _ => (e.RazonSocial ?? "").ToLowerInvariant().Contains(q)
          || (e.NumeroLegal ?? "").ToLowerInvariant().Contains(q)
          || (e.NombreFantasia ?? "").ToLowerInvariant().Contains(q),
    };
}
