/*
 * A password confirmation dialog whose closing is driven by the view model. It shows a reason, or
 * a default one when none is given, and watches the Aceptado and Cancelado flags. When either flag
 * turns true, the window closes with DialogResult true or false. PasswordBox cannot be bound, so
 * its text is copied into the view model on every change.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class ChallengeWindow : Window
{
    private readonly ChallengeViewModel _vm;

    public ChallengeWindow(ChallengeViewModel vm, string motivo)
    {
        InitializeComponent();
        _vm = vm;
        _vm.Motivo = string.IsNullOrEmpty(motivo)
            ? "Confirma tu contraseña para continuar con esta operación."
            : motivo;
        DataContext = vm;

        _vm.PropertyChanged += (_, e) =>
        {
            if (e.PropertyName == nameof(ChallengeViewModel.Aceptado) && _vm.Aceptado)
            {
                DialogResult = true;
                Close();
            }
            else if (e.PropertyName == nameof(ChallengeViewModel.Cancelado) && _vm.Cancelado)
            {
                DialogResult = false;
                Close();
            }
        };

        // The user field gets focus first, once the window is loaded.
        Loaded += (_, _) => TxtUsuario.Focus();
    }

    private void PbClave_Changed(object sender, RoutedEventArgs e)
    {
        _vm.Clave = PbClave.Password;
    }

    private void Campo_PreviewKeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key != Key.Enter)
        {
            return;
        }

        // Enter acts like Tab and moves to the next field instead of submitting.
        e.Handled = true;
        (sender as UIElement)?.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
    }
}
