/*
 * Login screen code-behind that keeps the PasswordBox and LoginViewModel.Clave in step, moves
 * focus from the user field to the password box and then to the sign-in button on Enter, opens
 * social links in the default browser, and shows the password recovery dialog over the enclosing
 * window. The view model comes in through the constructor and becomes the DataContext, and each
 * handler checks that it is still a LoginViewModel before using it.
 */
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Microsoft.Extensions.DependencyInjection;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class LoginView : UserControl, ITamanoPreferido
{
    public double AnchoPreferido => 770;
    public double AltoPreferido => 632;

    public LoginView(LoginViewModel vm)
    {
        InitializeComponent();
        DataContext = vm;
        Loaded += LoginView_Loaded;
    }

    /// <summary>
    /// PasswordBox.Password is not a dependency property, so it cannot be bound. Any Clave the view
    /// model already holds is copied into the box once the control has loaded.
    /// </summary>
    private void LoginView_Loaded(object sender, RoutedEventArgs e)
    {
        if (DataContext is LoginViewModel vm && !string.IsNullOrEmpty(vm.Clave))
        {
            PwdClave.Password = vm.Clave;
        }
    }

    private void OnPasswordChanged(object sender, RoutedEventArgs e)
    {
        if (DataContext is LoginViewModel vm)
        {
            vm.Clave = PwdClave.Password;
        }
    }

    private void OnUsuarioKeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key == Key.Enter)
        {
            PwdClave.Focus();
            e.Handled = true;
        }
    }

    private void OnPassKeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key == Key.Enter)
        {
            BtnIngresar.Focus();
            e.Handled = true;
        }
    }

    private void OnIngresarKeyDown(object sender, KeyEventArgs e)
    {
        // Enter on the button runs IngresarCommand only if CanExecute allows it; otherwise the key
        // is left unhandled.
        if (e.Key == Key.Enter && DataContext is LoginViewModel vm && vm.IngresarCommand.CanExecute(null))
        {
            vm.IngresarCommand.Execute(null);
            e.Handled = true;
        }
    }

    private void OnFacebookClick(object sender, RoutedEventArgs e) => AbrirUrl("https://www.facebook.com/empresa.ejemplo/");
    private void OnInstagramClick(object sender, RoutedEventArgs e) => AbrirUrl("https://www.instagram.com/empresa.ejemplo/?hl=es");
    private void OnYouTubeClick(object sender, RoutedEventArgs e) => AbrirUrl("https://www.youtube.com/channel/CANAL_EJEMPLO");

    private void OnRecuperarContrasenaClick(object sender, RoutedEventArgs e)
    {
        // The dialog is resolved from the application's service provider, and GetRequiredService
        // throws if the dialog is not registered.
        var win = ((App)Application.Current).Services.GetRequiredService<RecuperarPasswordWindow>();
        win.Owner = Window.GetWindow(this);
        win.ShowDialog();
    }

    private static void AbrirUrl(string url)
    {
        // UseShellExecute hands the URL to the shell so its default handler opens it, and any
        // exception from the launch is swallowed.
        try { Process.Start(new ProcessStartInfo { FileName = url, UseShellExecute = true }); }
        catch { }
    }
}
