using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    public interface IPersistenciaService
    {
        /// <summary>
        /// The RUT and its check digit dv are passed separately. Only razonSocial and the identity
        /// fields are non-nullable.
        /// </summary>
        Task<(bool ok, string msg)> GuardarEmpresaAsync(
            string rut,
            string dv,
            string razonSocial,
            string? nombreFantasia,
            string? giro,
            string? direccion,
            string? ciudad,
            string? region,
            string? comuna,
            string? pais,
            string? email,
            bool esNuevo);

        Task<EmpresaCompleta> LeerEmpresaCompletaAsync(string rut);

        /// <summary>
        /// codigoEmpresa may be null. rutOrigen, extra and loginCreador are optional and default to
        /// null, so existing callers need not pass them.
        /// </summary>
        Task<(bool ok, string msg, int? codigoEmpresa)> GuardarEmpresaCompletaAsync(
            int idContrato,
            int idUsuario,
            string rut,
            string dv,
            string razonSocial,
            string? nombreFantasia,
            string? giro,
            string? direccion,
            string? ciudad,
            string? region,
            string? comuna,
            string? pais,
            string? email,
            bool esNuevo,
            string? rutOrigen = null,
            EmpresaDatosExtra? extra = null,
            string? loginCreador = null);

        /// <summary>
        /// permitido and msg come back together; show msg when permitido is false.
        /// </summary>
        Task<(bool permitido, string msg)> PuedeCrearEmpresaAsync(int idContrato);

        /// <summary>
        /// Same shape as PuedeCrearEmpresaAsync, checked against the contract's user allowance.
        /// </summary>
        Task<(bool permitido, string msg)> PuedeCrearUsuarioAsync(int idContrato);

        Task<(bool ok, string msg)> GuardarUsuarioAsync(
            string correo,
            bool activo,
            string nombres,
            string apellidos,
            string rut,
            string dv,
            string cargo,
            string? emailAlternativo,
            bool esAdministrador,
            bool esSuperAdm,
            long rutCliente,
            string nuevaPassword,
            int idContrato);

        Task<(bool ok, string msg)> GuardarFactorAsync(int codigo, string? descripcion, decimal valor, string? mes, int periodo, string? tipo);

        /// <summary>
        /// host is nullable, so a session can be disconnected without naming it.
        /// </summary>
        Task<(bool ok, string msg)> DesconectarSesionAsync(int idContrato, string usuario, string? host);
    }
}
