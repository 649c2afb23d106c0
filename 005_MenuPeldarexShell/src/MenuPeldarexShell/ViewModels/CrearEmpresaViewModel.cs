/*
 * Drives a WPF dialog that provisions a company database. It validates the entered RUT and source
 * database and, after confirmation, drops an existing database. It then asks the service to create
 * the database and copy the schema from BdOrigen, initializes it, and stores the optional branch
 * and contact. Progress reports from the service update the bound stage, counters and message. A
 * CancellationTokenSource exists only while a run is in progress, so Cancelar does nothing outside
 * one. At the end, success shows a dialog and raises RequestClose, while failure offers a retry
 * that re-runs the whole command.
 */
using System;
using System.Collections.ObjectModel;
using System.Threading;
using System.Threading.Tasks;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class CrearEmpresaViewModel : ObservableObject
{
    private readonly ICrearEmpresaService _svc;
    private readonly IBalloonService _balloons;
    private readonly ILoggerService _log;
    /// <summary>
    /// Created at the start of each run and disposed and set to null in finally, so null means no
    /// run is active.
    /// </summary>
    private CancellationTokenSource? _cts;

    [ObservableProperty] private long _rutEmpresa;
    [ObservableProperty] private string _rutConDv = "";
    [ObservableProperty] private string _bdOrigen = "PELDAREX_76377910";
    [ObservableProperty] private string _sucursal = "";
    [ObservableProperty] private string _contacto = "";

    public ObservableCollection<BdOrigenItem> BdsOrigen { get; } = new();
    [ObservableProperty] private string _etapaActual = "";
    [ObservableProperty] private int _progresoActual;
    /// <summary>
    /// Reset to 1 on each run and changed only by reports whose Total is positive.
    /// </summary>
    [ObservableProperty] private int _progresoTotal = 1;
    [ObservableProperty] private bool _trabajando;
    /// <summary>
    /// Changing Completado also notifies PuedeIniciar, so Start becomes unavailable once a company
    /// has been created.
    /// </summary>
    [ObservableProperty] [NotifyPropertyChangedFor(nameof(PuedeIniciar))] private bool _completado;
    [ObservableProperty] private string _mensaje = "";
    [ObservableProperty] private bool _progresoIndeterminado = true;

    public bool PuedeIniciar => !Completado;

    public event Action? RequestClose;

    public CrearEmpresaViewModel(ICrearEmpresaService svc, IBalloonService balloons, ILoggerService log)
    {
        _svc = svc;
        _balloons = balloons;
        _log = log;
        // Fire-and-forget: the constructor does not wait for the list, and CargarBdsOrigenAsync
        // catches and logs its own exceptions.
        _ = CargarBdsOrigenAsync();
    }

    /// <summary>
    /// Llena el combo BdOrigen. Si falla o viene vacío, queda el valor por defecto que
    /// ya inicializa <see cref="BdOrigen"/> ('PELDAREX_76377910'). Si trae al menos una BD,
    /// mantiene el valor actual cuando existe en la lista; en caso contrario selecciona
    /// la primera para que el botón Iniciar quede válido.
    /// </summary>
    private async Task CargarBdsOrigenAsync()
    {
        try
        {
            var lista = await _svc.ListarBdsOrigenAsync();
            // The collection is bound to the UI, so it is rebuilt on the dispatcher thread; with
            // no current Application the list is left unfilled.
            System.Windows.Application.Current?.Dispatcher.Invoke(() =>
            {
                BdsOrigen.Clear();
                foreach (var item in lista) BdsOrigen.Add(item);

                bool existe = false;
                foreach (var it in BdsOrigen)
                {
                    // The match ignores case, so a current value differing only in letter case
                    // counts as present and is kept as typed.
                    if (string.Equals(it.Bd, BdOrigen, StringComparison.OrdinalIgnoreCase))
                    {
                        existe = true;
                        break;
                    }
                }
                if (!existe && BdsOrigen.Count > 0)
                    BdOrigen = BdsOrigen[0].Bd;
            });
        }
        catch (Exception ex)
        {
            _log.Warn("CrearEmpresa", "No se pudo cargar el combo de BDs origen: " + ex.Message);
        }
    }

    [RelayCommand]
    private async Task IniciarAsync()
    {
        if (RutEmpresa <= 0) { _balloons.Alerta("Ingresa el RUT de la empresa.", 4500); return; }
        // The check-digit form is optional: an empty RutConDv skips validation, and only a
        // non-empty invalid one blocks the run.
        if (!string.IsNullOrWhiteSpace(RutConDv) && !RutChileno.EsValido(RutConDv))
        { _balloons.Alerta("El RUT ingresado no es válido. Verifica el dígito verificador.", 4500); return; }
        if (string.IsNullOrWhiteSpace(BdOrigen)) { _balloons.Alerta("Indica la BD origen para copiar el esquema.", 4500); return; }

        // Only the concrete service exposes TieneConexionSql; other ICrearEmpresaService
        // implementations skip this check.
        if (_svc is CrearEmpresaService concreto && !concreto.TieneConexionSql())
        {
            MensajesUI.Info(
                "Para crear una empresa con BD necesitas tener configurada la conexión SQL del cliente en config.ini. " +
                "Ve a Configuración → Conexión SQL primero.",
                "Configuración requerida");
            return;
        }

        // An existing database is dropped only after the user answers Yes; any other answer stops
        // with a cancel message. This happens before Trabajando is set.
        if (await _svc.BdExisteAsync(RutEmpresa))
        {
            if (MensajesUI.Confirmar("Base de Datos de Empresa ya Existe, ¿Eliminar?", "Alerta") != System.Windows.MessageBoxResult.Yes)
            { Mensaje = "Operación cancelada."; return; }
            await _svc.EliminarBdAsync(RutEmpresa);
        }

        Trabajando = true;
        Completado = false;
        Mensaje = "";
        ProgresoActual = 0;
        ProgresoTotal = 1;
        ProgresoIndeterminado = true;
        _cts = new CancellationTokenSource();
        // Progress<T> posts callbacks to the context current when it is created. A report with
        // Total 10 and Actual 3 shows 3 of 10 and switches to determinate; Actual 0 keeps the bar
        // indeterminate. A zero Total or empty Mensaje leaves the previous value.
        var progress = new Progress<EtapaCreacion>(p =>
        {
            EtapaActual = p.Etapa;
            if (p.Total > 0) ProgresoTotal = p.Total;
            if (p.Actual > 0)
            {
                ProgresoActual = p.Actual;
                ProgresoIndeterminado = false;
            }
            if (!string.IsNullOrEmpty(p.Mensaje)) Mensaje = p.Mensaje;
        });

        // Stays null only on full success; every failure path, cancellation included, sets it, and
        // that choice decides which dialog follows.
        string? errorDetalle = null;

        try
        {
            var (ok, detalle) = await _svc.CrearYCopiarEsquemaAsync(BdOrigen, RutEmpresa, progress, _cts.Token);
            if (!ok)
            {
                errorDetalle = detalle;
                Mensaje = detalle;
                // sigue al filial finally para limpiar estado
            }
            else
            {
                EtapaActual = "IMPORTANDO DATOS";
                ProgresoIndeterminado = true;

                // Runs only after the schema copy succeeded and receives no cancellation token, so
                // Cancelar cannot interrupt it.
                var (okInit, detalleInit) = await _svc.InicializarSistemaAsync(BdOrigen, RutEmpresa);
                if (!okInit)
                {
                    errorDetalle = detalleInit;
                    Mensaje = detalleInit;
                }
                else
                {
                    // The info update is skipped when both Sucursal and Contacto are empty.
                    if (!string.IsNullOrEmpty(Sucursal) || !string.IsNullOrEmpty(Contacto))
                    {
                        EtapaActual = "REGISTRANDO INFORMACIÓN";
                        await _svc.ActualizarInfoBdAsync(RutEmpresa, Sucursal, Contacto);
                    }

                    EtapaActual = "FINALIZADO";
                    // Forces the bar to full even if the last report stopped short of Total.
                    ProgresoActual = ProgresoTotal;
                    ProgresoIndeterminado = false;
                    Completado = true;
                    Mensaje = $"Empresa PELDAREX_{RutEmpresa} creada correctamente.";
                    _log.Info("CrearEmpresa", $"PELDAREX_{RutEmpresa} OK");
                }
            }
        }
        catch (OperationCanceledException)
        {
            Mensaje = "Operación cancelada.";
            errorDetalle = Mensaje;
        }
        catch (Exception ex)
        {
            _log.Error("CrearEmpresa.Iniciar", $"rut={RutEmpresa}", ex);
            errorDetalle = "Error: " + ex.Message;
            Mensaje = errorDetalle;
        }
        finally
        {
            // Runs on every path, so the UI leaves the busy state and a later Cancelar finds no
            // token.
            Trabajando = false;
            _cts?.Dispose();
            _cts = null;
        }

        // Popups FUERA del try/catch: cualquier excepción en del código de UI
        // (RequestClose handler, diálogos) se propaga al global handler normalmente
        // en lugar de caer aquí y disparar un diálogo de error falso.
        if (errorDetalle == null)
        {
            MensajesUI.Info($"La empresa PELDAREX_{RutEmpresa} se creó correctamente.", "Empresa creada");
            RequestClose?.Invoke();
        }
        else
        {
            var r = MensajesUI.Confirmar(
                "No se pudo completar la creación de la empresa:\n\n" + errorDetalle + "\n\n¿Deseas reintentar el aprovisionamiento?",
                "Error al crear empresa");
            // Yes re-runs the whole command recursively with the same inputs, including validation
            // and the existing-database check.
            if (r == System.Windows.MessageBoxResult.Yes)
                await IniciarAsync();
        }
    }

    /// <summary>
    /// Only signals the token; the running service call decides when to stop, and the resulting
    /// OperationCanceledException is reported as a cancellation.
    /// </summary>
    [RelayCommand]
    private void Cancelar() => _cts?.Cancel();
}
