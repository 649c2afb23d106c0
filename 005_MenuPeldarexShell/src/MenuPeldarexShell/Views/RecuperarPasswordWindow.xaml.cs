/*
 * Password recovery dialog that copies both PasswordBox values into RecuperarPasswordViewModel on
 * every change. It closes with DialogResult true only after the view model reports Completado.
 */
using System.Windows;
using System.Windows.Controls;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class RecuperarPasswordWindow : Window
{
    private readonly RecuperarPasswordViewModel _vm;

    public RecuperarPasswordWindow(RecuperarPasswordViewModel vm)
    {
        InitializeComponent();
        _vm = vm;
        DataContext = vm;
    }

    private void PbNueva_Changed(object sender, RoutedEventArgs e)
        => _vm.NuevaPassword = ((PasswordBox)sender).Password;

    private void PbRepetir_Changed(object sender, RoutedEventArgs e)
        => _vm.RepitaPassword = ((PasswordBox)sender).Password;

    private void Guardar_Click(object sender, RoutedEventArgs e)
    {
        // While Completado is false the click does nothing and the dialog stays open.
        if (!_vm.Completado) return;
        DialogResult = true;
        Close();
    }

    private void Cancelar_Click(object sender, RoutedEventArgs e)
    {
        DialogResult = false;
        Close();
    }
}
