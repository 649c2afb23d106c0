/*
 * Contract for four levels of transient messages, whose default display time grows from Info up to
 * Error.
 */
namespace MenuPeldarexShell.Services;

public interface IBalloonService
{
    void Info(string mensaje, int duracionMs = 3500);
    void Exito(string mensaje, int duracionMs = 3500);
    void Alerta(string mensaje, int duracionMs = 4500);
    void Error(string mensaje, int duracionMs = 5500);
}
