/*
 * Hosts the SQL connection settings form, with the injected view model as its binding source.
 */
using System.Windows.Controls;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class ConexionSqlConfigView : UserControl
{
    public ConexionSqlConfigView(ConexionSqlConfigViewModel vm)
    {
        InitializeComponent();
        DataContext = vm;
    }
}
