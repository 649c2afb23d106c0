/*
 * Shows the application's own MensajeUiWindow as a modal dialog for info, alert, error and
 * confirmation messages. All four entry points go through MostrarYRetornar, and only Confirmar
 * uses the result, mapping Aceptado to Yes or No.
 */
using System.Windows;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell.Services;

public static class MensajesUI
{
    /// <summary>
    /// The main window becomes the owner only once it is loaded; before that, dialogs open without
    /// an owner.
    /// </summary>
    private static Window? Owner =>
        Application.Current?.MainWindow is { IsLoaded: true } w ? w : null;

    public static MessageBoxResult Confirmar(string mensaje, string titulo)
    {
        return MostrarYRetornar(mensaje, titulo, MensajeUiWindow.Tipo.Confirmacion)
            ? MessageBoxResult.Yes
            : MessageBoxResult.No;
    }

    public static void Info(string mensaje, string titulo = "Información") =>
        Mostrar(mensaje, titulo, MensajeUiWindow.Tipo.Info);

    public static void Alerta(string mensaje, string titulo = "Alerta") =>
        Mostrar(mensaje, titulo, MensajeUiWindow.Tipo.Alerta);

    public static void Error(string mensaje, string titulo = "Error") =>
        Mostrar(mensaje, titulo, MensajeUiWindow.Tipo.Error);

    private static void Mostrar(string mensaje, string titulo, MensajeUiWindow.Tipo tipo)
    {
        MostrarYRetornar(mensaje, titulo, tipo);
    }

    private static bool MostrarYRetornar(string mensaje, string titulo, MensajeUiWindow.Tipo tipo)
    {
        var ventana = new MensajeUiWindow(mensaje, titulo, tipo);
        var owner = Owner;
        // The ReferenceEquals check keeps the dialog from ever being set as its own owner.
        if (owner != null && !ReferenceEquals(owner, ventana))
            ventana.Owner = owner;

        // ShowDialog blocks until the dialog closes, so Aceptado holds the user's final choice.
        ventana.ShowDialog();
        return ventana.Aceptado;
    }
}
