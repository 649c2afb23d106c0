/*
 * Reloads the company list held in the shared session object for one contract. It resolves the
 * user's roles, decides whether every company is visible, queries the list and replaces the
 * session's list in place. It returns true only when that replacement happens; bad input, an empty
 * result or any exception leave the session list untouched and return false.
 */
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Implementación de <see cref="IEmpresasSesionService"/>. Compone lo que ya existe sin duplicar
/// lógica: <see cref="ISesionSqlService.ResolverRolesAsync"/>,
/// <see cref="VisibilidadEmpresas.VerTodas"/> y <see cref="ISesionSqlService.ListarEmpresasUsuarioAsync"/>.
/// </summary>
public sealed class EmpresasSesionService : IEmpresasSesionService
{
    private const string Origen = "EmpresasSesion";

    private readonly ISesionSqlService _sql;
    private readonly IConfigService _config;
    private readonly SesionUsuario _sesion;
    private readonly ILoggerService _log;

    public EmpresasSesionService(
        ISesionSqlService sql,
        IConfigService config,
        SesionUsuario sesion,
        ILoggerService log)
    {
        _sql = sql;
        _config = config;
        _sesion = sesion;
        _log = log;
    }

    public async Task<bool> RecargarAsync(int idContrato)
    {
        // A null login becomes empty, so the guard below rejects it along with any non-positive
        // contract id.
        var login = _sesion.Login ?? "";
        if (idContrato <= 0 || string.IsNullOrEmpty(login))
        {
            _log.Warn(Origen, $"Recarga omitida: idContrato={idContrato}, sin login={string.IsNullOrEmpty(login)}.");
            return false;
        }

        try
        {
            var (esAdmin, esSuper) = await _sql.ResolverRolesAsync(login, idContrato);
            var verTodas = VisibilidadEmpresas.VerTodas(
                esAdmin,
                esSuper,
                _sesion.EsSuperPeldarex,
                _config.VisibilidadEmpresasPorUsuarioHabilitada());

            // With no token, or when JwtHelper yields no id, the user id passed to the query is 0.
            var idUsuario = string.IsNullOrEmpty(_sesion.Token) ? 0 : JwtHelper.ObtenerIdUsuario(_sesion.Token).GetValueOrDefault();
            var lista = await _sql.ListarEmpresasUsuarioAsync(login, verTodas, idUsuario, idContrato);

            if (lista is null || lista.Count == 0)
            {
                _log.Warn(Origen, $"Consulta sin filas para idContrato={idContrato}; se conserva la lista de la sesión ({_sesion.Empresas.Count}).");
                return false;
            }

            // Asegurar id_contrato coherente en cada fila (igual que al armar la sesión).
            foreach (var e in lista)
                if (e.IdContrato == 0) e.IdContrato = idContrato;

            // Clear then AddRange fill the existing list object instead of assigning a new one, so
            // other holders of that same list see the update.
            _sesion.Empresas.Clear();
            _sesion.Empresas.AddRange(lista);
            _log.Info(Origen, $"Sesión actualizada: {lista.Count} empresas visibles en idContrato={idContrato} (verTodas={verTodas}).");
            return true;
        }
        catch (Exception ex)
        {
            // Failures from either query end here as a warning, keeping the previous list.
            _log.Warn(Origen, $"No se pudo recargar empresas de idContrato={idContrato}: {ex.Message}");
            return false;
        }
    }
}
