/*
 * Custom message dialog that shows a title, a message and an icon chosen by Tipo, and reports the
 * user's answer through both DialogResult and Aceptado. Only Confirmacion relabels the buttons to
 * Sí and No and reveals the secondary button; the other kinds keep the buttons as the markup
 * declares them. Dragging the header with the left button moves the window.
 */
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;

namespace MenuPeldarexShell.Views;

public partial class MensajeUiWindow : Window
{
    public enum Tipo
    {
        Info,
        Alerta,
        Error,
        Confirmacion
    }

    /// <summary>
    /// True only after the primary button is clicked; closing the window any other way leaves it
    /// false.
    /// </summary>
    public bool Aceptado { get; private set; }

    public MensajeUiWindow(string mensaje, string titulo, Tipo tipo)
    {
        InitializeComponent();
        // A blank title falls back to "Peldarex", and a null message shows as empty text.
        TxtTitulo.Text = string.IsNullOrWhiteSpace(titulo) ? "Peldarex" : titulo;
        TxtMensaje.Text = mensaje ?? "";
        ConfigurarTipo(tipo);
    }

    /// <summary>
    /// Each Tipo selects a path-markup string, which is parsed into IconoPath's geometry.
    /// </summary>
    private void ConfigurarTipo(Tipo tipo)
    {
        string icono;
        switch (tipo)
        {
            case Tipo.Info:
                icono = "M12,2A10,10 0 0,0 2,12A10,10 0 0,0 12,22A10,10 0 0,0 22,12A10,10 0 0,0 12,2M11,17V11H13V17H11M11,9V7H13V9H11Z";
                break;
            case Tipo.Alerta:
                icono = "M13,14H11V10H13M13,18H11V16H13M1,21H23L12,2L1,21Z";
                break;
            case Tipo.Error:
                icono = "M12,2C17.5,2 22,6.5 22,12C22,17.5 17.5,22 12,22C6.5,22 2,17.5 2,12C2,6.5 6.5,2 12,2M15.59,7L12,10.59L8.41,7L7,8.41L10.59,12L7,15.59L8.41,17L12,13.41L15.59,17L17,15.59L13.41,12L17,8.41L15.59,7Z";
                break;
            case Tipo.Confirmacion:
                icono = "M10,19H13V22H10V19M12,2C17.35,2.22 19.68,7.62 16.5,11.67C15.67,12.67 14.33,13.33 13.67,14.17C13,15 13,16 13,17H10C10,15.33 10,13.92 10.67,12.92C11.33,11.92 12.67,11.33 13.5,10.67C15.92,8.43 15.32,5.26 12,5.5C10,5.5 8.5,7 8.5,9H5.5C5.5,5.91 8.36,3 12,3Z";
                BtnPrimario.Content = "Sí";
                BtnSecundario.Content = "No";
                BtnSecundario.Visibility = Visibility.Visible;
                break;
            // An unknown value gives an empty string, which skips parsing and leaves the icon as
            // the markup declares it.
            default:
                icono = "";
                break;
        }

        if (!string.IsNullOrEmpty(icono))
        {
            IconoPath.Data = Geometry.Parse(icono);
        }
    }

    private void Header_MouseDown(object sender, MouseButtonEventArgs e)
    {
        // DragMove requires the left button to be pressed, which is why the state is checked
        // first.
        if (e.LeftButton == MouseButtonState.Pressed) DragMove();
    }

    private void BtnAceptar_Click(object sender, RoutedEventArgs e)
    {
        Aceptado = true;
        // Setting DialogResult makes ShowDialog return true; the Close call follows.
        DialogResult = true;
        Close();
    }

    private void BtnCancelar_Click(object sender, RoutedEventArgs e)
    {
        Aceptado = false;
        DialogResult = false;
        Close();
    }
}
