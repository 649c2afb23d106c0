using System.Windows;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Ícono en la bandeja del sistema (WinForms NotifyIcon, como IxmeRex). Al minimizar, la
/// ventana principal se oculta a la bandeja; doble clic o "Abrir Peldarex" la restaura.
/// </summary>
public sealed class NotifyIconService : INotifyIconService
{
    private const string RutaIcono = "pack://application:,,,/Assets/peldarex.ico";

    private readonly ILoggerService _log;
    private System.Windows.Forms.NotifyIcon? _icono;
    private Window? _ventana;

    public NotifyIconService(ILoggerService log)
    {
        _log = log;
    }

    public void Inicializar()
    {
        if (_icono != null) return;
        try
        {
            _icono = new System.Windows.Forms.NotifyIcon
            {
                Icon = CargarIcono(),
                Text = "Peldarex",
                Visible = true,
            };
            _icono.DoubleClick += (_, _) => MostrarVentana();
            var menu = new System.Windows.Forms.ContextMenuStrip();
            menu.Items.Add("Abrir Peldarex", null, (_, _) => MostrarVentana());
            menu.Items.Add("Salir", null, (_, _) => Application.Current?.MainWindow?.Close());
            _icono.ContextMenuStrip = menu;

            _ventana = Application.Current?.MainWindow;
            if (_ventana != null) _ventana.StateChanged += Ventana_StateChanged;
        }
        catch (Exception ex)
        {
            _log.Error("Tray", "No se pudo crear el ícono de bandeja.", ex);
        }
    }

    public void Mostrar(string titulo, string mensaje)
    {
        if (_icono is null) return;
        try { _icono.ShowBalloonTip(3500, titulo, mensaje, System.Windows.Forms.ToolTipIcon.Info); }
        catch (Exception ex) { _log.Warn("Tray", "Globo no mostrado: " + ex.Message); }
    }

    public void Cerrar()
    {
        if (_ventana != null) _ventana.StateChanged -= Ventana_StateChanged;
        _ventana = null;
        if (_icono is null) return;
        _icono.Visible = false;
        _icono.ContextMenuStrip?.Dispose();
        _icono.Dispose();
        _icono = null;
    }

    private static void Ventana_StateChanged(object? sender, EventArgs e)
    {
        // Minimizada → oculta a la bandeja (sale de la barra de tareas).
        if (sender is Window w && w.WindowState == WindowState.Minimized) w.Hide();
    }

    /// <summary>
    /// Muestra, restaura y trae al frente la ventana principal. La usa la bandeja y el aviso
    /// ACTIVATE de una segunda instancia (App.IniciarListenerPipe).
    /// </summary>
    public static void MostrarVentana()
    {
        var w = Application.Current?.MainWindow;
        if (w is null) return;
        w.Show();
        if (w.WindowState == WindowState.Minimized) w.WindowState = WindowState.Normal;
        w.Activate();
        // Topmost ida y vuelta: Windows no deja robar el foco a un proceso en segundo plano.
        w.Topmost = true;
        w.Topmost = false;
        w.Focus();
    }

    private static System.Drawing.Icon CargarIcono()
    {
        try
        {
            var recurso = Application.GetResourceStream(new Uri(RutaIcono));
            if (recurso != null)
                using (var s = recurso.Stream) return new System.Drawing.Icon(s);
        }
        catch { }
        return System.Drawing.SystemIcons.Application;
    }
}
