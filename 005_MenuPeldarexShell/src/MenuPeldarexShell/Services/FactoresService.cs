/*
 * Builds the rows of one remuneration table for a given month and period. ListarAsync turns the
 * month name into a number, reads the SQL connection settings and dispatches on the type to one of
 * five loaders. Each loader queries its PELDAREX table filtered by mes and periodo, makes up a
 * description when the stored one is blank, and falls back to a built-in catalog when no row comes
 * back or no server is configured. Only SqlException is caught and logged, so rows read before a
 * failure are kept and other errors reach the caller. The two bracket loaders also derive each
 * row's lower bound from the previous row's upper bound.
 */
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Servicio para el módulo Factores de Remuneraciones.
/// </summary>
public sealed class FactoresService : IFactoresService
{
    /// <summary>
    /// Supplies the SQL connection settings, read again on every ListarAsync call.
    /// </summary>
    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public FactoresService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    // Catálogo base de factores
    private static readonly (int Codigo, string Descripcion)[] FactoresCatalogo =
    {
        (1,  "UTM"),
        (4,  "UF (Ultimo dia)"),
        (5,  "SUELDO MINIMO "),
        (6,  "SUELDO MINIMO GRATIFICACION"),
        (11, "PORCENTAJE SIS"),
        (12, "TOPE  SEG. CESANTIA (UF)"),
        (15, "TOPE  SEG. CESANTIA (UF)"),
        (16, "TOPE SIS"),
        (25, "TOPE IMPONIBLE"),
        (30, "TOPE IMPONIBLE SEGURO"),
        (43, "SIS"),
    };

    /// <summary>
    /// Fallback rows for type TRAMOS, used when the tipo 1 query of remTramos yields no rows or no
    /// server is set.
    /// </summary>
    private static readonly (int Codigo, string Descripcion)[] TramosCatalogo =
    {
        (1, "TRAMO 1"), (2, "TRAMO 2"), (3, "TRAMO 3"), (4, "TRAMO 4"),
        (5, "TRAMO 5"), (6, "TRAMO 6"), (7, "TRAMO 7"), (8, "TRAMO 8"),
    };

    /// <summary>
    /// Fallback for FAMILIAR; codes 1 to 4 line up with the letters A to D that ListarFamiliarAsync
    /// generates for blank descriptions.
    /// </summary>
    private static readonly (int Codigo, string Descripcion)[] FamiliarCatalogo =
    {
        (1, "TRAMO A"), (2, "TRAMO B"), (3, "TRAMO C"), (4, "TRAMO D"),
    };

    // Catálogo base de AFPs
    private static readonly (int CodPrevired, string Descripcion, long Rut, string Dv)[] AfpCatalogo =
    {
        (3,   "CUPRUM",    76240079, "0"),
        (5,   "HABITAT",   98000100, "8"),
        (8,   "PROVIDA",   76265736, "8"),
        (29,  "PLANVITAL", 98001200, "K"),
        (33,  "CAPITAL",   98000000, "1"),
        (34,  "MODELO",    76762250, "3"),
        (101, "EMPART",    99191000, "K"),
        (131, "SEGURITY",  1,        "9"),
    };

    // Catálogo base de ISAPREs
    private static readonly (int CodPrevired, string Descripcion, long Rut, string Dv)[] IsapresCatalogo =
    {
        (1,  "BANMEDICA",   96572800, "7"),
        (2,  "CONSALUD",    96856780, "2"),
        (3,  "VIDA TRES",   96502530, "8"),
        (4,  "COLMENA",     76408757, "7"),
        (5,  "CRUZ BLANCA", 96501450, "0"),
        (7,  "FONASA",      61603000, "0"),
        (10, "FERROSALUD",  1,        "9"),
        (17, "MAS VIDA",    1,        "9"),
    };

    /// <summary>
    /// Case-insensitive Spanish month name to 1–12 with no trimming, so "marzo" gives 3, while
    /// null, unknown text or "Marzo " with a trailing space silently fall back to the current
    /// month.
    /// </summary>
    private static int MesANumero(string mes) => mes?.ToUpperInvariant() switch
    {
        "ENERO" => 1, "FEBRERO" => 2, "MARZO" => 3, "ABRIL" => 4,
        "MAYO" => 5, "JUNIO" => 6, "JULIO" => 7, "AGOSTO" => 8,
        "SEPTIEMBRE" => 9, "OCTUBRE" => 10, "NOVIEMBRE" => 11, "DICIEMBRE" => 12,
        _ => DateTime.Now.Month
    };

    /// <summary>
    /// The type is matched case-insensitively; an unknown or null type logs a warning and returns
    /// an empty list instead of throwing.
    /// </summary>
    public async Task<List<FactorRow>> ListarAsync(string mes, int periodo, string tipo)
    {
        var lista = new List<FactorRow>();
        var mesNum = MesANumero(mes);
        // Read once here and handed to the chosen loader, which decides on its own whether the
        // database is queried at all.
        var conn = _config.LeerConexionSql();

        switch (tipo?.ToUpperInvariant())
        {
            case "FACTORES":
                return await ListarFactoresAsync(conn, mesNum, periodo);
            case "TRAMOS":
                return await ListarTramosAsync(conn, mesNum, periodo);
            case "FAMILIAR":
                return await ListarFamiliarAsync(conn, mesNum, periodo);
            case "AFP":
                return await ListarPrevisionesAsync(conn, mesNum, periodo);
            case "ISAPRES":
                return await ListarIsapresAsync(conn, mesNum, periodo);
            default:
                _log.Warn("FactoresService", $"Tipo desconocido '{tipo}'.");
                return lista;
        }
    }

    /// <summary>
    /// Unlike the other loaders, database rows win as soon as there is at least one, so a month
    /// with only some factors stored shows just those; the catalog with Valor 0 appears only when
    /// nothing came back.
    /// </summary>
    private async Task<List<FactorRow>> ListarFactoresAsync(
        ConexionSqlInfo conn, int mesNum, int periodo)
    {
        var lista = new List<FactorRow>();
        // Without connection settings or a server name the catalog is returned at once, with no
        // query and no log line.
        if (conn is null || string.IsNullOrEmpty(conn.Servidor))
        {
            foreach (var (cod, desc) in FactoresCatalogo)
                lista.Add(new FactorRow { Codigo = cod, Descripcion = desc, Valor = 0m });
            return lista;
        }

        var filasBd = new List<FactorRow>();
        try
        {
            using var sql = SqlConnectionFactory.Crear(conn, "Peldarex", 10);
            await sql.OpenAsync();

            // ISNULL keeps DBNull out of the reader so GetString and Convert below do not throw on
            // empty columns; a missing description still arrives as an empty string.
            const string sqlF = @"
                SELECT codigo, ISNULL(descripcion,''), ISNULL(valor,0)
                  FROM PELDAREX.dbo.remFactores
                 WHERE mes = @mes AND periodo = @periodo
                 ORDER BY codigo";
            using var cmd = new SqlCommand(sqlF, sql);
            cmd.CommandTimeout = 10;
            cmd.Parameters.AddWithValue("@mes", mesNum);
            cmd.Parameters.AddWithValue("@periodo", periodo);
            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                // Going through GetValue and Convert accepts any numeric column type; e.g. a row
                // (12, '', 0.6) becomes "FACTOR 12" with Valor 0.6.
                var cod = Convert.ToInt32(rdr.GetValue(0));
                var desc = rdr.GetString(1);
                if (string.IsNullOrWhiteSpace(desc)) desc = $"FACTOR {cod}";
                filasBd.Add(new FactorRow
                {
                    Codigo = cod,
                    Descripcion = desc,
                    Valor = Convert.ToDecimal(rdr.GetValue(2))
                });
            }
        }
        catch (SqlException ex)
        {
            // A conversion or other non-SQL error is not caught here and reaches the caller; rows
            // already read before a SqlException stay in filasBd and are returned as they are.
            _log.Error("FactoresService.Listar", $"mes={mesNum} periodo={periodo}", ex);
        }

        // Si hay cualquier fila en BD ese mes/periodo → usarlas TAL CUAL.
        if (filasBd.Count > 0)
        {
            _log.Info("FactoresService", $"Mes={mesNum} periodo={periodo}: " +
                                          $"{filasBd.Count} filas de BD usadas tal cual (Plan A:3678).");
            return filasBd;
        }

        // Solo si BD no devuelve NADA → mostrar catálogo completo con Valor=0 para que el
        // contador empiece a llenar manualmente.
        _log.Info("FactoresService", $"Mes={mesNum} periodo={periodo}: BD sin datos, " +
                                      $"usando catálogo Plan A ({FactoresCatalogo.Length} ítems).");
        foreach (var (cod, desc) in FactoresCatalogo)
            lista.Add(new FactorRow { Codigo = cod, Descripcion = desc, Valor = 0m });
        return lista;
    }

    /// <summary>
    /// Reads tipo 1 rows of remTramos with upper bound, factor and rebate, or the eight-bracket
    /// catalog when the list ends up empty.
    /// </summary>
    private async Task<List<FactorRow>> ListarTramosAsync(
        ConexionSqlInfo conn, int mesNum, int periodo)
    {
        var lista = new List<FactorRow>();
        if (conn is not null && !string.IsNullOrEmpty(conn.Servidor))
        {
            try
            {
                using var sql = SqlConnectionFactory.Crear(conn, "Peldarex", 10);
                await sql.OpenAsync();
                // ORDER BY codigo matters: the Desde loop below chains each row to the row before
                // it in list order.
                const string sqlT = @"
                    SELECT codigo, ISNULL(descripcion,''), ISNULL(valor_hasta,0),
                           ISNULL(factor,0), ISNULL(rebaja,0)
                      FROM PELDAREX.dbo.remTramos
                     WHERE mes = @mes AND periodo = @periodo AND tipo = 1
                     ORDER BY codigo";
                using var cmd = new SqlCommand(sqlT, sql);
                cmd.CommandTimeout = 10;
                cmd.Parameters.AddWithValue("@mes", mesNum);
                cmd.Parameters.AddWithValue("@periodo", periodo);
                using var rdr = await cmd.ExecuteReaderAsync();
                while (await rdr.ReadAsync())
                {
                    var cod = Convert.ToInt32(rdr.GetValue(0));
                    var desc = rdr.GetString(1);
                    if (string.IsNullOrWhiteSpace(desc)) desc = $"TRAMO {cod}";
                    lista.Add(new FactorRow
                    {
                        Codigo = cod,
                        Descripcion = desc,
                        Hasta = Convert.ToDecimal(rdr.GetValue(2)),
                        Factor = Convert.ToDecimal(rdr.GetValue(3)),
                        Rebaja = Convert.ToDecimal(rdr.GetValue(4))
                    });
                }
            }
            catch (SqlException ex) { _log.Error("FactoresService.Tramos", "fallo", ex); }
        }

        // Catalog rows carry only code and description; Hasta, Factor and Rebaja keep FactorRow's
        // defaults.
        if (lista.Count == 0)
            foreach (var (cod, desc) in TramosCatalogo)
                lista.Add(new FactorRow { Codigo = cod, Descripcion = desc });

        // Lower bounds are derived, not stored: the first row starts at 0 and each next one a cent
        // above the previous Hasta, e.g. Hasta 100000 gives the next Desde 100000.01. This runs
        // for catalog rows too.
        for (int i = 0; i < lista.Count; i++)
            lista[i].Desde = i == 0 ? 0m : lista[i - 1].Hasta + 0.01m;

        return lista;
    }

    /// <summary>
    /// Same pattern as the TRAMOS loader but for tipo 2 rows and four columns; the factor column
    /// lands in Rebaja and Factor is left unset.
    /// </summary>
    private async Task<List<FactorRow>> ListarFamiliarAsync(
        ConexionSqlInfo conn, int mesNum, int periodo)
    {
        var lista = new List<FactorRow>();
        if (conn is not null && !string.IsNullOrEmpty(conn.Servidor))
        {
            try
            {
                using var sql = SqlConnectionFactory.Crear(conn, "Peldarex", 10);
                await sql.OpenAsync();
                const string sqlF = @"
                    SELECT codigo, ISNULL(descripcion,''),
                           ISNULL(valor_hasta,0), ISNULL(factor,0)
                      FROM PELDAREX.dbo.remTramos
                     WHERE mes = @mes AND periodo = @periodo AND tipo = 2
                     ORDER BY codigo";
                using var cmd = new SqlCommand(sqlF, sql);
                cmd.CommandTimeout = 10;
                cmd.Parameters.AddWithValue("@mes", mesNum);
                cmd.Parameters.AddWithValue("@periodo", periodo);
                using var rdr = await cmd.ExecuteReaderAsync();
                while (await rdr.ReadAsync())
                {
                    var cod = Convert.ToInt32(rdr.GetValue(0));
                    var desc = rdr.GetString(1);
                    // Blank descriptions become a letter counted from the code: 1 gives "TRAMO A",
                    // 3 gives "TRAMO C".
                    if (string.IsNullOrWhiteSpace(desc)) desc = $"TRAMO {(char)('A' + cod - 1)}";
                    lista.Add(new FactorRow
                    {
                        Codigo = cod,
                        Descripcion = desc,
                        Hasta = Convert.ToDecimal(rdr.GetValue(2)),
                        Rebaja = Convert.ToDecimal(rdr.GetValue(3))
                    });
                }
            }
            catch (SqlException ex) { _log.Error("FactoresService.Familiar", "fallo", ex); }
        }

        if (lista.Count == 0)
            foreach (var (cod, desc) in FamiliarCatalogo)
                lista.Add(new FactorRow { Codigo = cod, Descripcion = desc });

        // Here the step between brackets is a whole unit: Hasta 500 makes the next Desde 501.
        for (int i = 0; i < lista.Count; i++)
            lista[i].Desde = i == 0 ? 0m : lista[i - 1].Hasta + 1m;
        return lista;
    }

    /// <summary>
    /// Loads the AFP rows of remPrevisiones, putting cotizacion in Valor and copying the Previred
    /// code into both CodPrevired and Codigo.
    /// </summary>
    private async Task<List<FactorRow>> ListarPrevisionesAsync(
        ConexionSqlInfo conn, int mesNum, int periodo)
    {
        var lista = new List<FactorRow>();
        if (conn is not null && !string.IsNullOrEmpty(conn.Servidor))
        {
            try
            {
                using var sql = SqlConnectionFactory.Crear(conn, "Peldarex", 10);
                await sql.OpenAsync();

                const string sqlP = @"
                    SELECT ISNULL(codPrevired,0), ISNULL(descripcion,''),
                           ISNULL(cotizacion,0), ISNULL(rut,0), ISNULL(dv,'')
                      FROM PELDAREX.dbo.remPrevisiones
                     WHERE mes = @mes AND periodo = @periodo
                     ORDER BY codPrevired";
                using var cmd = new SqlCommand(sqlP, sql);
                cmd.CommandTimeout = 10;
                cmd.Parameters.AddWithValue("@mes", mesNum);
                cmd.Parameters.AddWithValue("@periodo", periodo);
                using var rdr = await cmd.ExecuteReaderAsync();
                while (await rdr.ReadAsync())
                {
                    // ISNULL turns a missing rut into 0, so Rut becomes "0", and a missing dv into
                    // an empty string.
                    var cod = Convert.ToInt32(rdr.GetValue(0));
                    var desc = rdr.GetString(1);
                    if (string.IsNullOrWhiteSpace(desc)) desc = $"AFP {cod}";
                    lista.Add(new FactorRow
                    {
                        CodPrevired = cod,
                        Codigo = cod,
                        Descripcion = desc,
                        Valor = Convert.ToDecimal(rdr.GetValue(2)),
                        Rut = rdr.GetValue(3)?.ToString() ?? "",
                        Dv = rdr.GetString(4)
                    });
                }
            }
            catch (SqlException ex) { _log.Error("FactoresService.Previsiones", "fallo", ex); }
        }

        // The numeric catalog rut is turned into text so fallback rows have the same shape as
        // database rows.
        if (lista.Count == 0)
            foreach (var (cod, desc, rut, dv) in AfpCatalogo)
                lista.Add(new FactorRow { CodPrevired = cod, Codigo = cod, Descripcion = desc, Rut = rut.ToString(), Dv = dv });
        return lista;
    }

    /// <summary>
    /// Same shape as the AFP loader, reading remIsapres without a contribution column, so Valor
    /// stays unset.
    /// </summary>
    private async Task<List<FactorRow>> ListarIsapresAsync(
        ConexionSqlInfo conn, int mesNum, int periodo)
    {
        var lista = new List<FactorRow>();
        if (conn is not null && !string.IsNullOrEmpty(conn.Servidor))
        {
            try
            {
                using var sql = SqlConnectionFactory.Crear(conn, "Peldarex", 10);
                await sql.OpenAsync();
                const string sqlI = @"
                    SELECT ISNULL(codprevired,0), ISNULL(descripcion,''),
                           ISNULL(rut,0), ISNULL(dv,'')
                      FROM PELDAREX.dbo.remIsapres
                     WHERE mes = @mes AND periodo = @periodo
                     ORDER BY codprevired";
                using var cmd = new SqlCommand(sqlI, sql);
                cmd.CommandTimeout = 10;
                cmd.Parameters.AddWithValue("@mes", mesNum);
                cmd.Parameters.AddWithValue("@periodo", periodo);
                using var rdr = await cmd.ExecuteReaderAsync();
                while (await rdr.ReadAsync())
                {
                    var cod = Convert.ToInt32(rdr.GetValue(0));
                    var desc = rdr.GetString(1);
                    if (string.IsNullOrWhiteSpace(desc)) desc = $"ISAPRE {cod}";
                    lista.Add(new FactorRow
                    {
                        CodPrevired = cod,
                        Codigo = cod,
                        Descripcion = desc,
                        Rut = rdr.GetValue(2)?.ToString() ?? "",
                        Dv = rdr.GetString(3)
                    });
                }
            }
            catch (SqlException ex) { _log.Error("FactoresService.Isapres", "fallo", ex); }
        }

        // Catalog fallback, used when the query returns nothing, no server is configured or a
        // SqlException struck before the first row.
        if (lista.Count == 0)
            foreach (var (cod, desc, rut, dv) in IsapresCatalogo)
                lista.Add(new FactorRow { CodPrevired = cod, Codigo = cod, Descripcion = desc, Rut = rut.ToString(), Dv = dv });
        return lista;
    }
}
