/*
 * A company creation window that closes when its view model raises RequestClose, or through its
 * close button.
 */
using System.Windows;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class CrearEmpresaWindow : Window
{
    public CrearEmpresaWindow(CrearEmpresaViewModel vm)
    {
        InitializeComponent();
        DataContext = vm; 
        vm.RequestClose += OnRequestClose;
    }

    private void OnRequestClose() { 

        // Close is queued on the window's dispatcher, so it runs on the UI thread after the
        // raising code returns.
        Dispatcher.BeginInvoke(() => this.Close()); 
        
    }

    private void Cerrar_Click(object sender, RoutedEventArgs e)
    {
        Close();   
    }
}
