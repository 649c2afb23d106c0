/*
 * Icon notifier: Mostrar takes a title and message; Inicializar and Cerrar take nothing.
 */
namespace MenuPeldarexShell.Services;

public interface INotifyIconService
{
    void Inicializar();
    void Mostrar(string titulo, string mensaje);
    void Cerrar();
}
