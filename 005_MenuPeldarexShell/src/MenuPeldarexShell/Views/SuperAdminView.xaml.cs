/*
 * SuperAdminView only loads its markup and sets the injected view model as its DataContext.
 */
using System.Windows.Controls;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class SuperAdminView : UserControl
{
    public SuperAdminView(SuperAdminViewModel vm)
    {
        InitializeComponent();
        DataContext = vm;
    }
}
