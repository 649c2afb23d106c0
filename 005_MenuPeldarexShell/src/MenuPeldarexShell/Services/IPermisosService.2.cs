using System.Collections.Generic;
using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    /// <summary>
    /// Codigo is an integer, unlike CatalogoItem's string code.
    /// </summary>
    public record PerfilItem(int Codigo, string Nombre);

    public interface IPermisosService
    {
        Task<List<PerfilItem>> ListarContabilidadAsync(string rutEmpresa);
        Task<List<PerfilItem>> ListarFinanzasAsync(string rutEmpresa);
        Task<List<PerfilItem>> ListarInventarioAsync(string rutEmpresa);
        Task<List<PerfilItem>> ListarVentasAsync(string rutEmpresa);
        Task<List<PerfilItem>> ListarRemuneracionesAsync(string rutEmpresa);
        Task<List<PerfilItem>> ListarProduccionAsync(string rutEmpresa);
        /// <summary>
        /// Permissions are read and saved by login alone. The profile lists are per company rut.
        /// </summary>
        Task<PermisosUsuario> LeerAsync(string login);
        Task<(bool ok, string msg)> GuardarAsync(string login, PermisosUsuario p);
    }
}
