/*
 * A download progress window. Callers set a title and detail, then report received and total
 * bytes, and it shows a percentage bar plus both sizes in B, KB or MB.
 */
using System.Windows;

namespace MenuPeldarexShell.Views;

public partial class DescargaProgresoWindow : Window
{
    public DescargaProgresoWindow()
    {
        InitializeComponent();
    }

    public void EstablecerTitulo(string titulo)
    {
        TxtTitulo.Text = titulo;
    }

    public void EstablecerDetalle(string detalle)
    {
        TxtDetalle.Text = detalle;
    }

    public void ActualizarProgreso(long bytesDescargados, long totalBytes)
    {
        if (!Dispatcher.CheckAccess())
        {
            // Calls from other threads re-enter synchronously on the UI thread.
            Dispatcher.Invoke(() => ActualizarProgreso(bytesDescargados, totalBytes));
            return;
        }

        // A total of zero or less leaves the bar unchanged, avoiding division by zero. For
        // example, 512 of 2048 gives 25.
        if (totalBytes > 0)
        {
            BarraProgreso.Value = (double)bytesDescargados / totalBytes * 100;
        }

        TxtBytes.Text = $"{Formatear(bytesDescargados)} / {Formatear(totalBytes)}";
    }

    private static string Formatear(long bytes)
    {
        // For example, 1536 gives "1.5 KB" and 5242880 gives "5.0 MB"; larger values stay in MB.
        if (bytes < 1024) return $"{bytes} B";
        double kb = bytes / 1024.0;
        if (kb < 1024) return $"{kb:F1} KB";
        double mb = kb / 1024.0;
        return $"{mb:F1} MB";
    }
}
