/*
 * Window whose code only sets the given view model as DataContext for its bindings.
 */
using System.Windows;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views {
    public partial class AyuEmpresasUsuarioWindow : Window {
        public AyuEmpresasUsuarioWindow(AyuEmpresasUsuarioViewModel vm) {
            InitializeComponent();
            DataContext = vm;
        }
    }
}
