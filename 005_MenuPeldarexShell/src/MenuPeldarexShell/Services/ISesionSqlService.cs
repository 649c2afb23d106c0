using System.Collections.Generic;
using System.Threading.Tasks;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

/// <summary>
/// SQL side of the session, role and company lookups. LiberarSesionAsync, LeerHostSesionAsync and
/// ObtenerIdContratoEmpresaClienteAsync also appear on ILegacyShellLauncher with the same
/// arguments.
/// </summary>
public interface ISesionSqlService
{
    Task<bool> CrearRegistroSesionAsync(string sistemaSigla, string rutEmpresa, string login);
    Task<string?> ObtenerVersionParametrosAsync();
    /// <summary>
    /// Keyed by the plan A sigla, not by the legacy module name.
    /// </summary>
    Task<string?> ObtenerVersionModuloAsync(string siglaPlanA, string rutEmpresa);
    Task<bool> ActualizarVersionModuloAsync(string siglaPlanA, string rutEmpresa, string version);
    Task<bool> LiberarSesionAsync(string login, int idContrato);
    /// <summary>
    /// This is RegistrarObusTokenAsync on the launcher; the arguments come in the same order.
    /// </summary>
    Task<bool> GuardarObusTokenAsync(int idContrato, string usuario, string token, string host);
    Task<string?> LeerHostSesionAsync(int idContrato, string usuario);
    Task<int> ObtenerIdContratoEmpresaClienteAsync(string rutEmpresa);
    Task<bool> EstaUsuarioActivoAsync(string login);
    /// <summary>
    /// esAdmin and esSuper are separate flags resolved for one contract.
    /// </summary>
    Task<(bool esAdmin, bool esSuper)> ResolverRolesAsync(string login, int idContrato);
    /// <summary>
    /// Null when no stored login matches what was typed.
    /// Use the returned login, not the typed one, for later lookups.
    /// </summary>
    Task<string?> ResolverLoginCanonicoAsync(string loginIngresado);
    /// <summary>
    /// rutCliente is a string here, while ListarEmpresasPorContratoAsync takes it as long.
    /// </summary>
    Task<byte[]?> ObtenerAvatarUsuarioAsync(string login, string rutCliente);

    /// <summary>
    /// Empresas a las que el usuario tiene acceso (vía sis_usuarioempresa). Si <paramref name="verTodas"/>
    /// es true (superadmin) devuelve todas las empresas del catálogo principal.
    /// </summary>
    Task<List<Empresa>> ListarEmpresasUsuarioAsync(string login, bool verTodas, int idUsuario = 0, int idContrato = 0);

    /// <summary>
    /// Todos los contratos del Server (sis_contratoscomerciales LEFT JOIN cliente admin). Sólo
    /// superadmins — la vista solo la usan usuarios cuyo admin está marcado como super.
    /// </summary>
    Task<List<Contrato>> ListarContratosUsuarioAsync(string login, bool esSuper);

    /// <summary>
    /// Empresas del contrato seleccionado para un usuario en el pop-up de login.
    /// </summary>
    Task<List<Empresa>> ListarEmpresasPorContratoAsync(long rutCliente, int idContrato, string login, bool verTodas, int idUsuario = 0);

    /// <summary>
    /// Empresas asignadas (vía sis_usuarioempresa) a un usuario admin de un contrato específico.
    /// Devuelve solo rut + razón social.
    /// </summary>
    Task<List<Empresa>> ListarEmpresasUsuarioContratoAdminAsync(int idUsuario, int idContrato);

    /// <summary>
    /// Todas las bases de datos con prefijo "bd_" que existan en Peldarex_Server (catálogo
    /// sys.databases del motor).
    /// </summary>
    Task<HashSet<string>> ListarBdsPeldarexExistentesAsync();
}
