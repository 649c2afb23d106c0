/*
 * A company selection screen, sized 770 by 632 through ITamanoPreferido, that starts its view
 * model asynchronously each time Loaded fires.
 */
using System.Windows;
using System.Windows.Controls;
using MenuPeldarexShell.ViewModels;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.Views;

public partial class EmpresaSelectionView : UserControl, ITamanoPreferido
{
    public double AnchoPreferido => 770;
    public double AltoPreferido => 632;

    public EmpresaSelectionView(EmpresaSelectionViewModel vm)
    {
        InitializeComponent();
        DataContext = vm;

        Loaded += async (s, e) => await vm.IniciarAsync();
    }
}
