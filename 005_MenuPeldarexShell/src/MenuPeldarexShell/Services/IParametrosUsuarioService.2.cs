using System.Collections.Generic;
using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    /// <summary>
    /// The nullable strings pair with the catalog lists below. Cobranza, MostrarUC and ConIva are
    /// ints, not bools.
    /// </summary>
    public record ParametrosUsuario(string? Sucursal, string? Vendedor, string? Bodega, string? Analisis, string? UnidadNegocio, int Cobranza, decimal StockMinimo, int MostrarUC, int ConIva);

    /// <summary>
    /// Codigo is a string, unlike PerfilItem's integer code.
    /// </summary>
    public record CatalogoItem(string Codigo, string Descripcion);

    public interface IParametrosUsuarioService
    {
        Task<List<CatalogoItem>> ListarSucursalesAsync(string rutEmpresa);
        Task<List<CatalogoItem>> ListarVendedoresAsync(string rutEmpresa);
        Task<List<CatalogoItem>> ListarBodegasAsync(string rutEmpresa);
        Task<List<CatalogoItem>> ListarAnalisisAsync(string rutEmpresa);
        Task<List<CatalogoItem>> ListarUnidadesNegocioAsync(string rutEmpresa);
        Task<List<CatalogoItem>> ListarCobradoresAsync(string rutEmpresa);
        Task<ParametrosUsuario> LeerAsync(string login, string rutEmpresa);
        Task<bool> ExisteAsync(string login, string rutEmpresa);
        /// <summary>
        /// Check ok before trusting the save; msg carries the text for the user.
        /// </summary>
        Task<(bool ok, string msg)> GuardarAsync(string login, string rutEmpresa, ParametrosUsuario valores);
    }
}
