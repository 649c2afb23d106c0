/*
 * Code-behind for the NotificadorRecaudoViewModel window. It starts loading data once the window
 * is shown, turns Enter into a move to the next focusable field, routes grid selection changes to
 * SeleccionarCommand, and selects the row under the pointer on right click.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class NotificadorRecaudoWindow : Window
{
    private readonly NotificadorRecaudoViewModel _vm;

    public NotificadorRecaudoWindow(NotificadorRecaudoViewModel vm)
    {
        InitializeComponent();
        _vm = vm;
        DataContext = vm;
        // Loading waits for Loaded, so the constructor returns before CargarAsync runs or
        // finishes.
        Loaded += async (_, _) => await _vm.CargarAsync();
    }

    private void Campo_PreviewKeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key != Key.Enter) return;
        e.Handled = true;
        (sender as UIElement)?.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
    }

    private void Dgv_SelectionChanged(object sender, SelectionChangedEventArgs e)
        => _vm.SeleccionarCommand.Execute(null);

    private void Dgv_RightClick(object sender, MouseButtonEventArgs e)
    {
        // El clic derecho selecciona la fila bajo el puntero, así el menú contextual actúa sobre ella.
        var dep = e.OriginalSource as DependencyObject;
        while (dep != null && dep is not DataGridRow) dep = System.Windows.Media.VisualTreeHelper.GetParent(dep);
        if (dep is DataGridRow fila) fila.IsSelected = true;
    }

    private void Cerrar_Click(object sender, RoutedEventArgs e) => Close();
}
