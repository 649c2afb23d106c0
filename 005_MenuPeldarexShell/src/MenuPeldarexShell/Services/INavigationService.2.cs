using System.Windows.Controls;

namespace MenuPeldarexShell.Services
{
    public interface INavigationService
    {
        void NavigateTo<TView>() where TView : UserControl;
        /// <summary>
        /// Supplies the ContentControl that receives views; set it before NavigateTo.
        /// </summary>
        void Inicializar(ContentControl host);
    }
}
