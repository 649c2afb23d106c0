/*
 * A contract-then-company picker, sized 770 by 632 through ITamanoPreferido. On load it starts the
 * view model, and only later, at background priority, does it allow focus moves. Once allowed,
 * choosing a contract moves focus to the company box, and choosing a company moves it to the enter
 * button. Keystrokes in either box never reach the text. Instead they open the matching search
 * dialog seeded with the typed text, deferred to a later dispatcher cycle and guarded by one
 * shared flag.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.ViewModels;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.Views;

public partial class ContratoEmpresaSelectionView : UserControl, ITamanoPreferido
{
    private readonly ContratoEmpresaSelectionViewModel _vm;
    private readonly ILoggerService _log;
    /// <summary>
    /// Stays false while Iniciar runs, so selections it raises synchronously do not move focus.
    /// </summary>
    private bool _focoActivo;
    private bool _abriendoModal; // guarda contra reentrada: el evento TextInput se re-dispara al cerrarse el modal

    public double AnchoPreferido => 770;
    public double AltoPreferido => 632;

    public ContratoEmpresaSelectionView(ContratoEmpresaSelectionViewModel vm, ILoggerService log)
    {
        InitializeComponent();
        _vm = vm;
        _log = log;
        DataContext = vm;
        _vm.PropertyChanged += OnVmPropertyChanged;

        Loaded += (s, e) =>
        {
            _log?.Info("View", "ContratoEmpresaSelectionView.Loaded disparó.");
            _vm.Iniciar();
            // Background priority runs after pending layout and input work, so focus moves start
            // only once start-up has settled.
            Dispatcher.BeginInvoke(() => _focoActivo = true,
                System.Windows.Threading.DispatcherPriority.Background);
        };
    }

    // El foco debe llegar al control siguiente DESPUÉS de que el VM confirma la selección.
    private void OnVmPropertyChanged(object? sender, System.ComponentModel.PropertyChangedEventArgs e)
    {
        if (!_focoActivo) return;

        if (e.PropertyName == nameof(ContratoEmpresaSelectionViewModel.ContratoSeleccionado) && _vm.ContratoSeleccionado != null)
        {
            // Queued at Input priority so the focus change runs after the current property-change
            // call returns. Both logical and keyboard focus are set.
            Dispatcher.BeginInvoke(() =>
            {
                TxtEmpresa.Focus();
                System.Windows.Input.Keyboard.Focus(TxtEmpresa);
            }, System.Windows.Threading.DispatcherPriority.Input);
        }
        else if (e.PropertyName == nameof(ContratoEmpresaSelectionViewModel.EmpresaSeleccionada) && _vm.EmpresaSeleccionada != null)
        {
            Dispatcher.BeginInvoke(() =>
            {
                BtnIngresar.Focus();
                System.Windows.Input.Keyboard.Focus(BtnIngresar);
            }, System.Windows.Threading.DispatcherPriority.Input);
        }
    }

    // Abrir el modal se difiere al siguiente ciclo de Dispatcher: el evento TextInput
    // sigue despachándose y abrir un diálogo ahí provoca reentrancia. La guarda
    // _abriendoModal además impide re-disparos hasta que el ciclo termine.
    private void TxtContrato_PreviewTextInput(object sender, TextCompositionEventArgs e)
    {
        // Handled first so the character never lands in the box, even when it is dropped because a
        // dialog is already opening, as with a quick second keystroke.
        e.Handled = true;
        if (_abriendoModal || string.IsNullOrEmpty(e.Text)) return;

        _abriendoModal = true;
        // Copied into a local because the dialog opens after this handler has returned.
        var texto = e.Text;
        Dispatcher.BeginInvoke(() =>
        {
            // The finally block clears the guard even if opening the dialog throws.
            try { _vm.AbrirBusquedaContratosCon(texto); }
            finally { _abriendoModal = false; }
        }, System.Windows.Threading.DispatcherPriority.Background);
    }

    private void TxtEmpresa_PreviewTextInput(object sender, TextCompositionEventArgs e)
    {
        e.Handled = true;
        if (_abriendoModal || string.IsNullOrEmpty(e.Text)) return;

        _abriendoModal = true;
        var texto = e.Text;
        // The async lambda is wrapped as an Action, and the finally runs only after the awaited
        // search finishes, so the guard covers the whole dialog.
        Dispatcher.BeginInvoke(new System.Action(async () =>
        {
            try { await _vm.AbrirBusquedaEmpresasConAsync(texto); }
            finally { _abriendoModal = false; }
        }), System.Windows.Threading.DispatcherPriority.Background);
    }
}
