using System.Windows;
using System.Windows.Controls;
using Microsoft.Extensions.DependencyInjection;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Cambia la vista del host de MainWindow. Las vistas se resuelven del contenedor de la App
/// (mismo patrón que LoginView con RecuperarPasswordWindow); si la vista declara un tamaño
/// preferido (<see cref="ITamanoPreferido"/>), la ventana se ajusta y se centra en pantalla.
/// </summary>
public sealed class NavigationService : INavigationService
{
    private readonly ILoggerService _log;
    private ContentControl? _host;

    public NavigationService(ILoggerService log)
    {
        _log = log;
    }

    public void Inicializar(ContentControl host)
    {
        _host = host;
    }

    public void NavigateTo<TView>() where TView : UserControl
    {
        var app = Application.Current;
        if (app is null) return;
        // Los VMs llaman desde continuaciones async; la vista se arma siempre en el hilo de UI.
        if (!app.Dispatcher.CheckAccess())
        {
            app.Dispatcher.Invoke(NavigateTo<TView>);
            return;
        }
        if (_host is null)
        {
            _log.Warn("Navegacion", $"Sin host inicializado; no se puede mostrar {typeof(TView).Name}.");
            return;
        }

        var vista = ((App)app).Services.GetRequiredService<TView>();
        _host.Content = vista;
        _log.Info("Navegacion", $"→ {typeof(TView).Name}");

        if (vista is ITamanoPreferido tam && Window.GetWindow(_host) is Window ventana)
        {
            if (ventana.WindowState == WindowState.Maximized) return;
            ventana.Width = tam.AnchoPreferido;
            ventana.Height = tam.AltoPreferido;
            // Centrar en el área de trabajo de la pantalla principal.
            var area = SystemParameters.WorkArea;
            ventana.Left = area.Left + Math.Max(0, (area.Width - ventana.Width) / 2);
            ventana.Top = area.Top + Math.Max(0, (area.Height - ventana.Height) / 2);
        }
    }
}
