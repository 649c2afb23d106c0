/*
 * Window whose code only hands the given view model to its bindings as DataContext.
 */
using System.Windows;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views {
    public partial class AyuParametrosUsuarioWindow : Window {
        public AyuParametrosUsuarioWindow(AyuParametrosUsuarioViewModel vm) {
            InitializeComponent();
            DataContext = vm;
        }
    }
}
