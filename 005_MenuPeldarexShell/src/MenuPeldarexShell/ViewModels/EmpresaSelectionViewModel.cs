/*
 * A view model lets the user pick one company from the session's company list, narrow that list
 * with a text filter, and confirm the choice before moving on to the modules view. The constructor
 * fills the filtered list from the session and tries an automatic pick. IniciarAsync then reloads
 * the companies once for the resolved contract and keeps the previous pick if that company is
 * still listed. Confirming first obtains and stores the contract's SQL connection. Outside demo
 * mode it then revalidates the contract and company, and only on success writes the choice into
 * the session and configuration and recomputes roles.
 */
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Threading;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;
using Peldarex.Api1.Autoservicio;
using Peldarex.Api1.Autoservicio.Entidades;

namespace MenuPeldarexShell.ViewModels;

/// <summary>Selección de empresa dentro del contrato.</summary>
public sealed partial class EmpresaSelectionViewModel : ObservableObject
{
    private readonly SesionUsuario _sesion;
    private readonly INavigationService _nav;
    private readonly IConfigService _config;
    private readonly IValidacionContratoService _validacion;
    private readonly ISesionSqlService _sql;
    private readonly IEmpresasSesionService _empresasSesion;
    private bool _iniciado;
    /// <summary>
    /// Holds the contract id whose SQL connection AsegurarConexionSqlAsync last stored, so
    /// confirming again for the same contract skips the remote call.
    /// </summary>
    private int _idContratoConConexionSqlCargada; // cache por contrato

    [ObservableProperty] private string _filtro = string.Empty;
    /// <summary>
    /// NotifyCanExecuteChangedFor makes ContinuarCommand re-query PuedeContinuar whenever this
    /// field or the two below change, so loading or validating disables the button.
    /// </summary>
    [ObservableProperty] [NotifyCanExecuteChangedFor(nameof(ContinuarCommand))] private Empresa? _empresaSeleccionada;
    [ObservableProperty] [NotifyCanExecuteChangedFor(nameof(ContinuarCommand))] private bool _validando;
    [ObservableProperty] [NotifyCanExecuteChangedFor(nameof(ContinuarCommand))] private bool _cargando;

    public ObservableCollection<Empresa> EmpresasFiltradas { get; } = new();
    /// <summary>
    /// Both derived properties read the filtered collection, which does not raise their
    /// notifications itself; AplicarFiltro raises them by hand.
    /// </summary>
    public bool SinResultados => EmpresasFiltradas.Count == 0;
    public string TextoCantidad => $"Cantidad Empresas: {EmpresasFiltradas.Count}";

    public EmpresaSelectionViewModel(
        SesionUsuario sesión,
        INavigationService nav,
        IConfigService config,
        IValidacionContratoService validacion,
        ISesionSqlService sql,
        IEmpresasSesionService empresasSesion)
    {
        _sesion = sesión;
        _nav = nav;
        _config = config;
        _validacion = validacion;
        _sql = sql;
        _empresasSesion = empresasSesion;
        // The filter must run first, because AutoSeleccionar looks only at EmpresasFiltradas.
        AplicarFiltro();
        AutoSeleccionar();

        // Red de seguridad: NUNCA mostrar la vista vacía con un botón sin funcionar.
        // Si después de todo no hay empresas, informar y volver al login.
        if (!DemoMode.Habilitado && _sesion.Empresas.Count == 0)
        {
            // The alert is queued on the dispatcher rather than shown directly, so the message and
            // the navigation to login run after the constructor has returned.
            EncolarAvisoSinEmpresas();
        }
    }

    /// <summary>
    /// Recarga la lista de empresas con UN llamado al proxy usando el contrato resuelto.
    /// Se ejecuta una sola vez; conserva la empresa ya seleccionada si sigue en la lista.
    /// </summary>
    public async Task IniciarAsync()
    {
        // The flag is set before the first await, so a second call made during loading returns at
        // once; it stays set even if the reload fails, so there is no retry.
        if (_iniciado || DemoMode.Habilitado) return;
        _iniciado = true;

        Cargando = true;
        try
        {
            // When the reload reports failure, the current list and selection are left as they
            // were.
            if (!await _empresasSesion.RecargarAsync(ResolverIdContrato())) return;

            var seleccionPrevia = EmpresaSeleccionada;
            AplicarFiltro();
            // The match is made by IdEmpresa rather than by reference, so the pick survives when
            // the reloaded list holds a new object for the same company; if the company is gone,
            // AutoSeleccionar gets a chance.
            EmpresaSeleccionada = seleccionPrevia == null ? null : EmpresasFiltradas.FirstOrDefault(e => e.IdEmpresa == seleccionPrevia.IdEmpresa);
            if (EmpresaSeleccionada == null) AutoSeleccionar();
        }
        finally
        {
            Cargando = false;
        }
    }

    /// <summary>
    /// El contrato del que se piden las empresas. El login llega con el contrato ya confirmado;
    /// el resto son respaldos para no quedarse sin arrancar nunca.
    /// </summary>
    private int ResolverIdContrato()
    {
        // Fallback chain: the selected contract, then the first company with a positive
        // IdContrato, then the first contract, then the remembered one. For example, no selected
        // contract and a first company with IdContrato 12 gives 12.
        var id = _sesion.ContratoSeleccionado?.IdContrato ?? 0;
        if (id <= 0) id = _sesion.Empresas.FirstOrDefault(e => e.IdContrato > 0)?.IdContrato ?? 0;
        if (id <= 0) id = _sesion.Contratos.FirstOrDefault()?.IdContrato ?? 0;
        if (id <= 0) id = _config.LeerSeleccionRecordada().IdContrato;
        return id;
    }

    private void EncolarAvisoSinEmpresas()
    {
        // Without a current WPF application there is no dispatcher, so neither the alert nor the
        // navigation happens.
        var dispatcher = System.Windows.Application.Current?.Dispatcher;
        if (dispatcher == null) return;
        dispatcher.BeginInvoke(new Action(() =>
        {
            MensajesUI.Alerta(
                "No se cargaron empresas asociadas a tu usuario.\n\n" +
                "Verifica tu conexión a internet y vuelve a iniciar sesión. " +
                "Si el problema persiste, contacta al administrador.",
                "Sin empresas disponibles");
            _nav.NavigateTo<LoginView>();
        }), DispatcherPriority.Background);
    }

    private void AutoSeleccionar()
    {
        // A single listed company is picked even if a different one was remembered.
        if (EmpresasFiltradas.Count == 1)
        {
            EmpresaSeleccionada = EmpresasFiltradas[0];
            return;
        }

        var recordada = _config.LeerSeleccionRecordada();
        if (!recordada.TieneSeleccion) return;

        // The remembered RUT is compared as a number against NumeroLegal parsed as long, so
        // "76123456" matches 76123456, and a non-numeric legal number never matches.
        var match = EmpresasFiltradas.FirstOrDefault(e => long.TryParse(e.NumeroLegal, out var rut) && rut == recordada.RutEmpresa);
        if (match != null) EmpresaSeleccionada = match;
    }

    partial void OnFiltroChanged(string value) => AplicarFiltro();

    private void AplicarFiltro()
    {
        EmpresasFiltradas.Clear();
        var q = (Filtro ?? "").Trim();
        var fuente = _sesion.Empresas.AsEnumerable();
        if (!string.IsNullOrEmpty(q))
        {
            // This is a case-insensitive substring match on either field; the filter "761" keeps a
            // company whose NumeroLegal is "76123456".
            fuente = fuente.Where(e =>
                e.RazonSocial.Contains(q, StringComparison.OrdinalIgnoreCase) ||
                e.NumeroLegal.Contains(q, StringComparison.OrdinalIgnoreCase));
        }
        foreach (var e in fuente) EmpresasFiltradas.Add(e);
        OnPropertyChanged(nameof(SinResultados));
        OnPropertyChanged(nameof(TextoCantidad));
    }

    private bool PuedeContinuar() => EmpresaSeleccionada != null && !Validando && !Cargando;

    [RelayCommand(CanExecute = nameof(PuedeContinuar))]
    private async Task ContinuarAsync()
    {
        if (EmpresaSeleccionada == null) return;

        // In demo mode a failed connection lookup is ignored and the flow continues.
        if (!await AsegurarConexionSqlAsync(EmpresaSeleccionada.IdContrato, EmpresaSeleccionada.RutCliente.ToString())
            && !DemoMode.Habilitado)
        {
            MensajesUI.Alerta("No se pudo obtener la conexión SQL del contrato. Verifica tu conexión a internet y reintenta.", "Asistente");
            return;
        }

        if (!DemoMode.Habilitado)
        {
            // Re-evaluar contrato + empresa antes de confirmar.
            Validando = true;
            try
            {
                // The user id is 0 when there is no token or JwtHelper yields null.
                var idUsuario = string.IsNullOrEmpty(_sesion.Token) ? 0 : (JwtHelper.ObtenerIdUsuario(_sesion.Token) ?? 0);
                var resultado = await _validacion.ValidarAsync(
                    idUsuario,
                    EmpresaSeleccionada.IdContrato,
                    EmpresaSeleccionada.IdEmpresa,
                    EmpresaSeleccionada.NumeroLegal);
                if (!resultado.Ok)
                {
                    // When an update is in progress, it returns without an alert and without
                    // clearing the remembered selection.
                    if (resultado.ActualizacionEnCurso) return;
                    MensajesUI.Alerta(resultado.MensajeCanonico ?? "No se puede ingresar.", "Asistente");
                    _config.GuardarSeleccionRecordada(0, 0, ""); // blanquear selección recordada al fallar
                    return;
                }
            }
            finally
            {
                Validando = false;
            }
        }

        _sesion.EmpresaSeleccionada = EmpresaSeleccionada;
        // Contrato pasa a ser "sí elegido": setear IdContrato + RutCliente de la empresa elegida.
        var rutCliente = _config.LeerConexionSql()?.RutCliente;
        _sesion.ContratoSeleccionado = new Contrato
        {
            IdContrato = EmpresaSeleccionada.IdContrato,
            RutCliente = !string.IsNullOrWhiteSpace(rutCliente) ? rutCliente : EmpresaSeleccionada.RutCliente.ToString(),
            RazonSocial = EmpresaSeleccionada.RazonSocial,
        };
        // Persistir selección recordada.
        var razonVisible = string.IsNullOrWhiteSpace(EmpresaSeleccionada.NombreFantasia)
            ? EmpresaSeleccionada.RazonSocial : EmpresaSeleccionada.NombreFantasia;
        _config.GuardarSeleccionRecordada(EmpresaSeleccionada.IdContrato, EmpresaSeleccionada.IdEmpresa, razonVisible);
        if (!DemoMode.Habilitado)
            await RecomputarRolesAsync(EmpresaSeleccionada.IdContrato);
        _nav.NavigateTo<ModulosView>();
    }

    /// <summary>
    /// Recalcula los roles (administrador / super) del usuario para el contrato elegido.
    /// </summary>
    internal async Task RecomputarRolesAsync(int idContrato)
    {
        // A null Login is sent as an empty string.
        var (esAdmin, esSuper) = await _sql.ResolverRolesAsync(_sesion.Login ?? "", idContrato);
        _sesion.AplicarRolesContrato(esAdmin, esSuper);
    }

    [RelayCommand]
    private void Volver() => _nav.NavigateTo<LoginView>();

    private async Task<bool> AsegurarConexionSqlAsync(int idContrato, string rutCliente)
    {
        if (_idContratoConConexionSqlCargada == idContrato) return true; // ya cargada, no llamar de vuelta
        if (idContrato <= 0) return false;
        try
        {
            var token = _sesion.Token ?? "";
            if (string.IsNullOrEmpty(token)) return false;
            // ObtenerInstancia is a synchronous call, so Task.Run keeps it off the UI thread; its
            // out value is discarded.
            var instancia = await Task.Run(() => PeldarexInstancias.ObtenerInstancia(token, out _, idContrato));
            if (instancia == null || string.IsNullOrEmpty(instancia.DataSource)) return false;
            // A null password is stored as an empty string.
            _config.GuardarConexionSql(instancia.DataSource, instancia.User, instancia.Password ?? "", rutCliente ?? "");
            // The cache is updated only after the connection has been stored.
            _idContratoConConexionSqlCargada = idContrato;
            return true;
        }
        catch
        {
            // Any exception becomes false, and ContinuarAsync then shows its connection alert
            // unless demo mode is on.
            return false;
        }
    }
}
