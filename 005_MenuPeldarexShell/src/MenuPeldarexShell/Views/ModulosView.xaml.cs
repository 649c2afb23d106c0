/*
 * Modules screen code-behind that sets ModulosViewModel as DataContext and passes avatar clicks to
 * its AbrirAvatarCommand. It also opens external social, vendor and documentation links in the
 * default browser, and reports the same fixed preferred size as the login view through
 * ITamanoPreferido.
 */
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class ModulosView : UserControl, ITamanoPreferido
{
    public double AnchoPreferido => 770;
    public double AltoPreferido => 632;

    public ModulosView(ModulosViewModel vm)
    {
        InitializeComponent();
        DataContext = vm;
    }

    /// <summary>
    /// This handler runs from a mouse event rather than a command binding, so it checks CanExecute
    /// itself before executing.
    /// </summary>
    private void Avatar_Click(object sender, MouseButtonEventArgs e)
    {
        if (DataContext is ModulosViewModel vm && vm.AbrirAvatarCommand.CanExecute(null))
            vm.AbrirAvatarCommand.Execute(null);
    }

    private void OnFacebookClick(object sender, RoutedEventArgs e)  => AbrirUrl("https://www.facebook.com/empresa.ejemplo/");
    private void OnInstagramClick(object sender, RoutedEventArgs e) => AbrirUrl("https://www.instagram.com/empresa.ejemplo/?hl=es");
    private void OnYouTubeClick(object sender, RoutedEventArgs e)   => AbrirUrl("https://www.youtube.com/channel/CANAL_EJEMPLO");
    private void OnLogoClick(object sender, RoutedEventArgs e)      => AbrirUrl("https://www.vendor.example/");
    private void OnDocsClick(object sender, RoutedEventArgs e)      => AbrirUrl("https://docs.vendor.example/");

    private static void AbrirUrl(string url)
    {
        // Shell execution opens the URL with the default handler; a failed launch is swallowed and
        // shows nothing.
        try { Process.Start(new ProcessStartInfo { FileName = url, UseShellExecute = true }); }
        catch { }
    }
}
