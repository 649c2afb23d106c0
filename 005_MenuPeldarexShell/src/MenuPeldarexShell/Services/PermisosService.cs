using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Microsoft.Data.SqlClient;
using System.Data.Common;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Catálogo de perfiles y lectura/escritura de los 6 perfiles por
/// usuario. Cada perfil vive en su propia BD-cliente con el mismo
/// patrón <c>Codigo / Nombre</c>:
/// <list type="bullet">
///   <item><c>PELDAREX_{rut}.dbo.conPerfiles</c> — Contabilidad</item>
///   <item><c>PELDAREX_{rut}.dbo.cobPerfiles</c> — Finanzas</item>
///   <item><c>PELDAREX_{rut}.dbo.invPerfiles</c> — Inventario</item>
///   <item><c>PELDAREX_{rut}.dbo.venPerfiles</c> — Ventas</item>
///   <item><c>PELDAREX_{rut}.dbo.remPerfiles</c> — Remuneraciones / ex-RRHH</item>
///   <item><c>PELDAREX_{rut}.dbo.proPerfiles</c> — Producción</item>
/// </list>
/// El valor guardado en <c>Usuarios.perfilXXX</c> mapea directamente
/// a la columna <c>Codigo</c> del catálogo. Código 0 = "(sin perfil)".
///
/// Solo se leen PELDAREX_{rut} y la tabla <c>PELDAREX.dbo.Usuarios</c>.
/// Toda escritura vía ADO.NET parametrizado.
/// </summary>
public sealed class PermisosService : IPermisosService
{
    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public PermisosService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    private SqlConnection? AbrirCliente(string rutEmpresa)
    {
        var ci = _config.LeerConexionSql();
        if (ci is null || string.IsNullOrEmpty(ci.Servidor)) return null;

        // Only a positive number is accepted, and the catalog name is rebuilt from the parsed
        // value. For example, " 123 " becomes PELDAREX_123, so no other text reaches the database
        // name. If this fails, the method returns null and callers get an empty list.
        if (!long.TryParse((rutEmpresa ?? "").Trim(), out var rutNum) || rutNum <= 0)
        {
            _log.Warn("Permisos.AbrirCliente", $"rutEmpresa '{rutEmpresa}' no es numérico — bloqueado.");
            return null;
        }
        var initialCatalog = $"PELDAREX_{rutNum}";
        return SqlConnectionFactory.Crear(ci, initialCatalog, timeoutSegundos: 10);
    }

    // ------------------------------------------------------------------
    // Catálogos por perfil — todos comparten el mismo SELECT y el item
    // sintético "(SIN PERFIL)". La única diferencia es el nombre de la
    // tabla dentro de PELDAREX_{rut}.
    // ------------------------------------------------------------------

    private async Task<List<PerfilItem>> ListarCatalogoAsync(
        string rutEmpresa, string tabla, string nombreLog)
    {
        var lista = new List<PerfilItem>();
        using var sql = AbrirCliente(rutEmpresa);
        // If there is no configuration or the rut is invalid, the list comes back empty. It does
        // not even contain the "(SIN PERFIL)" item.
        if (sql is null) return lista;

        try
        {
            await sql.OpenAsync();
            // UNION (not UNION ALL) removes duplicate rows. The synthetic row 0 "(SIN PERFIL)" is
            // always added, but ORDER BY Nombre decides its position, so it is not guaranteed to
            // be first. The table name is interpolated, and it only ever comes from the six
            // literals passed by the public wrappers below.
            var query =
                $"SELECT 0 AS Codigo, '(SIN PERFIL)' AS Nombre " +
                $"UNION " +
                $"SELECT Codigo, Nombre FROM {tabla} " +
                $"ORDER BY Nombre";
            using var cmd = new SqlCommand(query, sql) { CommandTimeout = 10 };
            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                lista.Add(new PerfilItem
                {
                    Codigo = rdr.IsDBNull(0) ? 0 : Convert.ToInt32(rdr.GetValue(0)),
                    Nombre = rdr.IsDBNull(1) ? "" : rdr.GetString(1),
                });
            }
        }
        catch (SqlException ex)
        {
            // Only SqlException is caught. Rows read before the failure stay in the returned list,
            // so the list may be partial.
            _log.Error($"Permisos.{nombreLog}", $"rut={rutEmpresa}", ex);
        }
        return lista;
    }

    public Task<List<PerfilItem>> ListarContabilidadAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "conPerfiles", "Contabilidad");

    public Task<List<PerfilItem>> ListarFinanzasAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "cobPerfiles", "Finanzas");

    public Task<List<PerfilItem>> ListarInventarioAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "invPerfiles", "Inventario");

    public Task<List<PerfilItem>> ListarVentasAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "venPerfiles", "Ventas");

    /// <summary>
    /// The log tag is "RRHH", not "Remuneraciones".
    /// </summary>
    public Task<List<PerfilItem>> ListarRemuneracionesAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "remPerfiles", "RRHH");

    public Task<List<PerfilItem>> ListarProduccionAsync(string rutEmpresa)
        => ListarCatalogoAsync(rutEmpresa, "proPerfiles", "Produccion");

    // ------------------------------------------------------------------
    // Leer / escribir permisos del usuario en PELDAREX.dbo.Usuarios.
    // Sin sp_ — queries simples parametrizadas.
    // ------------------------------------------------------------------

    public async Task<PermisosUsuario> LeerAsync(string login)
    {
        // An unknown login, missing configuration or SQL error all return every profile as 0. The
        // caller cannot tell these cases apart from a user who has no profiles.
        var p = new PermisosUsuario();
        var ci = _config.LeerConexionSql();
        if (ci is null || string.IsNullOrEmpty(ci.Servidor)) return p;

        try
        {
            using var sql = SqlConnectionFactory.Crear(ci, "Peldarex", timeoutSegundos: 10);
            await sql.OpenAsync();
            // ISNULL turns a NULL column into 0, which is the "(sin perfil)" code.
            using var cmd = new SqlCommand(
                "SELECT ISNULL(perfilCon,0), ISNULL(perfilFin,0), ISNULL(perfilInv,0), " +
                "       ISNULL(perfilVen,0), ISNULL(perfilRem,0), ISNULL(perfilPro,0) " +
                "FROM PELDAREX.dbo.Usuarios WHERE login = @login", sql)
            { CommandTimeout = 5 };
            cmd.Parameters.AddWithValue("@login", login);
            using var rdr = await cmd.ExecuteReaderAsync();
            if (await rdr.ReadAsync())
            {
                p.Contabilidad   = Convert.ToInt32(rdr.GetValue(0));
                p.Finanzas       = Convert.ToInt32(rdr.GetValue(1));
                p.Inventario     = Convert.ToInt32(rdr.GetValue(2));
                p.Ventas         = Convert.ToInt32(rdr.GetValue(3));
                p.Remuneraciones = Convert.ToInt32(rdr.GetValue(4));
                p.Produccion     = Convert.ToInt32(rdr.GetValue(5));
            }
        }
        catch (SqlException ex)
        {
            _log.Error("Permisos.Leer", "Error leyendo permisos.", ex);
        }
        return p;
    }

    public async Task<(bool ok, string msg)> GuardarAsync(string login, PermisosUsuario p)
    {
        // A blank login is rejected before reading the configuration. LeerAsync does no such
        // check.
        if (string.IsNullOrWhiteSpace(login)) return (false, "Login vacío.");
        var ci = _config.LeerConexionSql();
        if (ci is null || string.IsNullOrEmpty(ci.Servidor))
            return (false, "Sin conexión SQL configurada.");

        try
        {
            using var sql = SqlConnectionFactory.Crear(ci, "Peldarex", timeoutSegundos: 10);
            await sql.OpenAsync();
            using var cmd = new SqlCommand(
                "UPDATE PELDAREX.dbo.Usuarios SET " +
                "  perfilCon=@c, perfilFin=@f, perfilInv=@i, " +
                "  perfilVen=@v, perfilRem=@r, perfilPro=@p WHERE login=@login", sql)
            { CommandTimeout = 10 };
            cmd.Parameters.AddWithValue("@c", p.Contabilidad);
            cmd.Parameters.AddWithValue("@f", p.Finanzas);
            cmd.Parameters.AddWithValue("@i", p.Inventario);
            cmd.Parameters.AddWithValue("@v", p.Ventas);
            cmd.Parameters.AddWithValue("@r", p.Remuneraciones);
            cmd.Parameters.AddWithValue("@p", p.Produccion);
            cmd.Parameters.AddWithValue("@login", login);

            // Zero affected rows means no row matched the login. This is reported as a missing
            // user, not as an error.
            var n = await cmd.ExecuteNonQueryAsync();
            return n > 0
                ? (true, $"Permisos guardados para '{login}'.")
                : (false, $"Usuario '{login}' no existe en PELDAREX.dbo.Usuarios.");
        }
        catch (Exception ex)
        {
            _log.Error("Permisos.Guardar", "Error guardando permisos.", ex);
            return (false, $"Error guardando permisos: {ex.Message}");
        }
    }
}
