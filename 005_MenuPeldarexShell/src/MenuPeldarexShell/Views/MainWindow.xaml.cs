/*
 * Main shell window that gives its HostContent control to the navigation service and starts on the
 * injected login view. It ties the tray icon's setup and teardown to the window's Loaded and
 * Closed events and asks for confirmation before closing.
 */
using System.ComponentModel;
using System.Windows;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.Views;

public partial class MainWindow : Window
{
    private readonly INotifyIconService _tray;
    private bool _salidaConfirmada;

    public MainWindow(INavigationService nav, LoginView login, INotifyIconService tray, ILoggerService log)
    {
        InitializeComponent();
        _tray = tray;

        nav.Inicializar(HostContent);
        HostContent.Content = login;

        log.Info("MainWindow", "Iniciado en Login.");
        Loaded += (_, _) => _tray.Inicializar();
        Closed += (_, _) => _tray.Cerrar();
        Closing += MainWindow_Closing;
    }

    /// <summary>
    /// _salidaConfirmada limits the prompt to one Yes. After that, later Closing events pass
    /// straight through, and any other answer cancels the close.
    /// </summary>
    private void MainWindow_Closing(object? sender, CancelEventArgs e)
    {
        if (_salidaConfirmada) return;
        if (MensajesUI.Confirmar("¿Está seguro que desea salir de Peldarex?", "Salir") != MessageBoxResult.Yes)
        {
            e.Cancel = true;
            return;
        }
        _salidaConfirmada = true;
    }

    private void BtnMinimizar_Click(object sender, RoutedEventArgs e) => WindowState = WindowState.Minimized;
    private void BtnMaximizar_Click(object sender, RoutedEventArgs e) => WindowState = WindowState == WindowState.Maximized ? WindowState.Normal : WindowState.Maximized;
    private void BtnCerrar_Click(object sender, RoutedEventArgs e) => Close();
}
