using MenuPeldarexShell.ViewModels;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Views;

/// <summary>
/// Code-behind del picker de avatares predefinidos.
/// El click sobre un tile lee el AvatarPredefinido del Tag y retorna OK
/// al caller vía DialogResult.
/// </summary>
public partial class AyuAvatarWindow : Window
{
    private readonly AyuAvatarViewModel _vm;

    public AyuAvatarWindow(AyuAvatarViewModel vm)
    {
        InitializeComponent();
        _vm = vm;
        DataContext = vm;
    }

    public AvatarPredefinido? Seleccionado => _vm.Seleccionado;

    private void Avatar_MouseUp(object sender, MouseButtonEventArgs e)
    {
        // Only elements whose Tag is an AvatarPredefinido count, so other clicks leave the dialog
        // open.
        if (sender is FrameworkElement fe && fe.Tag is AvatarPredefinido av)
        {
            // The selection is stored before DialogResult so the caller can read Seleccionado
            // after ShowDialog returns.
            _vm.Seleccionar(av);
            DialogResult = true;
            Close();
        }
    }

    private void Cancelar_Click(object sender, RoutedEventArgs e)
    {
        DialogResult = false;
        Close();
    }
}
