namespace MenuPeldarexShell.Services;

/// <summary>
/// Tray icon lifecycle: Inicializar, then any Mostrar calls, then Cerrar.
/// </summary>
public interface INotifyIconService
{
    void Inicializar();
    void Mostrar(string titulo, string mensaje);
    void Cerrar();
}
