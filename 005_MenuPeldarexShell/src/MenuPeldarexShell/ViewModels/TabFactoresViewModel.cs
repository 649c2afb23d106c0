/*
 * Loads and saves configuration rows for a chosen type, month and year. Changing any of the three
 * selectors, or constructing the view model, starts a reload. The reload asks IFactoresService for
 * rows and copies them into the bound Factores collection, using a version counter so a slower
 * earlier load cannot overwrite a newer one. GuardarAsync sends each row in the collection to
 * IPersistenciaService one at a time, then reports the count of successes and failures in Mensaje
 * and a balloon.
 */
using System;
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class TabFactoresViewModel : ObservableObject
{
    private readonly IFactoresService _factores;
    private readonly IPersistenciaService _persistencia;
    private readonly IBalloonService _balloons;
    private readonly ILoggerService _log;

    public ObservableCollection<FactorItem> Factores { get; } = new();

    public string[] ConfigurarOpciones { get; } = { "FACTORES", "TRAMOS", "FAMILIAR", "AFP", "ISAPRES" };
    public string[] Meses { get; } = { "ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE" };

    /// <summary>
    /// These flags are raised again whenever Configurar changes, through the
    /// NotifyPropertyChangedFor attribute below.
    /// </summary>
    public bool EsFactores => Configurar == "FACTORES";
    public bool EsTramos => Configurar == "TRAMOS";
    public bool EsFamiliar => Configurar == "FAMILIAR";
    public bool EsAfp => Configurar == "AFP";
    public bool EsIsapres => Configurar == "ISAPRES";

    [ObservableProperty]
    [NotifyPropertyChangedFor(nameof(EsFactores), nameof(EsTramos), nameof(EsFamiliar), nameof(EsAfp), nameof(EsIsapres))]
    private string _configurar = "FACTORES";

    [ObservableProperty] private string _mes = "MAYO";
    [ObservableProperty] private int _periodo = DateTime.Now.Year;
    [ObservableProperty] private bool _trabajando;
    [ObservableProperty] private string _mensaje = "";
    /// <summary>
    /// Counts reload starts; each CargarAsync call takes the next number and compares it after its
    /// await.
    /// </summary>
    private int _versionCarga;

    public TabFactoresViewModel(
        IFactoresService factores,
        IPersistenciaService persistencia,
        IBalloonService balloons,
        ILoggerService log)
    {
        _factores = factores;
        _persistencia = persistencia;
        _balloons = balloons;
        _log = log;
        // Field initializers do not run the change hooks, so the first load has to be started here
        // without awaiting.
        _ = CargarAsync();
    }

    /// <summary>
    /// Each selector change starts a new reload without awaiting it, so several loads can be
    /// running at once.
    /// </summary>
    partial void OnConfigurarChanged(string value) => _ = CargarAsync();
    partial void OnMesChanged(string value) => _ = CargarAsync();
    partial void OnPeriodoChanged(int value) => _ = CargarAsync();

    [RelayCommand]
    private async Task CargarAsync()
    {
        Trabajando = true;
        try
        {
            Factores.Clear();
            // If reload A takes 1 and reload B then takes 2, A finds the counter at 2 when its
            // await finishes and returns without adding rows.
            var version = ++_versionCarga;
            var rows = await _factores.ListarAsync(Mes, Periodo, Configurar);
            // Only the most recently started reload adds its rows.
            if (version != _versionCarga) return;
            foreach (var r in rows)
            {
                Factores.Add(new FactorItem
                {
                    Codigo = r.Codigo,
                    Descripcion = r.Descripcion,
                    Valor = r.Valor,
                    Desde = r.Desde,
                    Hasta = r.Hasta,
                    Factor = r.Factor,
                    Rebaja = r.Rebaja,
                    CodPrevired = r.CodPrevired,
                    Rut = r.Rut,
                    Dv = r.Dv
                });
            }

            // For example, three rows with TRAMOS selected gives "Cargados 3 tramos."; no rows
            // names the type, month and year that were empty.
            Mensaje = Factores.Count == 0
                ? $"Sin datos para {Configurar} {Mes} {Periodo}."
                : $"Cargados {Factores.Count} {Configurar.ToLowerInvariant()}.";
        }
        finally { Trabajando = false; }
    }

    [RelayCommand]
    private async Task GuardarAsync()
    {
        Trabajando = true;
        try
        {
            int ok = 0;
            int fail = 0;
            string lastError = "";
            // Rows are saved one after another, and a failed row does not stop the loop.
            foreach (var item in Factores)
            {
                // Codigo, Descripcion and Valor are sent, with Hasta, Factor and Rebaja for brackets and
                // Rut and Dv for AFP and ISAPRES, together with the selected month, year and type.
                var (success, error) = await _persistencia.GuardarFactorAsync(item.Codigo, item.Descripcion, item.Valor, Mes, Periodo, Configurar,
                                                                              item.Hasta, item.Factor, item.Rebaja, item.Rut, item.Dv);
                if (success) ok++;
                else
                {
                    fail++;
                    // Only the error text of the latest failure is kept for the message.
                    lastError = error;
                }
            }

            Mensaje = fail == 0
                ? $"Guardados {ok} factores de {Mes} {Periodo}."
                : $"Guardados {ok}, fallaron {fail}. Último: {lastError}";
            
            // The success log entry is written only when no row failed; a partial failure shows an
            // alert with a longer duration instead.
            if (fail == 0) { _balloons.Exito(Mensaje, 3500); _log.Info("TabFactores", $"Guardado {Mes} {Periodo} ok={ok}"); }
            else _balloons.Alerta(Mensaje, 4500);
        }
        finally { Trabajando = false; }
    }
}

public sealed partial class FactorItem : ObservableObject
{
    /// <summary>
    /// Editable row bound to the view; GuardarAsync reads these values back, but Desde and
    /// CodPrevired are loaded and never sent.
    /// </summary>
    [ObservableProperty] private int _codigo;
    [ObservableProperty] private string _descripcion = "";
    [ObservableProperty] private decimal _valor;
    [ObservableProperty] private decimal _desde;
    [ObservableProperty] private decimal _hasta;
    [ObservableProperty] private decimal _factor;
    [ObservableProperty] private decimal _rebaja;
    [ObservableProperty] private int _codPrevired;
    [ObservableProperty] private string _rut = "";
    [ObservableProperty] private string _dv = "";
}
