using System.Collections.Generic;
using System.Threading.Tasks;

namespace MenuPeldarexShell.Services;

public interface IParametrosUsuarioService
{
    // Catálogos (ABASTECIMIENTO_SUCURSALES, ventas_vendedores, BOD_BODEGAMAESTRA, contab_analisis, NEGOCIO, cobranza_cobradores) filtrados por tieneempresas.
    Task<List<CatalogoItem>> ListarSucursalesAsync(string rutEmpresa);
    Task<List<CatalogoItem>> ListarVendedoresAsync(string rutEmpresa);
    Task<List<CatalogoItem>> ListarBodegasAsync(string rutEmpresa);
    Task<List<CatalogoItem>> ListarAnalisisAsync(string rutEmpresa);
    Task<List<CatalogoItem>> ListarUnidadesNegocioAsync(string rutEmpresa);
    Task<List<CatalogoItem>> ListarCobradoresAsync(string rutEmpresa);

    /// <summary>
    /// Values are stored per login and company rut, so one user can hold different values in each
    /// company.
    /// </summary>
    Task<ParametrosUsuario> LeerAsync(string login, string rutEmpresa);
    Task<bool> ExisteAsync(string login, string rutEmpresa);
    /// <summary>
    /// Failure is reported through ok and msg; check ok before trusting the save.
    /// </summary>
    Task<(bool ok, string msg)> GuardarAsync(string login, string rutEmpresa, ParametrosUsuario valores);
}
