/*
 * Splash window that does nothing beyond loading its markup.
 */
using System.Windows;

namespace MenuPeldarexShell.Views;

public partial class SplashWindow : Window
{
    public SplashWindow()
    {
        InitializeComponent();
    }
}
