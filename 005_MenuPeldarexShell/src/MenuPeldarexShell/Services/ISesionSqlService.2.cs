using System.Collections.Generic;
using System.Threading.Tasks;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services
{
    public interface ISesionSqlService
    {
        Task<bool> CrearRegistroSesionAsync(string sistemaSigla, string rutEmpresa, string login);

        Task<string> ObtenerVersionParametrosAsync();

        Task<string> ObtenerVersionModuloAsync(string siglaPlanA, string rutEmpresa);

        Task<bool> ActualizarVersionModuloAsync(string siglaPlanA, string rutEmpresa, string version);

        Task<bool> LiberarSesionAsync(string login, int idContrato);

        Task<bool> GuardarObusTokenAsync(int idContrato, string usuario, string token, string host);
        Task<string> LeerHostSesionAsync(int idContrato, string usuario);
        Task<int> ObtenerIdContratoEmpresaClienteAsync(string rutEmpresa);

        Task<bool> EstaUsuarioActivoAsync(string login);

        /// <summary>
        /// esAdmin and esSuper are separate flags resolved for one contract.
        /// </summary>
        Task<(bool esAdmin, bool esSuper)> ResolverRolesAsync(string login, int idContrato);

        /// <summary>
        /// Use the returned login, not the typed one, for later lookups.
        /// </summary>
        Task<string> ResolverLoginCanonicoAsync(string loginIngresado);

        /// <summary>
        /// The result is nullable; callers must handle a missing avatar.
        /// </summary>
        Task<byte[]?> ObtenerAvatarUsuarioAsync(string login, string rutCliente);

        /// <summary>
        /// idUsuario and idContrato are optional and default to zero.
        /// </summary>
        Task<List<Empresa>> ListarEmpresasUsuarioAsync(string login, bool verTodas, int idUsuario = 0, int idContrato = 0);

        Task<List<Contrato>> ListarContratosUsuarioAsync(string login, bool esSuper);

        Task<List<Empresa>> ListarEmpresasPorContratoAsync(long rutCliente, int idContrato, string login, bool verTodas, int idUsuario = 0);

        Task<List<Empresa>> ListarEmpresasUsuarioContratoAdminAsync(int idUsuario, int idContrato);

        /// <summary>
        /// A HashSet gives fast membership tests by database name.
        /// </summary>
        Task<HashSet<string>> ListarBdsPeldarexExistentesAsync();
    }
}
