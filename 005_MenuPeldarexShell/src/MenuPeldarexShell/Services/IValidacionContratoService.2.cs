using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    public interface IValidacionContratoService
    {
        /// <summary>
        /// Checks the user, the contract and the company together in one call.
        /// </summary>
        Task<ResultadoValidacion> ValidarAsync(int idUsuario, int idContrato, int idEmpresa, string numeroLegal = "");

        Task<ResultadoValidacion> AuditarVersionMenuAsync(int idContrato);
    }
}
