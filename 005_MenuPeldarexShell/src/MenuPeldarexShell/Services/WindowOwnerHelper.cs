using System.Windows;

namespace MenuPeldarexShell.Services;

public static class WindowOwnerHelper
{
    // Asigna como Owner la ventana principal de la aplicación, si existe y no es el propio modal.
    public static T ConOwnerSeguro<T>(this T modal) where T : Window
    {
        if (modal is null) return modal!;
        var main = Application.Current?.MainWindow;
        if (main is not null && main != modal)
            modal.Owner = main;
        return modal;
    }
}
