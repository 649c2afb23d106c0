/*
 * Inicializar takes a ContentControl host; NavigateTo picks a UserControl view type.
 */
using System.Windows.Controls;

namespace MenuPeldarexShell.Services;

public interface INavigationService
{
    void NavigateTo<TView>() where TView : UserControl;
    void Inicializar(ContentControl host);
}
