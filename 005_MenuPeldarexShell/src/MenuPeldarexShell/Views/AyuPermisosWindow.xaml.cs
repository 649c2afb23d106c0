/*
 * Code that only installs the supplied view model as the DataContext for bindings.
 */
using System.Windows;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views {
    public partial class AyuPermisosWindow : Window {
        public AyuPermisosWindow(AyuPermisosViewModel vm) {
            InitializeComponent();
            DataContext = vm;
        }
    }
}
