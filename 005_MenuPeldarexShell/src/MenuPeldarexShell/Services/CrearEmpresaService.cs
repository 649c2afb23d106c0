using System.Diagnostics;
using Microsoft.Data.SqlClient;
using Microsoft.SqlServer.Management.Common;
using Microsoft.SqlServer.Management.Smo;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Creates and prepares company databases named PELDAREX_{rut}, plus an optional
/// PELDAREX_{rut}_ARCHIVOS. Every operation opens its own connection. The creation steps report
/// errors as (false, message) instead of throwing, while EliminarBdAsync throws.
/// </summary>
public sealed class CrearEmpresaService : ICrearEmpresaService
{
    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public CrearEmpresaService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log    = log;
    }

    // ── Helpers de conexión ───────────────────────────────────────────────

    public bool TieneConexionSql()
    {
        var c = _config.LeerConexionSql();
        // Only the server name is checked, so missing credentials surface later when a connection
        // is opened.
        return c is not null && !string.IsNullOrEmpty(c.Servidor);
    }

    private (string srv, string usr, string pass) CredencialesSql()
    {
        var c    = _config.LeerConexionSql()
                   ?? throw new InvalidOperationException("Sin conexión SQL.");
        var pass = PeldarexEncryption.Desencriptar(c.PassCifrado);
        return (c.Servidor, c.Usuario, pass);
    }

    // Cadena de conexión con timeout amplio (40 s) para servidores en LAN lenta.
    private string BuildConnStr(string bd)
    {
        // Each call reads the configuration and decrypts the password again. A missing
        // configuration throws InvalidOperationException.
        var (srv, usr, pass) = CredencialesSql();
        return $"Data Source={srv};Initial Catalog={bd};Persist Security Info=True;" +
               $"User ID={usr};Password={pass};Connect Timeout=40;Pooling=true;" +
               $"TrustServerCertificate=true;Application Name=MenuPeldarexShell";
    }


    // ── BdExisteAsync ─────────────────────────────────────────────────────

    /// <summary>Verifica que exista PELDAREX_{rut} en el servidor.</summary>
    public Task<bool> BdExisteAsync(long rutEmpresa)
        => DbExisteNombreAsync($"PELDAREX_{rutEmpresa}");

    // ── ListarBdsOrigenAsync ──────────────────────────────────────────────

    /// <summary>
    /// Lista las BDs que el usuario puede usar como plantilla para la copia del
    /// sistema nuevo:
    ///   • Si la conexión SQL tiene un RUT de cliente, las del MISMO cliente (filtra por
    ///     <c>Empresas.rut_cliente</c>). El label es "Razón social — PELDAREX_XXX" para que el
    ///     usuario reconozca el RUT.
    ///   • Si no, todas las PELDAREX_* del servidor (sin las _ARCHIVOS).
    /// </summary>
    public async Task<List<BdOrigenItem>> ListarBdsOrigenAsync()
    {
        var lista = new List<BdOrigenItem>();
        try
        {
            // Filtro por cliente activo: leemos su RUT de la conexión y filtramos
            // por la columna rut_cliente de la tabla Empresas.
            long.TryParse(_config.LeerConexionSql()?.RutCliente ?? "0", out long rutCliente);

            using var sql = new SqlConnection(BuildConnStr("PELDAREX"));
            await sql.OpenAsync();

            // A missing or non-numeric RutCliente parses as 0, which lists every PELDAREX_ database
            // without a client filter.
            if (rutCliente > 0)
            {
                // The join keeps only companies whose database exists on the server. UPPER makes
                // the name match independent of the server collation.
                using var cmd = new SqlCommand(
                    "SELECT DISTINCT e.rut, e.empresa " +
                    "FROM PELDAREX.dbo.Empresas e " +
                    "INNER JOIN sys.databases d ON UPPER('PELDAREX_' + CONVERT(varchar(20), e.rut)) = UPPER(d.name) " +
                    "WHERE e.rut_cliente = @rc " +
                    "ORDER BY e.empresa", sql) { CommandTimeout = 15 };
                cmd.Parameters.AddWithValue("@rc", rutCliente);
                using var rdr = await cmd.ExecuteReaderAsync();
                while (await rdr.ReadAsync())
                {
                    // The rut column is read through ToString so that any numeric or text type
                    // works. Rows with an empty rut are skipped.
                    var rut      = rdr.GetValue(0)?.ToString()?.Trim() ?? "";
                    var empresa  = rdr.IsDBNull(1) ? "" : rdr.GetString(1).Trim();
                    if (string.IsNullOrEmpty(rut)) continue;
                    var nombreBd = "PELDAREX_" + rut;
                    var display  = string.IsNullOrEmpty(empresa) ? nombreBd : $"{empresa} — {nombreBd}";
                    lista.Add(new BdOrigenItem(nombreBd, display));
                }
            }
            else
            {
                // Sin cliente activo: todas las PELDAREX_* del servidor sin filtrar.
                using var cmd2 = new SqlCommand(
                    "SELECT name FROM sys.databases " +
                    "WHERE name LIKE 'PELDAREX\\_%' ESCAPE '\\' " +
                    "AND name NOT LIKE '%\\_ARCHIVOS' ESCAPE '\\' " +
                    "ORDER BY name", sql) { CommandTimeout = 15 };
                // Underscore is a LIKE wildcard, so it is escaped to match the literal "PELDAREX_"
                // prefix and "_ARCHIVOS" suffix.
                using var rdr2 = await cmd2.ExecuteReaderAsync();
                while (await rdr2.ReadAsync())
                {
                    var nombre = rdr2.GetString(0).Trim();
                    lista.Add(new BdOrigenItem(nombre, nombre));
                }
            }
        }
        catch (Exception ex)
        {
            // Any error is logged, and whatever was read so far is returned, possibly an empty
            // list.
            _log.Warn("CrearEmpresa.ListarBdsOrigen", "No se pudo listar BDs origen: " + ex.Message);
        }
        return lista;
    }

    // ── Línea A2: nuevas operaciones para "Crear BD y Copiar Sistema" ─────

    private async Task<bool> DbExisteNombreAsync(string nombreBd)
    {
        try
        {
            using var sql = new SqlConnection(BuildConnStr("MASTER"));
            await sql.OpenAsync();
            using var cmd = new SqlCommand("SELECT 1 FROM sys.databases WHERE name = @n", sql)
                { CommandTimeout = 10 };
            cmd.Parameters.AddWithValue("@n", nombreBd);
            // ExecuteScalar gives null when no row matches.
            return await cmd.ExecuteScalarAsync() != null;
        }
        catch (Exception ex)
        {
            _log.Error("CrearEmpresa.DbExiste", $"bd={nombreBd}", ex);
            // Errors return false, so callers cannot tell a missing database from a failed lookup.
            return false;
        }
    }

    /// <summary>
    /// RUTs que NUNCA pueden eliminarse desde este shell — son clientes reales y
    /// no se permite DROP DATABASE sobre ellos.
    /// </summary>
    private static readonly HashSet<long> _rutsProtegidos = new() { 76377910 };

    /// <summary>
    /// Borra PELDAREX_{rut} y PELDAREX_{rut}_ARCHIVOS si existen.
    /// Usado SOLO para deshacer un intento fallido de creación (BD vacía recién hecha por
    /// este mismo flujo). NUNCA debe invocarse con la BD origen.
    /// Bloquea RUTs en <see cref="_rutsProtegidos"/> como red de seguridad.
    /// </summary>
    public async Task EliminarBdAsync(long rutEmpresa)
    {
        // The protected check comes before any logging or connection. It throws rather than
        // returning, so the caller must handle the refusal.
        if (_rutsProtegidos.Contains(rutEmpresa))
        {
            _log.Warn("CrearEmpresa.EliminarBd",
                $"BLOQUEADO: intento de DROP de RUT protegido {rutEmpresa}. " +
                $"Modificar _rutsProtegidos en CrearEmpresaService para desbloquear.");
            throw new InvalidOperationException(
                $"PELDAREX_{rutEmpresa} es una base de datos protegida (cliente real). " +
                $"No se permite eliminarla desde este shell.");
        }
        _log.Warn("CrearEmpresa.EliminarBd", $"DROP DATABASE PELDAREX_{rutEmpresa} (+_ARCHIVOS si existe) — iniciando...");
        // The drop runs from MASTER because a session cannot drop the database it is connected to.
        using var sql = new SqlConnection(BuildConnStr("MASTER"));
        await sql.OpenAsync();
        var sql_drop =
            $"IF DB_ID('PELDAREX_{rutEmpresa}') IS NOT NULL BEGIN " +
            $"  ALTER DATABASE [PELDAREX_{rutEmpresa}] SET SINGLE_USER WITH ROLLBACK IMMEDIATE; " +
            $"  DROP DATABASE [PELDAREX_{rutEmpresa}]; END " +
            $"IF DB_ID('PELDAREX_{rutEmpresa}_ARCHIVOS') IS NOT NULL BEGIN " +
            $"  ALTER DATABASE [PELDAREX_{rutEmpresa}_ARCHIVOS] SET SINGLE_USER WITH ROLLBACK IMMEDIATE; " +
            $"  DROP DATABASE [PELDAREX_{rutEmpresa}_ARCHIVOS]; END";
        using var cmd = new SqlCommand(sql_drop, sql) { CommandTimeout = 120 };
        await cmd.ExecuteNonQueryAsync();
        _log.Warn("CrearEmpresa.EliminarBd", $"DROP de PELDAREX_{rutEmpresa} (+_ARCHIVOS) — EJECUTADO.");
    }

    /// <summary>
    /// Crea la BD <c>PELDAREX_{rut}</c> clonándola desde <paramref name="bdOrigen"/> con el SP
    /// <c>nueva_empresa</c> y luego la limpia de registros. Si existe la BD de archivos del
    /// origen, la clona con <c>nueva_empresa_archivo</c> y la limpia también.
    /// </summary>
    public async Task<(bool ok, string msg)> CrearYCopiarEsquemaAsync(
        string bdOrigen, long rutEmpresa,
        IProgress<EtapaCreacion> progreso,
        CancellationToken ct = default)
    {
        // The clone procedures take the RUT, not the database name. For example, "PELDAREX_123"
        // becomes "123", with the prefix matched case-insensitively. A value without the prefix is
        // passed as it stands.
        var rutOrigen = bdOrigen.StartsWith("PELDAREX_", StringComparison.OrdinalIgnoreCase)
            ? bdOrigen.Substring("PELDAREX_".Length)
            : bdOrigen;
        var bdNueva    = $"PELDAREX_{rutEmpresa}";
        var bdNuevaArch = bdNueva + "_ARCHIVOS";
        // Existence is checked on the full origin name, so PELDAREX_123 gives PELDAREX_123_ARCHIVOS.
        var bdOrigenArch= bdOrigen + "_ARCHIVOS";
        try
        {
            // Nothing created here is undone on failure, and the error is returned as (false,
            // message). The archive timings stay 0 when that stage is skipped.
            var sw_total = Stopwatch.StartNew();
            long msLimpiaArch = 0, msCloneArch = 0;
            progreso.Report(new EtapaCreacion { Etapa = "CLONANDO BASE DE DATOS", Mensaje = bdNueva });
            var sw = Stopwatch.StartNew();
            await EjecutarSpClonAsync("nueva_empresa", rutOrigen, rutEmpresa, ct);
            long msCloneMain = sw.ElapsedMilliseconds;

            progreso.Report(new EtapaCreacion { Etapa = "PREPARANDO DATOS DE LA EMPRESA NUEVA", Mensaje = bdNueva });
            sw.Restart();
            await EjecutarLimpiarRegistrosAsync(bdNueva, ct);
            long msLimpiaMain = sw.ElapsedMilliseconds;

            // A failed lookup also returns false, so an unreachable server skips the archive clone
            // with only a warning instead of failing the run.
            if (!await DbExisteNombreAsync(bdOrigenArch))
            {
                _log.Warn("CrearEmpresa.Clonar", $"Origen {bdOrigenArch} no existe — se omite la BD de archivos.");
            }
            else
            {
                progreso.Report(new EtapaCreacion { Etapa = "CLONANDO BASE DE ARCHIVOS", Mensaje = bdNuevaArch });
                sw.Restart();
                await EjecutarSpClonAsync("nueva_empresa_archivo", rutOrigen, rutEmpresa, ct);
                msCloneArch = sw.ElapsedMilliseconds;

                // Limpiar la BD archivos también, para que no arrastre los registros del origen.
                sw.Restart();
                await EjecutarLimpiarRegistrosAsync(bdNuevaArch, ct);
                msLimpiaArch = sw.ElapsedMilliseconds;
            }

            _log.Info("CrearEmpresa.Tiempos",
                $"rut={rutEmpresa} origen=PELDAREX_{rutOrigen} | " +
                $"clonMain={msCloneMain}ms limpiaMain={msLimpiaMain}ms " +
                $"clonArch={msCloneArch}ms limpiaArch={msLimpiaArch}ms " +
                $"TOTAL={sw_total.ElapsedMilliseconds}ms");

            _log.Info("CrearEmpresa.Clonar",
                $"{bdNueva} (+_ARCHIVOS) clonada y limpiada desde PELDAREX_{rutOrigen}.");

            progreso.Report(new EtapaCreacion { Etapa = "BASE DE DATOS LISTA", Mensaje = bdNueva });

            return (true, $"Base de datos {bdNueva} (+ _ARCHIVOS) clonada completa.");
        }
        catch (Exception ex)
        {
            var full = FormatearChainExcepcion(ex);
            _log.Error("CrearEmpresa.Clonar", $"rut={rutEmpresa} | {full}", ex);
            return (false, "Error clonando la base de datos: " + full);
        }
    }

    /// <summary>Ejecuta un SP con @rutEmpresaOrigen + @rutNuevaEmpresa contra la BD PELDAREX.</summary>
    private async Task EjecutarSpClonAsync(string sp, string rutOrigen, long rutNuevo, CancellationToken ct)
    {
        using var sql = new SqlConnection(BuildConnStr("PELDAREX"));
        await sql.OpenAsync(ct);
        // The 600-second timeout lets a full clone run for up to ten minutes instead of failing at
        // the 30-second default.
        using var cmd = new SqlCommand(sp, sql)
        {
            CommandType    = System.Data.CommandType.StoredProcedure,
            CommandTimeout = 600,
        };
        cmd.Parameters.AddWithValue("@rutEmpresaOrigen", rutOrigen);
        // Both RUTs reach the procedure as strings: the origin as cut from the name, and the new
        // one as the decimal digits of the long.
        cmd.Parameters.AddWithValue("@rutNuevaEmpresa",  rutNuevo.ToString());
        await cmd.ExecuteNonQueryAsync(ct);
    }

    /// <summary>
    /// Vacía la BD recién clonada con un batch T-SQL embebido:
    ///   1. ALTER TABLE NOCHECK CONSTRAINT ALL + DISABLE TRIGGER ALL
    ///   2. DELETE FROM t (tablas referenciadas por FK) + TRUNCATE (el resto)
    ///   3. ENABLE TRIGGER ALL + CHECK CONSTRAINT ALL
    /// Si falla, usa el SP <c>sp_priElimina_registrosBD</c> como respaldo.
    /// </summary>
    private async Task EjecutarLimpiarRegistrosAsync(string bd, CancellationToken ct)
    {
        try
        {
            using var sql = new SqlConnection(BuildConnStr(bd));
            await sql.OpenAsync(ct);
            const string script = @"
SET NOCOUNT ON;
EXEC sys.sp_MSforeachtable @command1='ALTER TABLE ? NOCHECK CONSTRAINT ALL';
EXEC sys.sp_MSforeachtable @command1='ALTER TABLE ? DISABLE TRIGGER ALL';
DECLARE @sql nvarchar(max)=N'';
SELECT @sql += 'DELETE FROM '+QUOTENAME(s.name)+'.'+QUOTENAME(t.name)+';'
FROM sys.tables t JOIN sys.schemas s ON s.schema_id=t.schema_id
WHERE t.is_ms_shipped=0 AND EXISTS(SELECT 1 FROM sys.foreign_keys f WHERE f.referenced_object_id=t.object_id);
SELECT @sql += 'TRUNCATE TABLE '+QUOTENAME(s.name)+'.'+QUOTENAME(t.name)+';'
FROM sys.tables t JOIN sys.schemas s ON s.schema_id=t.schema_id
WHERE t.is_ms_shipped=0 AND NOT EXISTS(SELECT 1 FROM sys.foreign_keys f WHERE f.referenced_object_id=t.object_id);
EXEC sys.sp_executesql @sql;
EXEC sys.sp_MSforeachtable @command1='ALTER TABLE ? ENABLE TRIGGER ALL';
EXEC sys.sp_MSforeachtable @command1='ALTER TABLE ? WITH CHECK CHECK CONSTRAINT ALL';";
            using var cmd = new SqlCommand(script, sql) { CommandTimeout = 300 };
            await cmd.ExecuteNonQueryAsync(ct);
        }
        catch (Exception ex)
        {
            // If the batch fails partway, constraints and triggers may still be disabled when the
            // fallback procedure runs on its fresh connection.
            _log.Warn("CrearEmpresa.Limpiar",
                $"Limpieza rápida (TRUNCATE) falló en {bd}, uso sp_priElimina como respaldo: {ex.Message}");
            using var sql = new SqlConnection(BuildConnStr(bd));
            await sql.OpenAsync(ct);
            using var cmd = new SqlCommand("sp_priElimina_registrosBD", sql)
            {
                CommandType    = System.Data.CommandType.StoredProcedure,
                CommandTimeout = 300,
            };
            await cmd.ExecuteNonQueryAsync(ct);
        }
    }

    /// <summary>
    /// Crea la BD <paramref name="bdNueva"/> vacía y copia el esquema de
    /// <paramref name="bdOrigen"/> con Microsoft.SqlServer.Smo.Transfer (sin datos); luego
    /// copia procedimientos, vistas y funciones directamente desde sys.sql_modules.
    /// El progreso se reporta paso a paso vía <paramref name="progreso"/>, con un polling
    /// del conteo de objetos creados mientras corre el Transfer.
    /// Un fallo NO borra la BD nueva.
    /// </summary>
    private async Task<(bool ok, string msg)> CrearYCopiarUnaBdAsync(
        string bdOrigen, string bdNueva,
        IProgress<EtapaCreacion> progreso,
        CancellationToken ct = default)
    {
        try
        {
            // ── 1. Crear BD nueva vacía ──────────────────────────────────────
            progreso.Report(new EtapaCreacion { Etapa = "CREANDO BASE DE DATOS", Mensaje = bdNueva });
            using (var sql = new SqlConnection(BuildConnStr("MASTER")))
            {
                await sql.OpenAsync(ct);
                // Closing brackets are doubled so the name stays one bracketed identifier.
                using var cmd = new SqlCommand($"CREATE DATABASE [{bdNueva.Replace("]", "]]")}]", sql)
                    { CommandTimeout = 120 };
                await cmd.ExecuteNonQueryAsync(ct);
            }

            // ── 2. Copiar esquema con SMO.Transfer ───────────────────────────
            int totalObjetos = await ContarObjetosAsync(bdOrigen);
            progreso.Report(new EtapaCreacion { Etapa = "GENERANDO SCRIPT", Total = totalObjetos });

            // Polling cada 2s del número de objetos creados en la BD nueva.
            var ctsPolling = new CancellationTokenSource();
            // Polling starts before the transfer so counts appear while it runs. The first report
            // comes only after a 2-second wait.
            var tareaPolling = IniciarPollingProgresoAsync(bdNueva, totalObjetos, progreso, ctsPolling.Token);

            System.Exception? transferEx = null;
            try
            {
                await Task.Run(() =>
                {
                    // ── BD origen ──
                    var (srv, usr, pass) = CredencialesSql();
                    var connOri = new ServerConnection(srv)
                        { LoginSecure = false, Login = usr, Password = pass };
                    var srvOri = new Microsoft.SqlServer.Management.Smo.Server(connOri);
                    var dbOri  = srvOri.Databases[bdOrigen];
                    if (dbOri is null)
                        throw new InvalidOperationException($"No se encontró la BD origen '{bdOrigen}'.");

                    // ── BD destino (existe — la creamos afuera antes de entrar al Task) ──
                    var connDest = new ServerConnection(srv)
                        { LoginSecure = false, Login = usr, Password = pass };
                    var srvDest  = new Microsoft.SqlServer.Management.Smo.Server(connDest);
                    // The destination is looked up through its own SMO connection to confirm that
                    // the database created in step 1 is visible before anything is copied into it.
                    if (srvDest.Databases[bdNueva] is null)
                        throw new InvalidOperationException($"No se encontró la BD nueva '{bdNueva}'.");

                    // ── Transfer ──
                    var transfer = new Transfer(dbOri);
                    transfer.DestinationDatabase               = bdNueva;
                    transfer.DestinationServer                 = srv;
                    transfer.DestinationLoginSecure            = false;
                    transfer.DestinationLogin                  = usr;
                    transfer.DestinationPassword               = pass;
                    transfer.CopyAllTables                     = true;
                    transfer.CopyAllStoredProcedures           = true;
                    transfer.CopyAllSchemas                    = true;
                    transfer.CopyAllDatabaseTriggers           = true;
                    // Functions are kept out of the transfer and are created in step 3 from their
                    // stored definitions.
                    transfer.CopyAllUserDefinedFunctions       = false;
                    transfer.CopyAllViews                      = true;
                    transfer.CopyAllUserDefinedDataTypes       = true;
                    transfer.CopySchema                        = true;
                    transfer.CopyData                          = false;
                    transfer.DropDestinationObjectsFirst       = false;
                    transfer.Options.ContinueScriptingOnError  = true;
                    transfer.Options.NoIdentities              = false;
                    // With NoCollation set, copied columns take the new database's default
                    // collation.
                    transfer.Options.NoCollation               = true;
                    transfer.Options.Default                   = true;   // defaults
                    transfer.Options.Indexes                   = true;
                    transfer.Options.DriDefaults               = true;
                    transfer.Options.DriAllKeys                = true;
                    transfer.Options.DriAll                    = true;
                    transfer.Options.Triggers                  = true;

                    // El avance detallado lo reporta el polling de sysobjects en paralelo;
                    // aquí sólo se informa la etapa.
                    progreso.Report(new EtapaCreacion
                        { Etapa = "CREANDO TABLAS Y PROCEDIMIENTOS ALMACENADOS", Total = totalObjetos });

                    transfer.ScriptTransfer();
                    transfer.TransferData();

                    progreso.Report(new EtapaCreacion
                        { Etapa = "CREANDO ÍNDICES Y RESTRICCIONES", Total = totalObjetos });
                }, ct);
            }
            catch (Exception ex) when (ex is not OperationCanceledException)
            {
                // Cancellation is not captured here. It skips the module copy and reaches the
                // outer catch, which returns (false, message).
                transferEx = ex;
            }
            finally
            {
                // The poller is cancelled and awaited before continuing, so no poll report can
                // arrive after the final stage messages.
                ctsPolling.Cancel();
                try { await tareaPolling; } catch { }
                ctsPolling.Dispose();
            }

            // ── 3. Copia de PROCEDIMIENTOS, FUNCIONES y VISTAS definidos por el usuario ──
            // Copia directa de la definición original desde sys.sql_modules en la BD origen,
            // ejecutada en la BD nueva, sin pasar por SMO.
            try
            {
                progreso.Report(new EtapaCreacion { Etapa = "COPIANDO PROCEDIMIENTOS, VISTAS Y FUNCIONES" });
                var copiadas = await CopiarModulosCodigoAsync(bdOrigen, bdNueva);
                _log.Info("CrearEmpresa.CopiarModulos",
                    $"{bdNueva}: {copiadas} módulos de código copiados (2da pasada, post-SMO).");
            }
            catch (Exception ex)
            {
                _log.Warn("CrearEmpresa.CopiarModulos", $"{bdNueva}: copia de módulos con warnings: {ex.Message}");
            }

            // ── 4. Evaluar el resultado final ────────────────────────────────
            int totalCopiados = await ContarObjetosAsync(bdNueva);
            if (transferEx is not null)
            {
                var full = FormatearChainExcepcion(transferEx);
                // The percentage uses integer division, so 150 of 200 gives 75. With 90 of 200
                // (45%), the 50% threshold below is not met and the run is reported as an error.
                int pct  = totalObjetos > 0 ? totalCopiados * 100 / totalObjetos : 0;

                // Umbral de éxito: si se copió al menos el 50% del esquema, seguimos adelante
                // con warnings.
                if (totalCopiados >= totalObjetos * 0.50)
                {
                    _log.Warn("CrearEmpresa.CrearYCopiar",
                        $"bd={bdNueva} | Transfer completo con WARNINGS: {totalCopiados}/{totalObjetos} ({pct}%) objetos creados. Detalle del primer error: {full}");
                    progreso.Report(new EtapaCreacion
                    {
                        Etapa = "ESQUEMA COPIADO (con warnings)",
                        Mensaje = $"{totalCopiados}/{totalObjetos} objetos ({pct}%)",
                        Total = totalObjetos, Actual = totalCopiados,
                    });
                    return (true, $"BD {bdNueva} creada con {totalCopiados} de {totalObjetos} objetos ({pct}%). Algunos SPs del esquema legacy no se transfirieron — revisa el log para detalles.");
                }

                _log.Error("CrearEmpresa.CrearYCopiar", $"bd={bdNueva} | Transfer FALLO con solo {totalCopiados}/{totalObjetos} ({pct}%) | {full}", transferEx);
                return (false, $"Error creando BD: solo se crearon {totalCopiados}/{totalObjetos} objetos ({pct}%). {full}");
            }

            progreso.Report(new EtapaCreacion
                { Etapa = "ESQUEMA COPIADO", Mensaje = bdNueva, Total = totalObjetos, Actual = totalObjetos });
            return (true, $"Base de datos {bdNueva} creada y esquema copiado.");
        }
        catch (Exception ex)
        {
            var full = FormatearChainExcepcion(ex);
            _log.Error("CrearEmpresa.CrearYCopiar", $"bd={bdNueva} | {full}", ex);
            return (false, "Error creando BD: " + full);
        }
    }

    /// <summary>
    /// Desenvuelve la cadena de InnerException y devuelve "Tipo: mensaje → Tipo: mensaje …"
    /// para que cualquier error de SMO/SQL bubblee con su causa raíz real en log y toast.
    /// </summary>
    private static string FormatearChainExcepcion(System.Exception ex)
    {
        var sb = new System.Text.StringBuilder();
        var actual = ex;
        // At most six levels are followed, giving output such as "SqlException: x →
        // Win32Exception: y".
        for (int i = 0; actual is not null && i < 6; actual = actual.InnerException, i++)
        {
            if (i > 0) sb.Append(" → ");
            sb.Append(actual.GetType().Name).Append(": ").Append(actual.Message);
        }
        return sb.ToString();
    }

    /// <summary>
    /// Hilo de fondo que pregunta cada 2s cuántos objetos lleva creados en
    /// <paramref name="bdNueva"/> y lo reporta a la UI vía <paramref name="progreso"/>.
    /// Se cancela cuando el Transfer termina (vía CancellationTokenSource).
    /// </summary>
    private async Task IniciarPollingProgresoAsync(
        string bdNueva, int totalObjetos,
        IProgress<EtapaCreacion> progreso,
        CancellationToken ct)
    {
        while (!ct.IsCancellationRequested)
        {
            // Delay throws when cancelled, which ends the loop.
            try { await Task.Delay(2000, ct); } catch { break; }
            if (ct.IsCancellationRequested) break;
            try
            {
                var actual = await ContarObjetosAsync(bdNueva);
                // 0 is also what a failed count returns, so it is not reported.
                if (actual <= 0) continue;
                // The percentage is only computed when the total is positive, which avoids a
                // division by zero.
                progreso.Report(new EtapaCreacion
                {
                    Etapa   = "CREANDO TABLAS Y PROCEDIMIENTOS ALMACENADOS",
                    Total   = totalObjetos,
                    Actual  = actual,
                    Mensaje = totalObjetos > 0
                        ? $"{actual} de {totalObjetos} objetos creados ({actual * 100 / totalObjetos}%)"
                        : $"{actual} objetos creados",
                });
            }
            catch { /* ignoramos errores transitorios de polling */ }
        }
    }

    public async Task<(bool ok, string msg)> InicializarSistemaAsync(string bdOrigen, long rutEmpresa)
    {
        try
        {
            var bdNueva = $"PELDAREX_{rutEmpresa}";
            using var sql = new SqlConnection(BuildConnStr("PELDAREX"));
            await sql.OpenAsync();

            using var cmd = new SqlCommand("Inicializacion_Empresa_nueva", sql)
                { CommandType = System.Data.CommandType.StoredProcedure, CommandTimeout = 600 };
            // Unlike the clone procedures, this one receives full database names with the prefix
            // included.
            cmd.Parameters.AddWithValue("@empresaori", bdOrigen);
            cmd.Parameters.AddWithValue("@empresanew", bdNueva);
            // The period is the year before the current local year.
            cmd.Parameters.AddWithValue("@periodo", DateTime.Now.Year - 1);

            var swInic = Stopwatch.StartNew();
            await cmd.ExecuteNonQueryAsync();
            _log.Info("CrearEmpresa.Tiempos", $"inicializacion={swInic.ElapsedMilliseconds}ms {bdOrigen}->{bdNueva}");

            _log.Info("CrearEmpresa.Inicializar",
                $"Inicializacion_Empresa_nueva {bdOrigen} -> {bdNueva} periodo={DateTime.Now.Year - 1}");
            return (true, "Sistema inicializado.");
        }
        catch (Exception ex)
        {
            _log.Error("CrearEmpresa.Inicializar", $"rut={rutEmpresa}", ex);
            return (false, "Error inicializando sistema: " + ex.Message);
        }
    }

    public async Task<(bool ok, string msg)> ActualizarInfoBdAsync(long rutEmpresa, string sucursal, string contacto)
    {
        try
        {
            var bdNueva = $"PELDAREX_{rutEmpresa}";
            using var sql = new SqlConnection(BuildConnStr(bdNueva));
            await sql.OpenAsync();

            // UPDATE si hay fila en Registro; INSERT si no la hay.
            using var cmd = new SqlCommand(
                "IF EXISTS (SELECT 1 FROM dbo.Registro) " +
                "  UPDATE dbo.Registro SET sucursal = @s, contacto = @c " +
                "ELSE " +
                "  INSERT INTO dbo.Registro (sucursal, contacto) VALUES (@s, @c)", sql)
                { CommandTimeout = 30 };
            // The UPDATE has no WHERE, so every row of Registro gets the same values, and an
            // INSERT only happens while the table is empty. A null argument would leave the
            // parameter without a value and the command would fail, so null becomes an empty
            // string.
            cmd.Parameters.AddWithValue("@s", sucursal ?? "");
            cmd.Parameters.AddWithValue("@c", contacto ?? "");

            await cmd.ExecuteNonQueryAsync();
            return (true, "Información de la empresa registrada.");
        }
        catch (Exception ex)
        {
            _log.Error("CrearEmpresa.ActualizarInfo", $"rut={rutEmpresa}", ex);
            return (false, "Error actualizando información: " + ex.Message);
        }
    }

    // ── Helper: copia FUNCIONES / PROCEDIMIENTOS / VISTAS del usuario
    // directamente desde sys.sql_modules a la BD destino, ejecutando el
    // CREATE original sin pasar por SMO Transfer.
    private async Task<int> CopiarModulosCodigoAsync(string bdOrigen, string bdDestino)
    {
        // 1. Leer las definiciones no is_ms_shipped desde la BD origen.
        var defs = new List<(char tipo, string nombre, string def)>();
        using (var sqlOri = new SqlConnection(BuildConnStr(bdOrigen)))
        {
            await sqlOri.OpenAsync();
            using var cmd = new SqlCommand(
                "SELECT o.type, o.name, m.definition " +
                "FROM sys.sql_modules m JOIN sys.objects o ON m.object_id = o.object_id " +
                "WHERE o.type IN ('P','V','FN','IF','TF') AND o.is_ms_shipped = 0",
                sqlOri)
                { CommandTimeout = 120 };
            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                var tipo = rdr.GetString(0).Trim();
                var nombre = rdr.GetString(1);
                var def = rdr.IsDBNull(2) ? null : rdr.GetString(2);
                if (!string.IsNullOrWhiteSpace(def) && tipo.Length > 0)
                    defs.Add((tipo[0], nombre, def));
            }
        }

        // 2. Multi-pass: lo que falla por una dependencia aún no creada se
        //    reintenta en la pasada siguiente. Hasta 5 pasadas o hasta que no
        //    quede nada por crear.
        int creados = 0;
        var pendientes = defs;
        for (int pasada = 0; pasada < 5 && pendientes.Count > 0; pasada++)
        {
            var fallidos = new List<(char tipo, string nombre, string def)>();
            // One connection per pass is reused for every drop and create in that pass.
            using var sqlOri = new SqlConnection(BuildConnStr(bdDestino));
            await sqlOri.OpenAsync();
            foreach (var (tipo, nombre, def) in pendientes)
            {
                try
                {
                    // IF OBJECT_ID(name) IS NOT NULL DROP <type> [name]
                    var tipoSql = tipo switch
                    {
                        'P' => "PROCEDURE",
                        'V' => "VIEW",
                        _   => "FUNCTION",
                    };
                    // OBJECT_ID gets the bare name, so it resolves in the connection's default
                    // schema. Quotes and closing brackets are doubled to keep the name a single
                    // literal and a single identifier.
                    using (var dropCmd = new SqlCommand(
                        $"IF OBJECT_ID('{nombre.Replace("'", "''")}') IS NOT NULL DROP {tipoSql} [{nombre.Replace("]", "]]")}]",
                        sqlOri)
                        { CommandTimeout = 30 })
                    {
                        // The drop precedes the CREATE, so an object already made by the schema
                        // transfer is gone until a later pass recreates it. If every pass fails,
                        // the object stays missing.
                        await dropCmd.ExecuteNonQueryAsync();
                    }
                    // Ejecutar el CREATE original. sys.sql_modules.definition guarda
                    // el statement completo sin el delimiter GO.
                    using var createCmd = new SqlCommand(def, sqlOri)
                        { CommandTimeout = 60 };
                    await createCmd.ExecuteNonQueryAsync();
                    creados++;
                }
                catch
                {
                    // Falla transitoria (dependencia aún no creada). Queda
                    // pendiente para la siguiente pasada.
                    fallidos.Add((tipo, nombre, def));
                }
            }
            // For example, 40 pending and 40 failed means nothing new resolved, so another pass
            // would repeat the same errors. A dependency chain deeper than five levels is left
            // partly uncreated.
            if (fallidos.Count == pendientes.Count)
                break; // pasada sin progreso — evita reintentos inútiles
            pendientes = fallidos;
        }

        // Only successful creations are counted, not the definitions read.
        return creados;
    }

    /// <summary>Cuenta objetos (tablas, SP y funciones) en una BD. Devuelve 0 si falla.</summary>
    private async Task<int> ContarObjetosAsync(string bd)
    {
        try
        {
            // Only tables, procedures and scalar functions are counted. Views, inline and
            // table-valued functions, and anything with "diagram" in its name are left out. A
            // failure returns 0, which callers treat as no progress.
            using var sql = new SqlConnection(BuildConnStr(bd));
            await sql.OpenAsync();
            using var cmd = new SqlCommand(
                "SELECT COUNT(name) FROM sysobjects WHERE type IN ('U','P','FN') AND name NOT LIKE '%diagram%'", sql)
                { CommandTimeout = 30 };
            var val = await cmd.ExecuteScalarAsync();
            return val is null ? 0 : Convert.ToInt32(val);
        }
        catch { return 0; }
    }
}
