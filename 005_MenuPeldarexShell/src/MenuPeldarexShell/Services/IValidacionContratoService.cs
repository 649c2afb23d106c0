using System.Threading.Tasks;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Llama al SP <c>PR_VALIDA_CONTRATO_CLIENTE_FECHA_VENTA</c> del Server
/// (Peldarex_Server) para decidir si el contrato indicado da acceso a la sigla
/// de un módulo. Autoridad única de esa decisión: el caller (AppVisibility,
/// VentaEliminarWindow) asume "acceso concedido" ante cualquier excepción para
/// no dejar módulos afuera por un fallo transitorio.
/// </summary>
public interface IValidacionContratoService
{
    /// <summary>
    /// Checks the user, the contract and the company together in one call.
    /// numeroLegal defaults to empty, so callers without one still reach the same SP.
    /// </summary>
    Task<ResultadoValidacion> ValidarAsync(int idUsuario, int idContrato, int idEmpresa, string numeroLegal = "");
    /// <summary>
    /// Takes only the contract id; no user or company is involved.
    /// </summary>
    Task<ResultadoValidacion> AuditarVersionMenuAsync(int idContrato);
}
