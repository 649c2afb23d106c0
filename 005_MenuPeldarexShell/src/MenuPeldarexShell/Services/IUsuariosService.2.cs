using System.Collections.Generic;
using System.Threading.Tasks;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services
{
    public interface IUsuariosService
    {
        /// <summary>
        /// Search text defaults to empty and column to -1, so callers without a search can omit
        /// both.
        /// </summary>
        Task<List<UsuarioItem>> ListarAsync(bool esSuper, bool esAdmin, string loginActual, long rutConexion, long rutClienteBuscar, string filtroTexto = "", int columnaBusqueda = -1);
        Task<List<UsuarioItem>> ListarPorContratoAsync(int idContrato, long rutCliente, bool esSuper, string loginActual);
        Task<bool> EsAdminAsync(string login);
        Task<bool> ValidarPasswordAdminAsync(string loginAdmin, string password);
    }
}
