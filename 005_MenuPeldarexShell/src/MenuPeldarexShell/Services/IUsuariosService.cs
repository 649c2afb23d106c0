using System.Collections.Generic;
using System.Threading.Tasks;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

public interface IUsuariosService
{
    /// <summary>
    /// Lista de usuarios visible para el usuario actual.
    /// - esSuper: ve todos.
    /// - !esSuper: solo los del mismo cliente.
    /// </summary>
    Task<List<UsuarioItem>> ListarAsync(bool esSuper, bool esAdmin, string loginActual, long rutConexion, long rutClienteBuscar, string filtroTexto = "", int columnaBusqueda = -1);
    /// <summary>
    /// Unlike ListarAsync, this is scoped to one contract and has no text filter or search column.
    /// esSuper and loginActual are still required.
    /// </summary>
    Task<List<UsuarioItem>> ListarPorContratoAsync(int idContrato, long rutCliente, bool esSuper, string loginActual);

    /// <summary>
    /// Lee esAdm de un usuario por login (case-insensitive). Devuelve false si no existe.
    /// </summary>
    Task<bool> EsAdminAsync(string login);

    /// <summary>
    /// Valida el password de un usuario administrador contra la BD.
    /// </summary>
    Task<bool> ValidarPasswordAdminAsync(string loginAdmin, string password);
}
