/*
 * Serves location catalogs (regions, communes of one region, countries) as id/description lists by
 * running fixed SQL queries through one shared helper. Each public method passes its query and any
 * named parameters to EjecutarAsync, which reads the SQL connection settings, opens a connection
 * through SqlConnectionFactory and maps column 0 to Id and column 1 to Descripcion. Every query
 * unions a synthetic row with id 0 into the real rows. Missing configuration or a SqlException
 * yields an empty or partial list instead of an exception.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services;

// ============================================================
//   API DE UBICACIÓN VÍA SQL — Tablas PELDAREX.dbo.{Region,
//   Comuna, Paises}. Estas tablas pertenecen a la BD Peldarex
//   y exponen catálogos de ubicación para los modales.
//
//   Cada consulta agrega un item sintético con id=0 y texto
//   "Seleccione..." a la lista.
// ============================================================
public sealed class UbicacionService : IUbicacionService
{
    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public UbicacionService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    /// <summary>
    /// Parameters are name/value pairs added with AddWithValue; with no server configured the empty
    /// list is returned before any socket is opened.
    /// </summary>
    private async Task<List<UbicacionItem>> EjecutarAsync(string query, params (string P, object V)[] parametros)
    {
        var lista = new List<UbicacionItem>();
        var conn = _config.LeerConexionSql();
        if (conn is null || string.IsNullOrEmpty(conn.Servidor)) return lista;

        try
        {
            await using var sql = SqlConnectionFactory.Crear(conn);
            await sql.OpenAsync();
            await using var cmd = new SqlCommand(query, sql);
            // Timeout 10 s para no bloquear los combos de
            // Región/Comuna/País con el default de 30 s.
            cmd.CommandTimeout = 10;
            foreach (var (p, v) in parametros) cmd.Parameters.AddWithValue(p, v);

            await using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                // A null id becomes 0 and a null description becomes an empty string;
                // Convert.ToInt32 accepts any numeric id column type.
                lista.Add(new UbicacionItem
                {
                    Id          = rdr.IsDBNull(0) ? 0 : Convert.ToInt32(rdr.GetValue(0)),
                    Descripcion = rdr.IsDBNull(1) ? "" : rdr.GetString(1)
                });
            }
        }
        catch (SqlException ex) { _log.Error("Ubicacion", query, ex); }
        return lista;
    }

    /// <summary>
    /// Ordering by idRegion puts the id-0 placeholder first when real region ids are positive.
    /// </summary>
    public Task<List<UbicacionItem>> ListarRegionesAsync() =>
        EjecutarAsync("SELECT 0 AS idRegion, 'Seleccione...' AS descripcion UNION SELECT idRegion, descripcion FROM PELDAREX.dbo.Region ORDER BY idRegion");

    public Task<List<UbicacionItem>> ListarComunasPorRegionAsync(int idRegion)
    {
        // Ids of 0 or less skip the database and return a single placeholder row asking for a
        // region first.
        if (idRegion <= 0)
            return Task.FromResult(new List<UbicacionItem> { new() { Id = 0, Descripcion = "Seleccione región..." } });
        return EjecutarAsync(
            "SELECT 0 AS idComuna, 'Seleccione...' AS descripcion UNION SELECT idComuna, descripcion FROM PELDAREX.dbo.Comuna WHERE idRegion = @idRegion ORDER BY descripcion",
            ("@idRegion", idRegion));
    }

    public Task<List<UbicacionItem>> ListarPaisesAsync() =>
        EjecutarAsync("SELECT 0 AS id, 'Seleccione...' AS Pais UNION SELECT id, Pais FROM PELDAREX.dbo.Paises ORDER BY Pais");
}
