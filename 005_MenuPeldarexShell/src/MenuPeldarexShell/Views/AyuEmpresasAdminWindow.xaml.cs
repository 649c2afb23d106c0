/*
 * Company lookup dialog driven by its view model. It loads the list on Loaded. Typing in the grid
 * opens a search box for the current column. Double-click or Enter confirms the selected row in
 * the view model before closing with DialogResult true. The Rut and name properties pass the view
 * model's results to the caller.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views {
    public partial class AyuEmpresasAdminWindow : Window {

        private readonly AyuEmpresasAdminViewModel _vm;

        public AyuEmpresasAdminWindow(AyuEmpresasAdminViewModel vm) {
            InitializeComponent();
            _vm = vm;
            DataContext = vm;
            Loaded += async (_, _) => await _vm.FiltrarAsync();
        }

        public long RutEmpresaConfigurar => _vm.RutEmpresaConfigurar;
        public long RutEmpresaBuscar => _vm.RutEmpresaBuscar;
        public string DvEmpresaBuscar => _vm.DvEmpresaBuscar;
        public string NombreEmpresaBuscar => _vm.NombreEmpresaBuscar;
        public long RutClienteBuscar => _vm.RutClienteBuscar;

        private void Grid_DoubleClick(object sender, MouseButtonEventArgs e) {
            Confirmar();
        }

        private void Grid_PreviewKeyDown(object sender, KeyEventArgs e) {
            if (e.Key == Key.Enter) {
                e.Handled = true;
                Confirmar();
            }
        }

        private void Grid_TextInput(object sender, TextCompositionEventArgs e) {
            if (string.IsNullOrEmpty(e.Text)) return;
            var c = e.Text[0];
            // Only printable ASCII starts a search. Control keys fall below 32, and characters
            // such as 'ñ' (241) fall above 126, so both are ignored.
            if (c < 32 || c > 126) return;

            if (DgvAyuda.CurrentCell.Column != null) {
                // The column under the current cell becomes the search column, identified by its
                // visible position.
                _vm.ColumnaBusqueda = DgvAyuda.CurrentCell.Column.DisplayIndex;
            }
            PnBuscar.Visibility = Visibility.Visible;
            // The typed character seeds the search text, and the caret goes after it so typing
            // continues.
            _vm.Busqueda = e.Text;
            TxtBuscar.Focus();
            TxtBuscar.CaretIndex = TxtBuscar.Text.Length;
            e.Handled = true;
        }

        private async void TxtBuscar_KeyDown(object sender, KeyEventArgs e) {
            if (e.Key == Key.Enter) {
                await _vm.FiltrarAsync();
                PnBuscar.Visibility = Visibility.Collapsed;
                DgvAyuda.Focus();
                e.Handled = true;
            }
        }

        private void Cerrar_Click(object sender, RoutedEventArgs e) {
            DialogResult = false;
            Close();
        }

        private void Confirmar() {
            // With no selected row there is no confirmation, and the dialog stays open.
            if (_vm.Seleccionada == null) return;
            _vm.ConfirmarSeleccion();
            DialogResult = true;
            Close();
        }
    }
}
