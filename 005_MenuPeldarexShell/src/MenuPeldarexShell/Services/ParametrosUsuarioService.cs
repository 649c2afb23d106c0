using System.Collections.Generic;
using System.Threading.Tasks;
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Valores por defecto del usuario en una empresa (sucursal, vendedor, bodega, análisis de venta,
/// unidad de negocio y cobrador), en <c>PELDAREX_{rut}.dbo.priParametrosUsuario</c>. Se guardan con
/// el procedimiento <c>priParametrosUsuarios_updsert</c>, como el menú VB (Usuarios.vb).
/// Los catálogos salen de las tablas de la misma BD de la empresa.
/// </summary>
public sealed class ParametrosUsuarioService : IParametrosUsuarioService
{
    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public ParametrosUsuarioService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    private SqlConnection? AbrirCliente(string rutEmpresa)
    {
        var ci = _config.LeerConexionSql();
        if (ci is null || string.IsNullOrEmpty(ci.Servidor)) return null;
        // Solo un rut numérico positivo arma el nombre de la BD.
        if (!long.TryParse((rutEmpresa ?? "").Trim(), out var rutNum) || rutNum <= 0)
        {
            _log.Warn("ParamUsr.AbrirCliente", $"rutEmpresa '{rutEmpresa}' no es numérico — bloqueado.");
            return null;
        }
        return SqlConnectionFactory.Crear(ci, $"PELDAREX_{rutNum}", timeoutSegundos: 10);
    }

    // ------------------------------------------------------------------
    // Catálogos: código + descripción. La consulta viene siempre de los
    // literales de los métodos públicos de abajo.
    // ------------------------------------------------------------------

    private async Task<List<CatalogoItem>> ListarCatalogoAsync(string rutEmpresa, string query, string nombreLog)
    {
        var lista = new List<CatalogoItem>();
        using var sql = AbrirCliente(rutEmpresa);
        if (sql is null) return lista;
        try
        {
            await sql.OpenAsync();
            using var cmd = new SqlCommand(query, sql) { CommandTimeout = 10 };
            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                // Códigos guardados como texto: los que no son números no entran al combo.
                if (rdr.IsDBNull(0) || !int.TryParse(Convert.ToString(rdr.GetValue(0))?.Trim(), out var codigo)) continue;
                lista.Add(new CatalogoItem
                {
                    Codigo = codigo,
                    Descripcion = rdr.IsDBNull(1) ? "" : Convert.ToString(rdr.GetValue(1))!.Trim(),
                });
            }
        }
        catch (SqlException ex)
        {
            _log.Error($"ParamUsr.{nombreLog}", $"rut={rutEmpresa}", ex);
        }
        return lista;
    }

    public Task<List<CatalogoItem>> ListarSucursalesAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "SELECT codsuc, nomsuc FROM PriSucursales ORDER BY codsuc", "Sucursales");

    public Task<List<CatalogoItem>> ListarVendedoresAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "SELECT codven, nomven FROM venVendedores ORDER BY codven", "Vendedores");

    public Task<List<CatalogoItem>> ListarBodegasAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "SELECT codbod, nombod FROM invBodegas ORDER BY codbod", "Bodegas");

    public Task<List<CatalogoItem>> ListarAnalisisAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "SELECT codana, nomana FROM venAnalisisVentas ORDER BY codana", "Analisis");

    public Task<List<CatalogoItem>> ListarUnidadesNegocioAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "SELECT codunineg, nomunineg FROM priUnidadesNegocio ORDER BY codunineg", "UnidadesNegocio");

    public Task<List<CatalogoItem>> ListarCobradoresAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "SELECT codcob, nomcob FROM cobCobradores ORDER BY codcob", "Cobradores");

    // ------------------------------------------------------------------
    // Leer / existe / guardar en priParametrosUsuario.
    // ------------------------------------------------------------------

    public async Task<ParametrosUsuario> LeerAsync(string login, string rutEmpresa)
    {
        // Sin fila, sin conexión o con error: todos los valores en 0.
        var p = new ParametrosUsuario();
        using var sql = AbrirCliente(rutEmpresa);
        if (sql is null || string.IsNullOrWhiteSpace(login)) return p;
        try
        {
            await sql.OpenAsync();
            using var cmd = new SqlCommand(
                "SELECT sucursal, vendedor, bodega, analisisventa, unineg, cobrador " +
                "FROM priParametrosUsuario WHERE login = @login", sql)
            { CommandTimeout = 5 };
            cmd.Parameters.AddWithValue("@login", login);
            using var rdr = await cmd.ExecuteReaderAsync();
            if (await rdr.ReadAsync())
            {
                p.Sucursal      = Entero(rdr.GetValue(0));
                p.Vendedor      = Entero(rdr.GetValue(1));
                p.Bodega        = Entero(rdr.GetValue(2));
                p.AnalisisVenta = Entero(rdr.GetValue(3));
                p.UnidadNegocio = Entero(rdr.GetValue(4));
                p.Cobrador      = Entero(rdr.GetValue(5));
            }
        }
        catch (SqlException ex)
        {
            _log.Error("ParamUsr.Leer", $"login={login} rut={rutEmpresa}", ex);
        }
        return p;
    }

    public async Task<bool> ExisteAsync(string login, string rutEmpresa)
    {
        using var sql = AbrirCliente(rutEmpresa);
        if (sql is null || string.IsNullOrWhiteSpace(login)) return false;
        try
        {
            await sql.OpenAsync();
            using var cmd = new SqlCommand(
                "SELECT COUNT(1) FROM priParametrosUsuario WHERE login = @login", sql)
            { CommandTimeout = 5 };
            cmd.Parameters.AddWithValue("@login", login);
            return Convert.ToInt32(await cmd.ExecuteScalarAsync()) > 0;
        }
        catch (SqlException ex)
        {
            _log.Error("ParamUsr.Existe", $"login={login} rut={rutEmpresa}", ex);
            return false;
        }
    }

    public async Task<(bool ok, string msg)> GuardarAsync(string login, string rutEmpresa, ParametrosUsuario valores)
    {
        if (string.IsNullOrWhiteSpace(login)) return (false, "Login vacío.");
        using var sql = AbrirCliente(rutEmpresa);
        if (sql is null) return (false, "Sin conexión SQL configurada para la empresa.");
        try
        {
            await sql.OpenAsync();
            // Mismo orden de argumentos que el menú VB: login, sucursal, vendedor, bodega,
            // análisis de venta, unidad de negocio y cobrador (como texto).
            using var cmd = new SqlCommand(
                "EXEC priParametrosUsuarios_updsert @login, @suc, @ven, @bod, @ana, @uneg, @cob", sql)
            { CommandTimeout = 10 };
            cmd.Parameters.AddWithValue("@login", login);
            cmd.Parameters.AddWithValue("@suc", valores.Sucursal.ToString());
            cmd.Parameters.AddWithValue("@ven", valores.Vendedor.ToString());
            cmd.Parameters.AddWithValue("@bod", valores.Bodega.ToString());
            cmd.Parameters.AddWithValue("@ana", valores.AnalisisVenta.ToString());
            cmd.Parameters.AddWithValue("@uneg", valores.UnidadNegocio.ToString());
            cmd.Parameters.AddWithValue("@cob", valores.Cobrador.ToString());
            await cmd.ExecuteNonQueryAsync();
            return (true, "Datos guardados correctamente.");
        }
        catch (Exception ex)
        {
            _log.Error("ParamUsr.Guardar", $"login={login} rut={rutEmpresa}", ex);
            return (false, $"No fue posible guardar parámetros de usuario: {ex.Message}");
        }
    }

    private static int Entero(object valor)
        => valor is null || valor is DBNull || !int.TryParse(Convert.ToString(valor)?.Trim(), out var n) ? 0 : n;
}
