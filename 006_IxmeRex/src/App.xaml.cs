#pragma warning disable CS1591

using System.Windows;

namespace IxmeRex
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
    }

}
#pragma warning restore CS1591
