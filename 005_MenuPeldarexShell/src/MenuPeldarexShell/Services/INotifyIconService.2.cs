namespace MenuPeldarexShell.Services
{
    public interface INotifyIconService
    {
        void Inicializar();
        void Mostrar(string titulo, string mensaje);
        /// <summary>
        /// Counterpart to Inicializar; it tears down the tray icon.
        /// </summary>
        void Cerrar();
    }
}
