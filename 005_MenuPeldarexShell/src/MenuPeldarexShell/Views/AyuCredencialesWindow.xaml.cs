/*
 * Credentials prompt where the view model decides the outcome. The window watches Aceptado and
 * Cancelado and closes with DialogResult true or false when either turns true. The caller reads
 * Usuario and Clave afterwards.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views {
    public partial class AyuCredencialesWindow : Window {

        private readonly AyuCredencialesViewModel _vm;

        public AyuCredencialesWindow(AyuCredencialesViewModel vm) {
            InitializeComponent();
            _vm = vm;
            DataContext = vm;
            _vm.PropertyChanged += (_, e) => {
                if (e.PropertyName == nameof(AyuCredencialesViewModel.Aceptado) && _vm.Aceptado) {
                    DialogResult = true;
                    Close();
                }
                else if (e.PropertyName == nameof(AyuCredencialesViewModel.Cancelado) && _vm.Cancelado) {
                    DialogResult = false;
                    Close();
                }
            };
            Loaded += (_, _) => TxtUsuario.Focus();
        }

        public string Usuario => _vm.Usuario;
        public string Clave => _vm.Clave;

        private void PbClave_Changed(object sender, RoutedEventArgs e) {
            // PasswordBox.Password cannot be bound, so each change is copied into the view model
            // by hand.
            _vm.Clave = ((PasswordBox)sender).Password;
        }

        private void Campo_PreviewKeyDown(object sender, KeyEventArgs e) {
            // Enter is consumed and moves focus to the next field, as Tab would.
            if (e.Key == Key.Enter) {
                e.Handled = true;
                (sender as UIElement)?.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
            }
        }
    }
}
