using System.Collections.Generic;
using System.Threading.Tasks;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services
{
    public interface INotificadorRecaudoService
    {
        Task<List<NotificadorSubscripcion>> ListarAsync(long rutConexion);
        Task<bool> InsertarAsync(NotificadorSubscripcion s);
        /// <summary>
        /// Email, hour and rut together identify one subscription for delete and toggle.
        /// </summary>
        Task<bool> EliminarAsync(string email, short hora, long rut);
        Task<bool> ToggleActivoAsync(string email, short hora, long rut);
    }
}
