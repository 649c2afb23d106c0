/*
 * A modal lookup dialog over a user grid. It filters through the view model once loaded. Typing a
 * printable character in the grid opens a search box seeded with that character on the current
 * column, and Enter in that box filters again. Double-click or Enter on the grid confirms the
 * selected row through the view model and closes with DialogResult true, while the close button
 * returns false. The three properties read straight from the view model.
 */
using System.Windows;
using System.Windows.Input;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class AyuUsuariosWindow : Window
{
    private readonly AyuUsuariosViewModel _vm;

    public AyuUsuariosWindow(AyuUsuariosViewModel vm)
    {
        InitializeComponent();
        _vm = vm;
        DataContext = vm;

        Loaded += async (_, _) => await _vm.FiltrarAsync();
    }

    public string UsuarioBuscar => _vm.UsuarioBuscar;
    public int IdUsuarioEmpresa => _vm.IdUsuarioEmpresa;
    public int IdContratoUsuarioEmpresa => _vm.IdContratoUsuarioEmpresa;

    private void Grid_DoubleClick(object sender, MouseButtonEventArgs e)
    {
        Confirmar();
    }

    private void Grid_PreviewKeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key == Key.Enter)
        {
            // Handled so the grid's own Enter handling, which moves to the next row, does not also
            // run.
            e.Handled = true;
            Confirmar();
        }
    }

    private void Grid_TextInput(object sender, TextCompositionEventArgs e)
    {
        if (string.IsNullOrEmpty(e.Text)) return;
        // Only the first character counts: for example "a" (97) opens the search, while a control
        // character such as 8 returns early.
        char c = e.Text[0];

        // Solo iniciar búsqueda si el carácter es imprimible
        if (c < 32 || c > 126) return;

        // Sincronizar columna activa
        if (DgvAyuda.CurrentCell.Column != null)
        {
            // DisplayIndex is the column's on-screen position, which can differ from its place in
            // the Columns collection after reordering.
            _vm.ColumnaBusqueda = DgvAyuda.CurrentCell.Column.DisplayIndex;
        }

        PnBuscar.Visibility = Visibility.Visible;
        _vm.Busqueda = e.Text;
        TxtBuscar.Focus();
        // Caret moved to the end so later keystrokes append after the seeded character.
        TxtBuscar.CaretIndex = TxtBuscar.Text.Length;

        e.Handled = true;
    }

    private async void TxtBuscar_KeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key == Key.Enter)
        {
            await _vm.FiltrarAsync();
            PnBuscar.Visibility = Visibility.Collapsed;
            DgvAyuda.Focus();
            e.Handled = true;
        }
    }

    private void Cerrar_Click(object sender, RoutedEventArgs e)
    {
        DialogResult = false;
        Close();
    }

    private void Confirmar()
    {
        // With no row selected, Enter or double-click does nothing and the window stays open.
        if (_vm.Seleccionado == null) return;
        _vm.ConfirmarSeleccion();
        DialogResult = true;
        Close();
    }
}
