using System.Windows.Controls;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Only UserControl types can be shown; Inicializar supplies the host.
/// </summary>
public interface INavigationService
{
    void NavigateTo<TView>() where TView : UserControl;
    void Inicializar(ContentControl host);
}
