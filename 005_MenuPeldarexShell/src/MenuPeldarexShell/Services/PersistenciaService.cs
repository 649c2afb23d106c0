/*
 * Saves companies, users, payroll factor rows and session tokens across two SQL Server databases.
 * The client database is opened through BuildConnection from the SQL configuration, and the admin
 * database is opened with decrypted admin credentials on each call. Creating a company writes on
 * the admin side first (quota check, stored procedure, identity lookup, user-module links). It
 * then mirrors the row into the client Empresas table, links client users and stores extra fields,
 * and failures in those later steps are logged as warnings without undoing the admin write. Saving
 * a user creates or reuses the admin identity before writing the client row, then pushes the
 * password and active flag back to admin. Most failures come back as an ok flag and message (or
 * null) instead of an exception.
 */
using System;
using System.Data;
using System.Threading.Tasks;
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Implementación REAL de <see cref="IPersistenciaService"/> usando Microsoft.Data.SqlClient directo.
/// La base del cliente se abre con la configuración SQL; la administración de contratos (AutoServicio)
/// se abre con las credenciales admin.
/// </summary>
public sealed class PersistenciaService : IPersistenciaService
{
    /// <summary>
    /// Source of both connection descriptions: the client SQL settings read by BuildConnection and
    /// the admin credentials read by the admin-side methods.
    /// </summary>
    private readonly IConfigService _config;
    /// <summary>
    /// Receives warnings for steps that fail without stopping an operation, and errors for failures
    /// that are returned to the caller.
    /// </summary>
    private readonly ILoggerService _log;

    /// <summary>
    /// Both dependencies are stored as given, without null checks, so a null argument only fails
    /// when a method first uses it.
    /// </summary>
    public PersistenciaService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    /// <summary>
    /// Returns an unopened client-database connection; each caller opens it and disposes it through
    /// a using declaration.
    /// </summary>
    private SqlConnection BuildConnection()
    {
        // Every caller reaches this inside a try block or from a method whose caller has one, so a
        // missing configuration ends up as a logged error and a false result rather than an
        // unhandled exception.
        var info = _config.LeerConexionSql() ?? throw new InvalidOperationException("Sin configuración SQL.");
        return SqlConnectionFactory.Crear(info, "Peldarex", 15);
    }

    /// <summary>Inserta o actualiza una fila en PELDAREX.dbo.Empresas según exista o no.</summary>
    public async Task<(bool ok, string mensaje)> GuardarEmpresaAsync(
        string rut, string dv, string razonSocial, string nombreFantasia, string giro,
        string direccion, string ciudad, string region, string comuna, string pais, string email, bool esNuevo)
    {
        // A null RUT becomes "" and fails here. Only plain digits after trimming pass, e.g.
        // "76123456" parses but "76.123.456" does not, because long.TryParse rejects group
        // separators by default. The check digit travels separately in dv.
        if (!long.TryParse(rut?.Trim() ?? "", out var rutInt))
            return (false, $"RUT '{rut}' no es numérico válido.");

        // Covers connection setup, including the exception thrown by BuildConnection, so every
        // failure on this path is logged and returned with its message.
        try
        {
            using var sql = BuildConnection();
            await sql.OpenAsync();

            // Preferencia: SP dedicado. Si no existe, caemos a UPSERT inline.
            try
            {
                // The stored procedure is tried first, on the same opened connection that the
                // inline statement reuses if the procedure is missing.
                using var cmd = new SqlCommand("sp_EmpresasUpd", sql)
                {
                    CommandType = CommandType.StoredProcedure,
                    CommandTimeout = 15,
                };
                // The RUT goes out as a number, not as the trimmed text.
                cmd.Parameters.AddWithValue("@numeroLegal", rutInt);
                cmd.Parameters.AddWithValue("@dv", dv ?? "");
                cmd.Parameters.AddWithValue("@razonSocial", razonSocial ?? "");
                cmd.Parameters.AddWithValue("@nombreFantasia", nombreFantasia ?? "");
                cmd.Parameters.AddWithValue("@giro", giro ?? "");
                cmd.Parameters.AddWithValue("@direccion", direccion ?? "");
                cmd.Parameters.AddWithValue("@ciudad", ciudad ?? "");
                // Region and comuna that are blank or non-numeric are sent as SQL NULL. Country
                // always goes as a numeric string: a name such as "Chile" becomes the default
                // "56".
                cmd.Parameters.AddWithValue("@region", NullableInt(region));
                cmd.Parameters.AddWithValue("@comuna", NullableInt(comuna));
                cmd.Parameters.AddWithValue("@pais", PaisToId(pais));
                cmd.Parameters.AddWithValue("@email", email ?? "");
                // Only the procedure receives the new-or-existing flag. The inline fallback below
                // ignores it and decides by whether a row with this rut already exists.
                cmd.Parameters.AddWithValue("@esNuevo", esNuevo ? 1 : 0);
                await cmd.ExecuteNonQueryAsync();
                // A successful procedure call returns here. Only the filtered missing-procedure
                // exception falls through to the inline statement, and any other SqlException goes
                // to the outer catch.
                return (true, $"Empresa '{razonSocial}' guardada.");
            }
            catch (SqlException ex) when (ex.Number == 2812 || ex.Message.Contains("encontró el procedimiento"))
            {
                // SP no existe — usamos UPSERT inline simple.
            }

            // Existence check and write run as one batch keyed on rut. The razonSocial value is
            // written to the column named empresa, and the parameter names differ from the
            // procedure's (@rut, @empresa).
            var upsert = @"IF EXISTS (SELECT 1 FROM PELDAREX.dbo.Empresas WHERE rut=@rut)
  UPDATE PELDAREX.dbo.Empresas SET dv=@dv, empresa=@empresa,
    nombre_fantasia=@nombre_fantasia, giro=@giro, direccion=@direccion,
    ciudad=@ciudad, region=@region, comuna=@comuna, pais=@pais, email=@email
  WHERE rut=@rut ELSE
  INSERT INTO PELDAREX.dbo.Empresas
    (rut, dv, empresa, nombre_fantasia, giro, direccion,
     ciudad, region, comuna, pais, email)
  VALUES (@rut, @dv, @empresa, @nombre_fantasia, @giro, @direccion,
          @ciudad, @region, @comuna, @pais, @email)";

            // Runs on the connection already opened for the procedure attempt, so no second
            // connection is created.
            using var cmd2 = new SqlCommand(upsert, sql) { CommandTimeout = 15 };
            cmd2.Parameters.AddWithValue("@rut", rutInt);
            cmd2.Parameters.AddWithValue("@dv", dv ?? "");
            cmd2.Parameters.AddWithValue("@empresa", razonSocial ?? "");
            cmd2.Parameters.AddWithValue("@nombre_fantasia", nombreFantasia ?? "");
            cmd2.Parameters.AddWithValue("@giro", giro ?? "");
            cmd2.Parameters.AddWithValue("@direccion", direccion ?? "");
            cmd2.Parameters.AddWithValue("@ciudad", ciudad ?? "");
            // Same conversions as the procedure path, so both paths store identical region, comuna
            // and country values.
            cmd2.Parameters.AddWithValue("@region", NullableInt(region));
            cmd2.Parameters.AddWithValue("@comuna", NullableInt(comuna));
            cmd2.Parameters.AddWithValue("@pais", PaisToId(pais));
            cmd2.Parameters.AddWithValue("@email", email ?? "");
            await cmd2.ExecuteNonQueryAsync();
            return (true, $"Empresa '{razonSocial}' guardada.");
        }
        catch (Exception ex)
        {
            // Logs the raw rut text as received, even when it could not be used.
            _log.Error("Persistencia.GuardarEmpresa", $"rut={rut}", ex);
            // The exception message is passed to the user unchanged.
            return (false, "No se pudo guardar: " + ex.Message);
        }
    }

    // ─── Alta/edición completa ──────────────────────────────────────────────────
    // La empresa se crea o edita en AutoServicio (ContratosEmpresas) vía sp_empresaCrear /
    // sp_empresaEditar. En el alta se valida el cupo de empresas del contrato, se lee el
    // idEmpresa insertado por numeroLegal y se vincula a los usuarios del contrato.
    // Luego: espejo en PELDAREX.dbo.Empresas del cliente y campos extra (fono, codigo_actividad,
    // codigo_postal, num_legal, rep_legal) con un UPDATE aparte.

    /// <summary>
    /// Alta (esNuevo) o edición completa de empresa en AutoServicio (vía sp_empresaCrear / sp_empresaEditar)
    /// + espejo en PELDAREX.dbo.Empresas del cliente + campos extra del cliente (UPDATE directo).
    /// <paramref name="idUsuario"/> es el creador, al que se vincula la empresa nueva.
    /// </summary>
    /// <param name="extra">Campos adicionales del cliente (fono, codigo_actividad, codigo_postal,
    /// num_legal, nombre_rep, rut_rep, dv_rep). Puede ser null.</param>
    /// <param name="loginCreador">Login del usuario PELDAREX que crea la empresa; se usa para vincularlo
    /// en PELDAREX.dbo.EmpresasUsr.</param>
    public async Task<(bool ok, string mensaje, int? idEmpresa)> GuardarEmpresaCompletaAsync(
        int idContrato, int idUsuario,
        string rut, string dv, string razonSocial, string nombreFantasia, string giro,
        string direccion, string ciudad, string region, string comuna, string pais, string email,
        bool esNuevo, string? rutOrigen = null, EmpresaDatosExtra? extra = null, string? loginCreador = null)
    {
        // These guards run before any database access. Unlike GuardarEmpresaAsync, a RUT that
        // parses but is zero or negative is rejected, e.g. "0" fails here.
        if (idContrato <= 0) return (false, "idContrato inválido.", null);
        if (idUsuario <= 0) return (false, "idUsuario inválido.", null);
        if (!long.TryParse(rut?.Trim() ?? "", out var rutInt) || rutInt <= 0)
            return (false, $"RUT '{rut}' no es numérico.", null);

        // A missing admin configuration or an empty server stops the whole operation, because
        // every later step depends on the admin record.
        var info = _config.LeerConexionAdmin();
        if (info is null || string.IsNullOrEmpty(info.Servidor))
            return (false, "Sin credenciales del server admin.", null);

        // If decryption yields an empty string, the stored value is used as the password as it
        // stands. The same fallback is repeated in every method that opens the admin database.
        var pass = PeldarexEncryption.Desencriptar(info.PassCifrado);
        if (string.IsNullOrEmpty(pass)) pass = info.PassCifrado;

        // Resolved admin country id. It stays null when pais is blank, not found by exact name, or
        // the lookup throws, and then NULL is sent to the admin procedures.
        int? idPaisRes = null;
        try
        {
            // This admin connection is reused for the quota check, the create or edit procedure,
            // the identity lookup and the user-module linking.
            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                info.Servidor, info.Usuario, pass, "AutoServicio", 10);
            await sqlAdmin.OpenAsync();

            if (!string.IsNullOrWhiteSpace(pais))
            {
                try
                {
                    // Matches the country by its exact name and takes the first hit, so a numeric
                    // code passed in pais will normally find nothing.
                    using var cmdPais = new SqlCommand(
                        "SELECT TOP 1 idPais FROM SistemaPaises WHERE nombrePais = @p", sqlAdmin) { CommandTimeout = 5 };
                    cmdPais.Parameters.AddWithValue("@p", pais);
                    var v = await cmdPais.ExecuteScalarAsync();
                    if (v != null && v != DBNull.Value) idPaisRes = Convert.ToInt32(v);
                }
                catch (Exception exPais)
                {
                    // A failed country lookup is only a warning; the company is still saved with a
                    // NULL country.
                    _log.Warn("Persistencia.GuardarCompleta", $"No se pudo resolver idPais para '{pais}': {exPais.Message}. Continuando con NULL.");
                }
            }

            // Set from the identity lookup on create or from the existing row on edit. It stays
            // null when the create lookup finds nothing, and it is the id returned to the caller.
            int? idEmpresaResult = null;

            // The create path checks the quota, calls the procedure, finds the new identity and
            // links admin users. The edit path needs the company to exist already.
            if (esNuevo)
            {
                // ── Cupo de empresas ────────────────────────────────────────────
                // Lee en línea las empresas ya creadas del contrato y el tope de cupo;
                // si el contrato alcanzó el máximo, bloquea el alta.
                {
                    // Both subqueries are scalar, so the statement always yields one row. Only
                    // active companies count, and tope is NULL when the contract has no detail
                    // row. The braces around this block dispose the reader before sp_empresaCrear
                    // runs, because a SqlConnection allows only one open data reader by default.
                    using var cmdCupo = new SqlCommand(
                        @"SELECT (SELECT COUNT(idEmpresa) FROM ContratosEmpresas WHERE activo=1 AND idContrato=@c) AS usadas,
                        (SELECT maxEmpresas FROM ContratosDetallesErp WHERE idContrato=@c) AS tope", sqlAdmin)
                    { CommandTimeout = 5 };
                    cmdCupo.Parameters.AddWithValue("@c", idContrato);
                    using var rdrCupo = await cmdCupo.ExecuteReaderAsync();
                    if (await rdrCupo.ReadAsync())
                    {
                        var usadas = rdrCupo.IsDBNull(0) ? 0 : Convert.ToInt32(rdrCupo.GetValue(0));
                        var tope   = rdrCupo.IsDBNull(1) ? (int?)null : Convert.ToInt32(rdrCupo.GetValue(1));
                        // Example: usadas 5 and tope 5 blocks the creation, usadas 4 and tope 5
                        // allows it. A tope of 0 or NULL means no limit. The same rule appears in
                        // PuedeCrearEmpresaAsync, and the two must stay in step.
                        if (tope.HasValue && tope.Value > 0 && usadas >= tope.Value)
                        {
                            _log.Warn("Persistencia.GuardarCompleta", $"Cupo de empresas alcanzado: contrato={idContrato} usadas={usadas} tope={tope}.");
                            return (false, $"No puede crear empresas. Verifique límite de cantidad de empresas contratadas ({usadas}/{tope.Value}).", null);
                        }
                    }
                }

                // Alta vía sp_empresaCrear (dueño de ContratosEmpresas).
                using var cmdCrear = new SqlCommand("sp_empresaCrear", sqlAdmin)
                {
                    CommandType = CommandType.StoredProcedure,
                    CommandTimeout = 15,
                };
                // numeroLegal is sent as text built from the parsed RUT, e.g. " 76123456 " becomes
                // "76123456". The identity lookup below must use the same form to find the row.
                cmdCrear.Parameters.AddWithValue("@idContrato", idContrato);
                cmdCrear.Parameters.AddWithValue("@numeroLegal", rutInt.ToString());
                // The check digit is trimmed and upper-cased, e.g. " k" becomes "K"; null is sent
                // as SQL NULL.
                cmdCrear.Parameters.AddWithValue("@dv", dv?.Trim().ToUpperInvariant() ?? (object)DBNull.Value);
                cmdCrear.Parameters.AddWithValue("@razonSocial", razonSocial ?? (object)DBNull.Value);
                cmdCrear.Parameters.AddWithValue("@direccion", direccion ?? (object)DBNull.Value);
                // Comuna must fit a positive short and region a positive byte, otherwise NULL is
                // sent: region "13" is sent as 13, while "0" and "300" become NULL. City is always
                // sent as NULL, so the ciudad text reaches only the client mirror.
                cmdCrear.Parameters.AddWithValue("@idComuna", (object?)NullableShort(comuna) ?? DBNull.Value);
                cmdCrear.Parameters.AddWithValue("@idCiudad", DBNull.Value);
                cmdCrear.Parameters.AddWithValue("@idRegion", (object?)NullableByte(region) ?? DBNull.Value);
                cmdCrear.Parameters.AddWithValue("@idPais", (object?)idPaisRes ?? DBNull.Value);
                cmdCrear.Parameters.AddWithValue("@nombreFantasiaEmpresa", nombreFantasia ?? (object)DBNull.Value);
                cmdCrear.Parameters.AddWithValue("@giroEmpresa", giro ?? (object)DBNull.Value);
                cmdCrear.Parameters.AddWithValue("@emailEmpresa", email ?? (object)DBNull.Value);
                // When extra is null, extra?.Fono is null and the NULL branch is taken, so the
                // null-forgiving access runs only when extra exists and has a non-blank phone.
                cmdCrear.Parameters.AddWithValue("@fonoEmpresa",
                    string.IsNullOrWhiteSpace(extra?.Fono) ? (object)DBNull.Value : extra!.Fono.Trim());
                cmdCrear.Parameters.AddWithValue("@activo", 1);
                // The procedure's own result is not read; the new id is looked up separately right
                // after.
                await cmdCrear.ExecuteNonQueryAsync();

                // idEmpresa: leer el IDENTITY por idContrato+numeroLegal
                {
                    // Picks the highest idEmpresa for this contract and legal number, so if the
                    // same RUT was created more than once in the contract, the newest row wins.
                    using var cmdId = new SqlCommand(
                        @"SELECT TOP 1 idEmpresa FROM ContratosEmpresas
                      WHERE idContrato = @c AND numeroLegal = @n
                      ORDER BY idEmpresa DESC", sqlAdmin)
                    { CommandTimeout = 5 };
                    cmdId.Parameters.AddWithValue("@c", idContrato);
                    cmdId.Parameters.AddWithValue("@n", rutInt.ToString());

                    var idVal = await cmdId.ExecuteScalarAsync();
                    if (idVal != null && idVal != DBNull.Value)
                        idEmpresaResult = Convert.ToInt32(idVal);

                    // Admin user linking happens only when an id was found. Otherwise the result
                    // id stays null, the success message shows an empty idEmpresa, and the mirror
                    // receives 0 through the ?? 0 below.
                    if (idEmpresaResult.HasValue)
                        await VincularUsuarioEmpresaAdminAsync(sqlAdmin, idUsuario, idEmpresaResult.Value, idContrato,
                            rutInt.ToString(), nombreFantasia ?? "");
                }
            }
            else
            {
                // Edición — SP dedicado
                using var cmdId = new SqlCommand(
                    "SELECT TOP 1 idEmpresa FROM ContratosEmpresas WHERE idContrato = @c AND numeroLegal = @n", sqlAdmin)
                { CommandTimeout = 5 };
                // On edit the company must already exist in this contract. A missing row returns a
                // failure before any write, and the message suggests ticking the new-company
                // option instead.
                cmdId.Parameters.AddWithValue("@c", idContrato);
                cmdId.Parameters.AddWithValue("@n", rutInt.ToString());
                var idExistente = await cmdId.ExecuteScalarAsync();
                if (idExistente == null || idExistente == DBNull.Value)
                    return (false, $"Empresa rut {rutInt} no existe en contrato {idContrato} (¿corresponde tildar 'Nuevo'?).", null);

                // The existing id drives sp_empresaEditar and is also the id returned on edit.
                idEmpresaResult = Convert.ToInt32(idExistente);

                using var cmdEditar = new SqlCommand("sp_empresaEditar", sqlAdmin)
                {
                    CommandType = CommandType.StoredProcedure,
                    CommandTimeout = 15,
                };
                // Sends the same field mapping as the create call plus @idEmpresa, so changes to
                // one parameter list usually belong in the other too.
                cmdEditar.Parameters.AddWithValue("@idContrato", idContrato);
                cmdEditar.Parameters.AddWithValue("@idEmpresa", idEmpresaResult.Value);
                cmdEditar.Parameters.AddWithValue("@numeroLegal", rutInt.ToString());
                cmdEditar.Parameters.AddWithValue("@dv", dv?.Trim().ToUpperInvariant() ?? (object)DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@razonSocial", razonSocial ?? (object)DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@direccion", direccion ?? (object)DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@idComuna", (object?)NullableShort(comuna) ?? DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@idCiudad", DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@idRegion", (object?)NullableByte(region) ?? DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@idPais", (object?)idPaisRes ?? DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@nombreFantasiaEmpresa", nombreFantasia ?? (object)DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@giroEmpresa", giro ?? (object)DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@emailEmpresa", email ?? (object)DBNull.Value);
                cmdEditar.Parameters.AddWithValue("@fonoEmpresa",
                    string.IsNullOrWhiteSpace(extra?.Fono) ? (object)DBNull.Value : extra!.Fono.Trim());
                cmdEditar.Parameters.AddWithValue("@activo", -1);
                await cmdEditar.ExecuteNonQueryAsync();
            }

            // Espejo en PELDAREX.dbo.Empresas del cliente.
            bool espejoOk = false;
            // Client RUT found by the full mirror. It is set only on the create path and stays 0
            // on edit.
            long rutClienteEspejo = 0;
            try
            {
                // Country goes to the mirror as the resolved admin id when one was found,
                // otherwise as the raw pais text. The mirror's conversion then turns a name such
                // as "Chile" into "56".
                if (esNuevo)
                {
                    var espejoCompleto = await EspejarEmpresaNuevaCompletaAsync(
                        rutInt, dv, razonSocial, nombreFantasia, giro, direccion, ciudad, region, comuna, idPaisRes?.ToString() ?? pais, email,
                        idContrato, idEmpresaResult ?? 0, rutOrigen);
                    // espejoOk is true only when the mirror found a positive client RUT and its
                    // upsert ran, which is what client user linking needs.
                    espejoOk = espejoCompleto.ok;
                    rutClienteEspejo = espejoCompleto.rutCliente;
                }
                else
                {
                    // Edición: refrescar el espejo con el guardado heredado.
                    espejoOk = (await GuardarEmpresaAsync(rut, dv, razonSocial, nombreFantasia, giro,
                        direccion, ciudad, region, comuna, idPaisRes?.ToString() ?? pais, email, esNuevo)).ok;
                }
                // A failed mirror does not change the overall result, because the admin write has
                // already happened. The client user linking that follows runs only for new
                // companies whose mirror succeeded, since it needs the client RUT the mirror
                // found.
                if (!espejoOk)
                    _log.Warn("Persistencia.GuardarCompleta", $"Espejo PELDAREX.dbo.Empresas falló pero admin OK. rut={rutInt}");
            }
            catch (Exception exEsp)
            {
                // Exceptions from the mirror are also downgraded to a warning, so they never reach
                // the outer catch.
                _log.Warn("Persistencia.GuardarCompleta", "Excepción al espejar en cliente: " + exEsp.Message);
            }

            // Vinculación de la empresa nueva a los usuarios del cliente (PELDAREX.dbo.EmpresasUsr).
            if (esNuevo & espejoOk)
                await VincularUsuarioEmpresaClienteAsync(rutInt, rutClienteEspejo, idUsuario, loginCreador);

            // ── Campos extra del cliente (fono, codigo_actividad, codigo_postal, num_legal, rep_legal)
            // Se guardan por UPDATE aparte en PELDAREX.dbo.Empresas. Si no se pudo, se agrega nota al mensaje final.

            string? advertenciaExtra = null;
            // Extra fields are written only when the caller supplied them, and always after the
            // mirror step so that an existing client row can be updated.
            if (extra != null)
            {
                try
                {
                    // Zero affected rows means no client row has this rut, e.g. because the mirror
                    // failed. Any SQL exception from the helper is caught below and becomes the
                    // warning text.
                    var filas = await GuardarCamposExtraEmpresaAsync(rutInt, extra);
                    if (filas == 0)
                        advertenciaExtra = "la empresa no se encontró en la base de datos del cliente";
                }
                catch (Exception exEmp)
                {
                    advertenciaExtra = exEmp.Message;
                }
                if (advertenciaExtra != null)
                    _log.Warn("Persistencia.GuardarCompleta", $"No se pudieron guardar los campos extra de la empresa {rutInt}: {advertenciaExtra}");
            }

            // The result reports success whenever the admin step succeeded. Only problems with the
            // extra fields add a note to the message; mirror and linking problems appear only in
            // the log.
            var msg = esNuevo ? $"Empresa '{razonSocial}' creada (idEmpresa={idEmpresaResult})." : $"Empresa '{razonSocial}' actualizada.";
            if (advertenciaExtra != null)
                msg += " Advertencia: algunos datos adicionales no se guardaron (detalle en el log del menú).";
            return (true, msg, idEmpresaResult);
        }
        catch (Exception exOuter)
        {
            // This catch can also be reached after sp_empresaCrear has run, for instance when
            // reading contract modules during linking throws, so a false result does not guarantee
            // that nothing was written in admin.
            _log.Error("Persistencia.GuardarCompleta", $"rut={rutInt} idContrato={idContrato}", exOuter);
            return (false, "No se pudo guardar: " + exOuter.Message, null);
        }
    }

    /// <summary>
    /// Actualiza campos adicionales del cliente:
    ///   fono, codigo_actividad (int), codigo_postal, num_legal, nombre_rep, rut_rep (int), dv_rep
    /// en PELDAREX.dbo.Empresas.
    ///
    /// Devuelve filas afectadas (≥0) o lanza la excepción original si SQL falla
    /// (tabla ausente, permisos, etc.). El llamador decide qué hacer.
    /// </summary>
    private async Task<int> GuardarCamposExtraEmpresaAsync(long rutInt, EmpresaDatosExtra x)
    {
        // A blank legal number falls back to the company RUT as text, e.g. rut 76123456 gives
        // num_legal "76123456".
        var numLegal = string.IsNullOrWhiteSpace(x.NumLegal) ? rutInt.ToString() : x.NumLegal.Trim();

        // This helper has no try block, by design per its summary: connection and SQL errors reach
        // GuardarEmpresaCompletaAsync, which turns them into a warning.
        using var sql = BuildConnection();
        await sql.OpenAsync();
        using var cmd = new SqlCommand(
            @"UPDATE PELDAREX.dbo.Empresas SET
              fono=@fono, codigo_actividad=@cact, codigo_postal=@cpostal,
              num_legal=@numlegal, nombre_rep=@nrep, rut_rep=@rrep, dv_rep=@drep
            WHERE rut=@rut", sql)
        { CommandTimeout = 15 };
        // Text fields are stored as "" instead of NULL.
        cmd.Parameters.AddWithValue("@fono", x.Fono ?? "");
        // Activity code and representative RUT always get a number: blank, non-numeric or
        // non-positive values become 0, e.g. "abc" and "-5" give 0, while "4711" gives 4711.
        cmd.Parameters.AddWithValue("@cact", NullableIntParam(x.CodigoActividad));
        cmd.Parameters.AddWithValue("@cpostal", x.CodigoPostal ?? "");
        cmd.Parameters.AddWithValue("@numlegal", numLegal);
        cmd.Parameters.AddWithValue("@nrep", x.NombreRep ?? "");
        cmd.Parameters.AddWithValue("@rrep", NullableIntParam(x.RutRep));
        // The representative check digit is trimmed but not upper-cased, unlike the company check
        // digit sent to admin.
        cmd.Parameters.AddWithValue("@drep", (x.DvRep ?? "").Trim());
        cmd.Parameters.AddWithValue("@rut", rutInt);
        // Returns the affected row count, which the caller reads as "company not found" when it is
        // 0.
        return await cmd.ExecuteNonQueryAsync();
    }

    /// <summary>
    /// Inserta o actualiza PELDAREX.dbo.Empresas con TODOS los campos del alta, asociando la
    /// fila al cliente (rut_cliente) y a esta empresa en el contrato (id_contrato + id_empresa,
    /// donde id_empresa = ContratosEmpresas.idEmpresa). num_legal = rut de la empresa.
    /// rut_cliente se lee de la empresa de origen y, si no, de la config.
    /// </summary>
    private async Task<(bool ok, string msg, long rutCliente)> EspejarEmpresaNuevaCompletaAsync(
        long rutNuevo,
        string dv, string razonSocial, string nombreFantasia, string giro, string direccion,
        string ciudad, string region, string comuna, string pais, string email,
        int idContrato, int idEmpresa,
        string? rutOrigen)
    {
        // Every failure, including the connection, is logged here and returned as ok=false with
        // rutCliente 0, so the caller never sees an exception from this method.
        try
        {
            using var sql = BuildConnection();
            await sql.OpenAsync();

            long rutCliente = 0; string razonCliente = "";
            // The origin key may carry a "PELDAREX_" prefix, removed without regard to case, e.g.
            // "peldarex_76000000" becomes "76000000". A null or non-numeric origin skips the
            // lookup.
            var rutOriNum = (rutOrigen ?? "").Replace("PELDAREX_", "", StringComparison.OrdinalIgnoreCase).Trim();
            if (long.TryParse(rutOriNum, out var rutOri) && rutOri > 0)
            {
                try
                {
                    using var cmdOri = new SqlCommand(
                        "SELECT TOP 1 rut_cliente, razonsocial_cliente FROM PELDAREX.dbo.Empresas WHERE rut=@r", sql)
                    { CommandTimeout = 10 };
                    cmdOri.Parameters.AddWithValue("@r", rutOri);
                    using var rdr = await cmdOri.ExecuteReaderAsync();
                    if (await rdr.ReadAsync())
                    {
                        // The client RUT is parsed from the text form of the stored value. A
                        // failed parse resets rutCliente to 0, so the config fallback below then
                        // applies.
                        if (!rdr.IsDBNull(0)) long.TryParse(rdr.GetValue(0).ToString(), out rutCliente);
                        if (!rdr.IsDBNull(1)) razonCliente = rdr.GetValue(1).ToString() ?? "";
                    }
                }
                catch (Exception exClte)
                {
                    // A failed origin lookup is only a warning; the configured client RUT is tried
                    // next.
                    _log.Warn("Persistencia.EspejoCompleto", "No se pudo leer rut_cliente del origen " + rutOriNum + ": " + exClte.Message);
                }
            }
            // Fallback to the configured client RUT. A missing configuration or a missing value
            // parses as "0". On this path razonCliente stays "".
            if (rutCliente <= 0)
                long.TryParse(_config.LeerConexionSql()?.RutCliente ?? "0", out rutCliente);

            // Without a positive client RUT no mirror row is written, and the caller then skips
            // client user linking.
            if (rutCliente <= 0)
                return (false, "No se pudo determinar el rut_cliente (origen ni config).", 0);

            // Espejo con UPSERT puro. `num_legal` guarda el rut de la empresa. `rut_cliente` /
            // `razonsocial_cliente` = cliente del contrato. `id_contrato` + `id_empresa` = referencia
            // de esta empresa en ContratosEmpresas.
            const string sqlEspejoFull = @"IF EXISTS (SELECT 1 FROM PELDAREX.dbo.Empresas WHERE rut=@rut)
  UPDATE PELDAREX.dbo.Empresas SET dv=@dv, empresa=@empresa,
    nombre_fantasia=@nombre_fantasia, giro=@giro, direccion=@direccion,
    ciudad=@ciudad, region=@region, comuna=@comuna, pais=@pais, email=@email,
    num_legal=@num_legal, rut_cliente=@rut_cliente,
    razonsocial_cliente=@razon_cliente, id_contrato=@id_contrato, id_empresa=@id_empresa
  WHERE rut=@rut ELSE
  INSERT INTO PELDAREX.dbo.Empresas
    (rut, dv, empresa, nombre_fantasia, giro, direccion, ciudad, region, comuna, pais, email,
     num_legal, rut_cliente, razonsocial_cliente, id_contrato, id_empresa)
  VALUES (@rut, @dv, @empresa, @nombre_fantasia, @giro, @direccion, @ciudad, @region, @comuna, @pais, @email,
     @num_legal, @rut_cliente, @razon_cliente, @id_contrato, @id_empresa)";

            // Unlike GuardarEmpresaAsync, this path never tries a stored procedure; it always runs
            // the inline upsert, which also writes the contract and client link columns.
            using var cmd = new SqlCommand(sqlEspejoFull, sql) { CommandTimeout = 15 };
            cmd.Parameters.AddWithValue("@rut", rutNuevo);
            cmd.Parameters.AddWithValue("@dv", dv ?? "");
            cmd.Parameters.AddWithValue("@empresa", razonSocial ?? "");
            cmd.Parameters.AddWithValue("@nombre_fantasia", nombreFantasia ?? "");
            cmd.Parameters.AddWithValue("@giro", giro ?? "");
            cmd.Parameters.AddWithValue("@direccion", direccion ?? "");
            cmd.Parameters.AddWithValue("@ciudad", ciudad ?? "");
            // Region and comuna become int or SQL NULL, the same conversion NullableInt uses on
            // the simpler save path.
            cmd.Parameters.AddWithValue("@region", IntOrNull(region));
            cmd.Parameters.AddWithValue("@comuna", IntOrNull(comuna));
            // Returns a numeric string, with "56" as the default for names or blanks.
            cmd.Parameters.AddWithValue("@pais", PaisToIdInt(pais));
            cmd.Parameters.AddWithValue("@email", email ?? "");
            cmd.Parameters.AddWithValue("@num_legal", rutNuevo.ToString());
            cmd.Parameters.AddWithValue("@rut_cliente", rutCliente);
            cmd.Parameters.AddWithValue("@razon_cliente", razonCliente ?? "");
            cmd.Parameters.AddWithValue("@id_contrato", idContrato);
            // Can be 0 when the admin identity lookup found no row, so the mirror then points at
            // no admin company.
            cmd.Parameters.AddWithValue("@id_empresa", idEmpresa);
            await cmd.ExecuteNonQueryAsync();
            _log.Info("Persistencia.EspejoCompleto",
                $"PELDAREX.dbo.Empresas OK rut={rutNuevo} num_legal={rutNuevo} rut_cliente={rutCliente} " +
                $"id_contrato={idContrato} id_empresa={idEmpresa}.");
            return (true, "Espejo completo OK.", rutCliente);
        }
        catch (Exception ex)
        {
            _log.Error("Persistencia.EspejoCompleto", $"rut={rutNuevo}", ex);
            return (false, "No se pudo espejar la empresa nueva: " + ex.Message, 0);
        }
    }

    /// <summary>
    /// Enlaza la empresa nueva en PELDAREX.dbo.EmpresasUsr (tabla del CLIENTE):
    /// vínculo para el creador y para cada superADM del cliente (rutcliente), salvo ADMIN.
    /// </summary>
    private async Task VincularUsuarioEmpresaClienteAsync(long rutNuevo, long rutCliente, int idUsuario, string? loginCreador)
    {
        // Guard for direct use. The caller only arrives here after a successful mirror, which
        // already requires a positive client RUT.
        if (rutCliente <= 0)
        {
            _log.Warn("Persistencia.VincularCliente", $"rut={rutNuevo}: sin rut_cliente, no se asocia en EmpresasUsr.");
            return;
        }
        try
        {
            // Both inserts below share this one client connection, and any failure on it is caught
            // at the end as a warning.
            using var sql = BuildConnection();
            await sql.OpenAsync();
            // Resolver el login del creador en el CLIENTE (preferir login/email).
            var loginCliente = "";
            {
                // Looks for the creator among this client's users: by idUsuario when it is
                // positive, otherwise by email or login equal to loginCreador. The ORDER BY puts
                // an id match first, e.g. an id match beats a different user whose email equals
                // the login.
                using var cmdLogin = new SqlCommand(
                    @"SELECT TOP 1 login FROM PELDAREX.dbo.Usuarios
                  WHERE rutcliente = @rc AND ((@id > 0 AND idUsuario = @id) OR email = @l OR login = @l)
                  ORDER BY CASE WHEN idUsuario = @id THEN 0 ELSE 1 END", sql)
                { CommandTimeout = 10 };
                cmdLogin.Parameters.AddWithValue("@rc", rutCliente);
                cmdLogin.Parameters.AddWithValue("@id", idUsuario);
                cmdLogin.Parameters.AddWithValue("@l", (loginCreador ?? "").Trim());
                var v = await cmdLogin.ExecuteScalarAsync();
                if (v != null && v != DBNull.Value) loginCliente = v.ToString()?.Trim() ?? "";
            }
            // If no client user matched, the login supplied by the caller is used directly,
            // trimmed.
            if (string.IsNullOrEmpty(loginCliente)) loginCliente = (loginCreador ?? "").Trim();

            var filasCreador = 0;
            if (!string.IsNullOrEmpty(loginCliente))
            {
                // The NOT EXISTS guard makes this repeatable. filasCreador is 1 when a link was
                // inserted and 0 when the creator was already linked. The same login is written to
                // both the usuario and loging columns.
                using var cmdLogin = new SqlCommand(
                    @"IF NOT EXISTS (SELECT 1 FROM PELDAREX.dbo.EmpresasUsr
                 WHERE rut = @rut AND usuario = @u AND rutcliente = @rc)
  INSERT INTO PELDAREX.dbo.EmpresasUsr (rut, usuario, loging, fecing, fecmod, rutcliente)
  VALUES (@rut, @u, @u, GETDATE(), GETDATE(), @rc)", sql)
                { CommandTimeout = 10 };
                cmdLogin.Parameters.AddWithValue("@rut", rutNuevo);
                cmdLogin.Parameters.AddWithValue("@u", loginCliente);
                cmdLogin.Parameters.AddWithValue("@rc", rutCliente);
                filasCreador = await cmdLogin.ExecuteNonQueryAsync();
            }
            else
            {
                // No login at all means only the superADM links below are attempted.
                _log.Warn("Persistencia.VincularCliente",
                    $"rut={rutNuevo}: no se pudo resolver el login del creador (idUsuario={idUsuario}).");
            }

            // superADM del cliente en la misma conexión.
            using var cmdSuper = new SqlCommand(
                @"INSERT INTO PELDAREX.dbo.EmpresasUsr (rut, usuario, loging, fecing, fecmod, rutcliente)
SELECT @rut, U.login, U.login, GETDATE(), GETDATE(), U.rutcliente
FROM PELDAREX.dbo.Usuarios U
WHERE U.superADM = 1 AND U.rutcliente = @rc AND U.login <> 'ADMIN'
  AND NOT EXISTS (SELECT 1 FROM PELDAREX.dbo.EmpresasUsr X
                   WHERE X.rut = @rut AND X.usuario = U.login AND X.rutcliente = @rc)", sql)
            { CommandTimeout = 10 };
            // Set-based insert of every superADM user of this client except login 'ADMIN',
            // skipping users already linked to this company. This includes a creator inserted just
            // above, so a creator who is also superADM gets no duplicate row.
            cmdSuper.Parameters.AddWithValue("@rut", rutNuevo);
            cmdSuper.Parameters.AddWithValue("@rc", rutCliente);
            // Count of superADM links actually inserted, reported in the log next to the creator
            // count.
            var filasSuper = await cmdSuper.ExecuteNonQueryAsync();
            _log.Info("Persistencia.VincularCliente",
                $"rut={rutNuevo}: EmpresasUsr creador={filasCreador}, superADM={filasSuper}.");
        }
        catch (Exception ex)
        {
            // Any failure, including opening the connection, only produces a warning asking for
            // manual assignment; this method never throws to its caller.
            _log.Warn("Persistencia.VincularCliente",
                $"rut={rutNuevo}: no se pudo asociar en EmpresasUsr: {ex.Message}. Asignar desde el modal de empresas por usuario.");
        }
    }

    /// <summary>Valida el cupo de empresas del contrato. Si no se puede consultar, permite el alta.</summary>
    public async Task<(bool ok, string mensaje)> PuedeCrearEmpresaAsync(int idContrato)
    {
        // An invalid contract id is refused, but a missing admin configuration allows creation,
        // because this check fails open.
        if (idContrato <= 0) return (false, "idContrato inválido.");
        var info = _config.LeerConexionAdmin();
        if (info is null || string.IsNullOrEmpty(info.Servidor)) return (true, "");
        var pass = PeldarexEncryption.Desencriptar(info.PassCifrado);
        if (string.IsNullOrEmpty(pass)) pass = info.PassCifrado;
        try
        {
            // Opens its own admin connection; nothing is shared with GuardarEmpresaCompletaAsync,
            // which repeats the same quota check inside its own create path.
            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                info.Servidor, info.Usuario, pass, "AutoServicio", 8);
            await sqlAdmin.OpenAsync();
            // Same query and limit rule as the quota block in GuardarEmpresaCompletaAsync, so a
            // change to either must be copied to the other.
            using var cmd = new SqlCommand(
                @"SELECT (SELECT COUNT(idEmpresa) FROM ContratosEmpresas WHERE activo=1 AND idContrato=@c) AS usadas,
                        (SELECT maxEmpresas FROM ContratosDetallesErp WHERE idContrato=@c) AS tope", sqlAdmin)
            { CommandTimeout = 5 };
            cmd.Parameters.AddWithValue("@c", idContrato);
            using var rdr = await cmd.ExecuteReaderAsync();
            if (await rdr.ReadAsync())
            {
                var usadas = rdr.IsDBNull(0) ? 0 : Convert.ToInt32(rdr.GetValue(0));
                var tope = rdr.IsDBNull(1) ? (int?)null : Convert.ToInt32(rdr.GetValue(1));
                // Example: 5 active companies against maxEmpresas 5 refuses, 4 against 5 allows,
                // and a limit of 0 or NULL never refuses.
                if (tope.HasValue && tope.Value > 0 && usadas >= tope.Value)
                    return (false, $"No puede crear empresas. Verifique límite de cantidad de empresas contratadas ({usadas}/{tope.Value}).");
            }
            return (true, "");
        }
        catch (Exception ex)
        {
            // Any error allows the creation and only logs a warning; the create path later checks
            // the quota again on its own.
            _log.Warn("Persistencia.PuedeCrearEmpresa", "No se pudo validar cupo (fail-open): " + ex.Message);
            return (true, "");
        }
    }

    /// <summary>Mismo patrón que empresas; cuenta usuarios con idRol &gt; 1 vs maxUsuarios.</summary>
    public async Task<(bool ok, string mensaje)> PuedeCrearUsuarioAsync(int idContrato)
    {
        // Same fail-open pattern as PuedeCrearEmpresaAsync: an invalid id is refused, while
        // missing configuration or any later error allows.
        if (idContrato <= 0) return (false, "idContrato inválido.");
        var info = _config.LeerConexionAdmin();
        if (info is null || string.IsNullOrEmpty(info.Servidor)) return (true, "");
        var pass = PeldarexEncryption.Desencriptar(info.PassCifrado);
        if (string.IsNullOrEmpty(pass)) pass = info.PassCifrado;
        try
        {
            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                info.Servidor, info.Usuario, pass, "AutoServicio", 8);
            await sqlAdmin.OpenAsync();
            // Counts contract user rows with idRol above 1, active or not. Example: three rows
            // with role 2 and one with role 1 against maxUsuarios 3 gives usadas 3, so a new user
            // is refused.
            using var cmd = new SqlCommand(
                @"SELECT (SELECT COUNT(idUsuario) FROM UsuariosContratos WHERE idRol > 1 AND idContrato=@c) AS usadas,
                        (SELECT maxUsuarios FROM ContratosDetallesErp WHERE idContrato=@c) AS tope", sqlAdmin)
            { CommandTimeout = 5 };
            cmd.Parameters.AddWithValue("@c", idContrato);
            using var rdr = await cmd.ExecuteReaderAsync();
            if (await rdr.ReadAsync())
            {
                var usadas = rdr.IsDBNull(0) ? 0 : Convert.ToInt32(rdr.GetValue(0));
                var tope = rdr.IsDBNull(1) ? (int?)null : Convert.ToInt32(rdr.GetValue(1));
                if (tope.HasValue && tope.Value > 0 && usadas >= tope.Value)
                    return (false, $"No puede crear usuarios. Verifique límite de cantidad de usuarios contratados ({usadas}/{tope.Value}).");
            }
            return (true, "");
        }
        catch (Exception ex)
        {
            _log.Warn("Persistencia.PuedeCrearUsuario", "No se pudo validar cupo (fail-open): " + ex.Message);
            return (true, "");
        }
    }

    /// <summary>
    /// Vincula la empresa nueva en AutoServicio.dbo.UsuariosEmpresas al creador y a los superADM
    /// del cliente del contrato, por cada módulo contratado.
    /// </summary>
    private async Task VincularUsuarioEmpresaAdminAsync(
        SqlConnection sqlAdmin, int idUsuario, int idEmpresa, int idContrato,
        string numeroLegal, string? nombreFantasia)
    {
        // Seeded with the creator, so the creator is always linked even if reading the superADM
        // users fails. The set also removes repeated ids from the client query.
        var usuarios = new System.Collections.Generic.HashSet<int> { idUsuario };
        try
        {
            long rutCliente = 0;
            // The client RUT of the contract is read from admin and used to find that client's
            // superADM users in the client database.
            using (var cmdRut = new SqlCommand(
                "SELECT TOP 1 rutCliente FROM Contratos WHERE idContrato=@c", sqlAdmin)
            { CommandTimeout = 5 })
            {
                cmdRut.Parameters.AddWithValue("@c", idContrato);
                var rc = await cmdRut.ExecuteScalarAsync();
                if (rc != null && rc != DBNull.Value) rutCliente = Convert.ToInt64(rc);
            }

            var info = _config.LeerConexionSql();
            // Needs a positive client RUT and a client configuration with a server. Otherwise only
            // the creator is linked.
            if (rutCliente > 0 && info != null && !string.IsNullOrEmpty(info.Servidor))
            {
                // Opens a separate client connection while the admin connection stays open, so
                // this method works on both databases.
                using var sqlCli = SqlConnectionFactory.Crear(info, "PELDAREX", 10);
                await sqlCli.OpenAsync();
                // Excludes login 'ADMIN', id 0 and the creator, who is already in the set.
                using var cmdRut = new SqlCommand(
                    @"SELECT idUsuario FROM PELDAREX.dbo.Usuarios
                  WHERE superADM=1 AND rutcliente=@rc AND login<>'ADMIN' AND idUsuario<>0 AND idUsuario<>@creador", sqlCli)
                { CommandTimeout = 5 };
                cmdRut.Parameters.AddWithValue("@rc", rutCliente);
                cmdRut.Parameters.AddWithValue("@creador", idUsuario);
                using var rdrS = await cmdRut.ExecuteReaderAsync();
                while (await rdrS.ReadAsync()) usuarios.Add(Convert.ToInt32(rdrS.GetValue(0)));
            }
            else
            {
                _log.Warn("Persistencia.Vincular",
                    $"No se pudo determinar rutCliente/conn cliente (rc={rutCliente}) para los supers — se vincula solo al creador.");
            }
        }
        catch (Exception exSupers)
        {
            // Problems reading contract or client data only narrow the linking to the creator;
            // they never stop the company creation.
            _log.Warn("Persistencia.Vincular", $"No se pudieron leer los super administradores del contrato {idContrato}: {exSupers.Message}. Se vincula solo al creador.");
        }

        // Outside the try block: an error reading the contract modules propagates and fails
        // GuardarEmpresaCompletaAsync through its outer catch, although the company already exists
        // in admin.
        var modulos = new System.Collections.Generic.List<byte>();
        using (var cmdRut = new SqlCommand(
            "SELECT codModulo FROM ContratosModulos WHERE idContrato = @c", sqlAdmin)
        { CommandTimeout = 5 })
        {
            cmdRut.Parameters.AddWithValue("@c", idContrato);
            using var rdrS = await cmdRut.ExecuteReaderAsync();
            while (await rdrS.ReadAsync()) modulos.Add(Convert.ToByte(rdrS.GetValue(0)));
        }
        // A contract with no module rows still gets links, using module 1.
        if (modulos.Count == 0) modulos.Add(1);

        int vinculados = 0;
        // One row per user and module. Example: creator plus two superADM users across modules {1,
        // 3} gives six attempts, and the NOT EXISTS guard skips pairs already present. Legal
        // representative, module active and profile are always inserted as 1.
        foreach (var u in usuarios)
            foreach (var m in modulos)
            {
                using var cmdRut = new SqlCommand(
                    @"IF NOT EXISTS (SELECT 1 FROM UsuariosEmpresas
                WHERE idUsuario=@u AND idEmpresa=@e AND idContrato=@c AND idModulo=@m)
  INSERT INTO UsuariosEmpresas (idUsuario, idEmpresa, idModulo, idContrato,
    representanteLegalEmpresa, activoModulo, idPerfil, numeroLegalEmpresa, nombreFantasiaEmpresa)
  VALUES (@u, @e, @m, @c, 1, 1, 1, @n, @f)", sqlAdmin)
                { CommandTimeout = 5 };
                cmdRut.Parameters.AddWithValue("@u", u);
                cmdRut.Parameters.AddWithValue("@e", idEmpresa);
                cmdRut.Parameters.AddWithValue("@c", idContrato);
                cmdRut.Parameters.AddWithValue("@m", m);
                cmdRut.Parameters.AddWithValue("@n", numeroLegal);
                cmdRut.Parameters.AddWithValue("@f", (object?)nombreFantasia ?? DBNull.Value);
                vinculados += await cmdRut.ExecuteNonQueryAsync();
            }
        _log.Info("Persistencia.Vincular",
            $"idEmpresa={idEmpresa}: vinculados {usuarios.Count} usuario(s) (creador + SuperAdmins) × {modulos.Count} módulo(s).");
    }

    /// <summary>Carga la empresa completa (cliente + representante) por RUT.</summary>
    public async Task<EmpresaCompleta?> LeerEmpresaCompletaAsync(string rut)
    {
        // A blank RUT returns null without touching the database.
        if (string.IsNullOrWhiteSpace(rut)) return null;
        try
        {
            using var sql = BuildConnection();
            await sql.OpenAsync();
            // ISNULL and CONVERT turn every column except rut into text, so the reader's GetString
            // calls below cannot hit NULL. A missing country reads as 'Chile', and region, comuna,
            // activity code and representative RUT come back as their text form.
            using var cmd = new SqlCommand(
                @"SELECT TOP 1 rut, ISNULL(dv,''), ISNULL(empresa,''), ISNULL(nombre_fantasia,''),
                        ISNULL(giro,''), ISNULL(direccion,''), ISNULL(ciudad,''),
                        ISNULL(CONVERT(varchar,region),''), ISNULL(CONVERT(varchar,comuna),''), ISNULL(pais,'Chile'),
                        ISNULL(email,''), ISNULL(fono,''), ISNULL(CONVERT(varchar,codigo_actividad),''),
                        ISNULL(codigo_postal,''), ISNULL(num_legal,''), ISNULL(nombre_rep,''),
                        ISNULL(CONVERT(varchar,rut_rep),''), ISNULL(dv_rep,'')
                FROM PELDAREX.dbo.Empresas WHERE rut = @rut", sql)
            { CommandTimeout = 10 };
            cmd.Parameters.AddWithValue("@rut", rut);
            using var rdr = await cmd.ExecuteReaderAsync();
            if (await rdr.ReadAsync())
            {
                // Column 0 is not converted in the query, so it is read through GetValue and
                // ToString instead of GetString.
                return new EmpresaCompleta
                {
                    Rut = rdr.GetValue(0)?.ToString() ?? "",
                    Dv = rdr.GetString(1),
                    Empresa = rdr.GetString(2),
                    NombreFantasia = rdr.GetString(3),
                    Giro = rdr.GetString(4),
                    Direccion = rdr.GetString(5),
                    Ciudad = rdr.GetString(6),
                    Region = rdr.GetString(7),
                    Comuna = rdr.GetString(8),
                    Pais = rdr.GetString(9),
                    Email = rdr.GetString(10),
                    Fono = rdr.GetString(11),
                    CodigoActividad = rdr.GetString(12),
                    CodigoPostal = rdr.GetString(13),
                    NumLegal = rdr.GetString(14),
                    NombreRep = rdr.GetString(15),
                    RutRep = rdr.GetString(16),
                    DvRep = rdr.GetString(17).Trim(),
                };
            }
            // Null both when no row matches and, through the catch below, when the query fails, so
            // callers cannot tell the two apart.
            return null;
        }
        catch (Exception ex)
        {
            _log.Error("Persistencia.LeerEmpresaCompleta", "rut=" + rut, ex);
            return null;
        }
    }

    /// <summary>Inserta o actualiza un usuario en PELDAREX.dbo.Usuarios.</summary>
    public async Task<(bool ok, string mensaje)> GuardarUsuarioAsync(
        string correo, bool activo, string nombres, string apellidos,
        string rut, string dv, string cargo, string emailAlternativo,
        bool esAdministrador, bool esSuperAdm, long rutCliente, string? nuevaPassword,
        int idContrato)
    {
        try
        {
            using var sql = BuildConnection();
            await sql.OpenAsync();

            // The client login decides between update and insert for the rest of the method. All
            // later work happens inside this using block.
            using (var existsCmd = new SqlCommand("SELECT COUNT(1) FROM [PELDAREX].[dbo].[Usuarios] WHERE login = @login", sql) { CommandTimeout = 5 })
            {
                existsCmd.Parameters.AddWithValue("@login", correo ?? "");
                var existe = Convert.ToInt32(await existsCmd.ExecuteScalarAsync()) > 0;

                // Si es insert (no update), crear primero en AutoServicio vía SP sp_userAuthCreate,
                // o reutilizar su idUsuario si el login ya existe en admin.
                long rutNum = 0;
                // A RUT that does not parse is stored as 0; it is not rejected.
                long.TryParse(rut, out rutNum);
                int idUsuarioOut = 0;
                // A login not yet in the client table needs a contract and an admin identity
                // before the client row can be inserted.
                if (!existe)
                {
                    // Super administradores: el PRIMER usuario del contrato queda SIEMPRE activo,
                    // administrador y superADM, sin importar lo tildado en el formulario.
                    if (idContrato <= 0)
                        return (false, "No se pudo determinar el contrato para crear el usuario en la plataforma de contratos.");

                    // The forcing applies only when the admin count is exactly 0. A count of -1,
                    // meaning the query could not run, leaves the form values as they are.
                    if (await ContarUsuariosContratoAsync(idContrato) == 0)
                    {
                        esAdministrador = true;
                        esSuperAdm = true;
                        activo = true;
                        _log.Info("Persistencia.GuardarUsuario", $"Primer usuario del contrato {idContrato} → forzado a super administrador activo.");
                    }

                    // ¿Ya existe en admin (otro contrato)? Reusamos su idUsuario.
                    idUsuarioOut = await ObtenerIdUsuarioAdminAsync(correo ?? "");

                    // When the login already exists in admin, its id is reused and no password is
                    // required. This path creates no admin account and no contract row for the
                    // user.
                    if (idUsuarioOut > 0)
                    {
                        _log.Info("Persistencia.GuardarUsuario", $"'{correo}' ya existe en admin (idUsuario={idUsuarioOut}); se espeja al cliente sin recrear.");
                    }
                    else
                    {
                        // A password is required only when the admin identity has to be created.
                        if (string.IsNullOrEmpty(nuevaPassword))
                            return (false, "Para crear un usuario nuevo debes ingresar una contraseña.");

                        // Rol: 2 = Administrador, 1 = Usuario normal (sp_userAuthCreate)
                        int idRolModulo = (esAdministrador || esSuperAdm) ? 2 : 1;
                        // Role 2 is sent when the user is administrator or superADM, otherwise
                        // role 1. A first user forced to superADM above therefore always gets role
                        // 2. Nothing has been written to the client database yet, so a failure
                        // here leaves both databases untouched by this method.
                        var (idNuevo, errMsg) = await CrearUsuarioEnAdminAsync(
                            login: correo ?? "",
                            clave: nuevaPassword,
                            nombre: nombres ?? "",
                            apellido: apellidos ?? "",
                            cargo: cargo ?? "",
                            rut: rut ?? "",
                            dv: dv ?? "",
                            correoAlt: emailAlternativo ?? "",
                            idContrato: idContrato,
                            idRol: idRolModulo);
                        if (idNuevo <= 0)
                            return (false, $"No se pudo crear el usuario en la plataforma de contratos (admin): {errMsg}");
                        idUsuarioOut = idNuevo;
                    }
                }

                // The SQL text must match the parameters added below: the password parameter
                // exists only when the text references it.
                string sqlText;
                if (existe)
                {
                    // Password columns are updated only when a new password is given, and the
                    // stored hash is computed in SQL with HASHBYTES SHA1. An update never changes
                    // rutcliente, idUsuario or idContrato.
                    sqlText = @"UPDATE [PELDAREX].[dbo].[Usuarios] SET
                            nombre=@nombre, apellido=@apellido, rut=@rut, dv=@dv,
                            cargo=@cargo, email=@email, activo=@activo,
                            admin=@admin, superADM=@super " +
                       (string.IsNullOrEmpty(nuevaPassword) ? "" : ", clave = @clave, clave_sha = HASHBYTES('SHA1', @clave) ") +
                     @"WHERE login = @login";
                }
                else
                {
                    // The insert binds the client row to the admin id obtained above, plus the
                    // client RUT and contract.
                    sqlText = @"INSERT INTO [PELDAREX].[dbo].[Usuarios] (login, nombre, apellido, rut, dv, cargo, email,
                           clave, clave_sha, activo, admin, superADM, rutcliente, idUsuario, idContrato)
                       VALUES (@login, @nombre, @apellido, @rut, @dv, @cargo, @email,
                           @clave, HASHBYTES('SHA1', @clave), @activo, @admin, @super, @rutCliente, @idUsuario, @idContrato)";
                }

                using var cmd = new SqlCommand(sqlText, sql) { CommandTimeout = 15 };
                // The login is the email address, and the email column stores the alternative
                // address.
                cmd.Parameters.AddWithValue("@login", correo ?? "");
                cmd.Parameters.AddWithValue("@nombre", nombres ?? "");
                cmd.Parameters.AddWithValue("@apellido", apellidos ?? "");
                cmd.Parameters.AddWithValue("@rut", rutNum);
                cmd.Parameters.AddWithValue("@dv", dv ?? "");
                cmd.Parameters.AddWithValue("@cargo", cargo ?? "");
                // emailAlternativo goes to the email column; the login itself is stored only in
                // login.
                cmd.Parameters.AddWithValue("@email", emailAlternativo ?? "");
                cmd.Parameters.AddWithValue("@activo", activo ? 1 : 0);
                cmd.Parameters.AddWithValue("@admin", esAdministrador ? 1 : 0);
                cmd.Parameters.AddWithValue("@super", esSuperAdm ? 1 : 0);
                // Typed as VarChar(50) instead of AddWithValue's nvarchar, so HASHBYTES hashes the
                // single-byte form; changing the type changes the stored hash. The fixed size also
                // cuts longer passwords to their first 50 characters.
                if (!existe || !string.IsNullOrEmpty(nuevaPassword))
                    cmd.Parameters.Add("@clave", SqlDbType.VarChar, 50).Value = nuevaPassword ?? "";
                // Client RUT, admin id and contract are bound only on insert, matching the insert
                // text.
                if (!existe)
                {
                    cmd.Parameters.AddWithValue("@rutCliente", rutCliente);
                    cmd.Parameters.AddWithValue("@idUsuario", idUsuarioOut);
                    cmd.Parameters.AddWithValue("@idContrato", idContrato);
                }

                // The client row is now written. Failures in the admin steps below do not undo it.
                await cmd.ExecuteNonQueryAsync();

                // OBUS no lee la clave de Usuarios — la de verdad vive en AutoServicio.dbo.UsuariosAutenticacion.
                if (!string.IsNullOrEmpty(nuevaPassword))
                {
                    // Runs for updates as well as inserts whenever a password was given. It pushes
                    // the same password to the admin authentication table by login. With no admin
                    // configuration this step is skipped silently.
                    try
                    {
                        var infoAdmin = _config.LeerConexionAdmin();
                        if (infoAdmin is not null && !string.IsNullOrEmpty(infoAdmin.Servidor))
                        {
                            var passAdminClave = PeldarexEncryption.Desencriptar(infoAdmin.PassCifrado);
                            if (string.IsNullOrEmpty(passAdminClave)) passAdminClave = infoAdmin.PassCifrado;
                            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                                infoAdmin.Servidor, infoAdmin.Usuario, passAdminClave, "AutoServicio", 10);
                            await sqlAdmin.OpenAsync();
                            using var cmdPass = new SqlCommand(
                                "UPDATE AutoServicio.dbo.UsuariosAutenticacion SET claveUsuario=@clave WHERE loginUsuario=@login",
                                sqlAdmin)
                            { CommandTimeout = 10 };
                            // Same VarChar(50) typing as the client write, so both databases
                            // receive the same truncated value.
                            cmdPass.Parameters.Add("@clave", System.Data.SqlDbType.VarChar, 50).Value = nuevaPassword;
                            cmdPass.Parameters.Add("@login", System.Data.SqlDbType.VarChar, 100).Value = correo ?? "";
                            var pwdAdmin = await cmdPass.ExecuteNonQueryAsync();
                            _log.Info("Persistencia.GuardarUsuario", $"Clave OBUS actualizada en UsuariosAutenticacion para '{correo}' ({pwdAdmin} fila(s)).");
                            // Zero rows is only a warning; the save still reports success.
                            if (pwdAdmin == 0)
                                _log.Warn("Persistencia.GuardarUsuario", $"UPDATE clave OBUS afectó 0 filas (loginUsuario '{correo}' no encontrado en AutoServicio).");
                        }
                    }
                    catch (Exception exAdmin)
                    {
                        _log.Error("Persistencia.GuardarUsuario", $"No se pudo actualizar la clave OBUS de '{correo}'.", exAdmin);
                        // The client row is already saved, so this failure result tells the user
                        // only the password change did not happen.
                        return (false, "El usuario se guardó, pero NO se pudo cambiar la contraseña: " + exAdmin.Message);
                    }
                }

                // Estado Activo del usuario en la tabla de contratos (AutoServicio.dbo.UsuariosContratos).
                string avisoPlataforma = "";
                // Keeps the admin contract active flag in step with the form's Activo value
                // whenever a contract is known.
                if (idContrato > 0)
                {
                    // -1 means the admin update could not run and 0 means no contract row for this
                    // login. Both add a notice but keep the result successful.
                    var filasContrato = await ActualizarActivoContratoAdminAsync(correo ?? "", idContrato, activo);
                    if (filasContrato < 0)
                        avisoPlataforma = " ATENCIÓN: no se pudo confirmar el estado Activo en la plataforma (sin conexión a la BD de contratos).";
                    else if (filasContrato == 0)
                    {
                        _log.Warn("Persistencia.GuardarUsuario", $"activoContrato de '{correo}' no se actualizó: sin fila en UsuariosContratos para el contrato {idContrato} (¿usuario solo-cliente o contrato distinto?).");
                        avisoPlataforma = " ATENCIÓN: el estado Activo no se reflejó en la plataforma (el usuario no figura en este contrato).";
                    }
                }

                // A success message, followed by any platform notice.
                return (true, (existe ? $"Usuario '{correo}' actualizado." : $"Usuario '{correo}' creado.") + avisoPlataforma);
            }
        }
        catch (Exception ex)
        {
            // Catches failures of the client connection, the existence check and the client write;
            // the admin helpers catch their own errors.
            _log.Error("Persistencia.GuardarUsuario", "Error guardando usuario.", ex);
            return (false, "No se pudo guardar: " + ex.Message);
        }
    }

    /// <summary>
    /// Returns 0 both for "not found" and for "could not query". The caller treats both as "create
    /// in admin", so an admin outage leads to a creation attempt.
    /// </summary>
    private async Task<int> ObtenerIdUsuarioAdminAsync(string login)
    {
        if (string.IsNullOrWhiteSpace(login)) return 0;
        var info = _config.LeerConexionAdmin();
        if (info is null || string.IsNullOrEmpty(info.Servidor)) return 0;
        try
        {
            var pass = PeldarexEncryption.Desencriptar(info.PassCifrado);
            if (string.IsNullOrEmpty(pass)) pass = info.PassCifrado;
            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                info.Servidor, info.Usuario, pass, "AutoServicio", 10);
            await sqlAdmin.OpenAsync();
            using var cmd = new SqlCommand(
                "SELECT TOP 1 idUsuario FROM AutoServicio.dbo.UsuariosAutenticacion WHERE loginUsuario = @login", sqlAdmin)
            { CommandTimeout = 10 };
            cmd.Parameters.Add("@login", SqlDbType.VarChar, 100).Value = login;
            var v = await cmd.ExecuteScalarAsync();
            return v == null || v == DBNull.Value ? 0 : Convert.ToInt32(v);
        }
        catch (Exception ex)
        {
            _log.Warn("Persistencia.ObtenerIdUsuarioAdmin", $"No se pudo consultar admin para '{login}': {ex.Message}");
            return 0;
        }
    }

    /// <summary>Cuenta usuarios del contrato en admin. -1 si no puede consultar.</summary>
    private async Task<int> ContarUsuariosContratoAsync(int idContrato)
    {
        // -1 signals "unknown", which the caller treats differently from a real count of 0.
        if (idContrato <= 0) return -1;
        var info = _config.LeerConexionAdmin();
        if (info is null || string.IsNullOrEmpty(info.Servidor)) return -1;
        try
        {
            var pass = PeldarexEncryption.Desencriptar(info.PassCifrado);
            if (string.IsNullOrEmpty(pass)) pass = info.PassCifrado;
            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                info.Servidor, info.Usuario, pass, "AutoServicio", 10);
            await sqlAdmin.OpenAsync();
            using var cmd = new SqlCommand(
                "SELECT COUNT(idUsuario) FROM AutoServicio.dbo.UsuariosContratos WHERE idContrato = @c", sqlAdmin)
            { CommandTimeout = 10 };
            cmd.Parameters.Add("@c", SqlDbType.Int).Value = idContrato;
            var v = await cmd.ExecuteScalarAsync();
            // Counts every contract user row, whatever its role or active flag.
            return v == null || v == DBNull.Value ? -1 : Convert.ToInt32(v);
        }
        catch (Exception ex)
        {
            _log.Warn("Persistencia.ContarUsuariosContrato", $"No se pudo contar usuarios del contrato {idContrato}: {ex.Message}");
            return -1;
        }
    }

    /// <summary>Actualiza UsuariosContratos.activoContrato (1=activo, 0=inactivo) en admin para login+contrato. Devuelve filas afectadas.</summary>
    private async Task<int> ActualizarActivoContratoAdminAsync(string login, int idContrato, bool activo)
    {
        // -1 for invalid input or missing configuration, the same value used for query failures,
        // so the caller shows a single "could not confirm" notice for all of them.
        if (string.IsNullOrWhiteSpace(login) || idContrato <= 0) return -1;
        var info = _config.LeerConexionAdmin();
        if (info is null || string.IsNullOrEmpty(info.Servidor)) return -1;
        try
        {
            var pass = PeldarexEncryption.Desencriptar(info.PassCifrado);
            if (string.IsNullOrEmpty(pass)) pass = info.PassCifrado;
            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                info.Servidor, info.Usuario, pass, "AutoServicio", 10);
            await sqlAdmin.OpenAsync();
            // The contract row is found through the admin login, because the caller has the login
            // but not always the admin id.
            using var cmd = new SqlCommand(
                "UPDATE uc SET uc.activoContrato = @activo FROM AutoServicio.dbo.UsuariosContratos uc " +
                "INNER JOIN AutoServicio.dbo.UsuariosAutenticacion ua ON uc.idUsuario = ua.idUsuario " +
                "WHERE ua.loginUsuario = @login AND uc.idContrato = @c", sqlAdmin)
            { CommandTimeout = 10 };
            cmd.Parameters.Add("@activo", SqlDbType.Int).Value = activo ? 1 : 0;
            cmd.Parameters.Add("@login", SqlDbType.VarChar, 100).Value = login;
            cmd.Parameters.Add("@c", SqlDbType.Int).Value = idContrato;
            // Returns the number of contract rows changed, normally 0 or 1 for one login and
            // contract.
            return await cmd.ExecuteNonQueryAsync();
        }
        catch (Exception ex)
        {
            _log.Warn("Persistencia.ActualizarActivoContrato", $"No se pudo actualizar activoContrato de '{login}' (contrato {idContrato}): {ex.Message}");
            return -1;
        }
    }

    /// <summary>Crea el usuario en AutoServicio (admin) vía SP sp_userAuthCreate; devuelve el idUsuario creado.</summary>
    private async Task<(int idUsuario, string errMsg)> CrearUsuarioEnAdminAsync(
        string login, string clave,
        string nombre, string apellido, string cargo, string rut, string dv, string correoAlt,
        int idContrato, int idRol)
    {
        // Returns id 0 with a message on every failure; the caller checks idUsuario > 0 and never
        // needs to catch.
        var info = _config.LeerConexionAdmin();
        if (info is null || string.IsNullOrEmpty(info.Servidor))
            return (0, "Sin conexión a la BD admin (AutoServicio).");

        try
        {
            var passAdmin = PeldarexEncryption.Desencriptar(info.PassCifrado);
            if (string.IsNullOrEmpty(passAdmin)) passAdmin = info.PassCifrado;
            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                info.Servidor, info.Usuario, passAdmin, "AutoServicio", 20);
            await sqlAdmin.OpenAsync();

            using var cmd = new SqlCommand("sp_userAuthCreate", sqlAdmin) { CommandType = CommandType.StoredProcedure, CommandTimeout = 20 };
            // Fixed values are sent for type, country, region, comuna and indexing group. Address,
            // phone and the Google key are sent as NULL, and the contract link is created active.
            cmd.Parameters.AddWithValue("@idTipousuario", 2);
            cmd.Parameters.AddWithValue("@loginUsuario", login);
            cmd.Parameters.AddWithValue("@claveUsuario", clave ?? "");
            cmd.Parameters.AddWithValue("@claveGoogle", DBNull.Value);
            cmd.Parameters.AddWithValue("@nombreUsuario", nombre ?? "");
            cmd.Parameters.AddWithValue("@apellidoUsuario", apellido ?? "");
            cmd.Parameters.AddWithValue("@direccionUsuario", DBNull.Value);
            cmd.Parameters.AddWithValue("@idPais", 0);
            cmd.Parameters.AddWithValue("@fonoUsuario", DBNull.Value);
            // A blank alternative address falls back to the login.
            cmd.Parameters.AddWithValue("@correoAlternativoUsuario", string.IsNullOrWhiteSpace(correoAlt) ? login : correoAlt);
            cmd.Parameters.AddWithValue("@grupoIndexador", 0);
            // Identification is built as "rut-dv", e.g. "12345678" and "K" give "12345678-K". A
            // blank RUT sends NULL. An empty check digit still gives "12345678-".
            cmd.Parameters.AddWithValue("@identificacionNacionalUsuario", string.IsNullOrWhiteSpace(rut) ? (object)DBNull.Value : rut + "-" + dv);
            cmd.Parameters.AddWithValue("@tipoIdentificacionNacionalUsuario", 2);
            cmd.Parameters.AddWithValue("@idcomuna", 0);
            cmd.Parameters.AddWithValue("@idregion", 0);
            cmd.Parameters.AddWithValue("@idContrato", idContrato);
            cmd.Parameters.AddWithValue("@idRol", idRol);
            cmd.Parameters.AddWithValue("@activoContrato", 1);
            cmd.Parameters.AddWithValue("@cargo", cargo ?? "");

            // The new id is taken as the first column of the first result row. Only a positive
            // integer counts as success; any other value the procedure returns is passed back as
            // the error text.
            var scalar = await cmd.ExecuteScalarAsync();
            if (scalar != null && scalar != DBNull.Value && int.TryParse(scalar.ToString(), out var idNuevo) && idNuevo > 0)
            {
                _log.Info("Persistencia.CrearUsuarioAdmin",
                    $"Usuario '{login}' creado en admin (idUsuario={idNuevo}, idContrato={idContrato}, idRol={idRol}).");
                return (idNuevo, "");
            }
            return (0, scalar?.ToString() ?? "El SP no devolvió un idUsuario válido.");
        }
        catch (Exception ex)
        {
            _log.Error("Persistencia.CrearUsuarioAdmin", $"Falló sp_userAuthCreate para '{login}'.", ex);
            return (0, ex.Message);
        }
    }

    /// <summary>
    /// Full Spanish month names, matched without regard to case: "marzo" gives 3. Anything else,
    /// including null, abbreviations or numbers, silently becomes the current month, e.g. "MAR" or
    /// "3" in any month other than March saves to the wrong month.
    /// </summary>
    private static int MesANumero(string mes) => mes?.ToUpperInvariant() switch
    {
        "ENERO" => 1, "FEBRERO" => 2, "MARZO" => 3, "ABRIL" => 4, "MAYO" => 5, "JUNIO" => 6,
        "JULIO" => 7, "AGOSTO" => 8, "SEPTIEMBRE" => 9, "OCTUBRE" => 10, "NOVIEMBRE" => 11, "DICIEMBRE" => 12,
        _ => DateTime.Now.Month,
    };

    /// <summary>
    /// Upsert simple en PELDAREX.dbo.remFactores (FACTORES), remTramos (TRAMOS tipo 1, FAMILIAR tipo 2), remPrevisiones
    /// (AFP) y remIsapres (ISAPRES), con las claves y columnas de guardaFactores, guardaTramos, guardaAsignacionFamiliar,
    /// guardaAFP y guardaIsapres del menú VB. En FAMILIAR la rebaja de la grilla va a la columna factor y rebaja queda en 0
    /// (así la lee FactoresService). En AFP e ISAPRES el código es el codPrevired, que es también idPrevision / idIsapre
    /// (como en el catálogo del menú VB); la fila del shell no trae régimen: una AFP nueva toma el idRegimen de su última
    /// fila guardada, o 1.
    /// </summary>
    public async Task<(bool ok, string mensaje)> GuardarFactorAsync(
        int codigo, string descripcion, decimal valor, string mes, int periodo, string tipo = "FACTORES",
        decimal hasta = 0, decimal factor = 0, decimal rebaja = 0, string rut = "", string dv = "")
    {
        // A null tipo stays null and fails the check. The default "FACTORES" applies only when the
        // argument is omitted.
        var tipoN = tipo?.ToUpperInvariant();
        if (tipoN is not ("FACTORES" or "TRAMOS" or "FAMILIAR" or "AFP" or "ISAPRES"))
            return (false, $"Guardado de '{tipo}' aún no implementado.");

        try
        {
            using var sql = BuildConnection();
            await sql.OpenAsync();

            var mesN = MesANumero(mes);
            // The guard above leaves only ISAPRES for the default arm. A new type needs both a
            // guard entry and its own arm.
            var upsert = tipoN switch
            {
                "FACTORES" => @"IF NOT EXISTS (SELECT codigo FROM PELDAREX.dbo.remFactores
                WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo)
  INSERT INTO PELDAREX.dbo.remFactores
    (periodo, mes, codigo, descripcion, tipodato, valor,
     loging, fecing, logmod, fecmod)
  VALUES (@periodo, @mes, @codigo, @descripcion, 1, @valor,
          @login, GETDATE(), @login, GETDATE())
ELSE
  UPDATE PELDAREX.dbo.remFactores
  SET valor=@valor, logmod=@login, fecmod=GETDATE()
  WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo",
                "TRAMOS" or "FAMILIAR" => @"IF NOT EXISTS (SELECT codigo FROM PELDAREX.dbo.remTramos
                WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo AND tipo=@tipo)
  INSERT INTO PELDAREX.dbo.remTramos
    (periodo, mes, tipo, codigo, descripcion, valor_hasta, factor, rebaja,
     loging, fecing, logmod, fecmod)
  VALUES (@periodo, @mes, @tipo, @codigo, @descripcion, @hasta, @factor, @rebaja,
          @login, GETDATE(), @login, GETDATE())
ELSE
  UPDATE PELDAREX.dbo.remTramos
  SET valor_hasta=@hasta, factor=@factor, rebaja=@rebaja, logmod=@login, fecmod=GETDATE()
  WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo AND tipo=@tipo",
                "AFP" => @"IF NOT EXISTS (SELECT idPrevision FROM PELDAREX.dbo.remPrevisiones
                WHERE periodo=@periodo AND mes=@mes AND idPrevision=@codigo)
  INSERT INTO PELDAREX.dbo.remPrevisiones
    (periodo, mes, idPrevision, idRegimen, codPrevired, descripcion, cotizacion, rut, dv, desahucio, montoDesahucio,
     loging, fecing, logmod, fecmod)
  VALUES (@periodo, @mes, @codigo,
          ISNULL((SELECT TOP 1 idRegimen FROM PELDAREX.dbo.remPrevisiones WHERE idPrevision=@codigo ORDER BY periodo DESC, mes DESC), 1),
          @codigo, @descripcion, @valor, @rut, @dv, 0, 0,
          @login, GETDATE(), @login, GETDATE())
ELSE
  UPDATE PELDAREX.dbo.remPrevisiones
  SET cotizacion=@valor, logmod=@login, fecmod=GETDATE()
  WHERE periodo=@periodo AND mes=@mes AND idPrevision=@codigo",
                _ => @"IF NOT EXISTS (SELECT idIsapre FROM PELDAREX.dbo.remIsapres
                WHERE periodo=@periodo AND mes=@mes AND idIsapre=@codigo)
  INSERT INTO PELDAREX.dbo.remIsapres
    (periodo, mes, idIsapre, codprevired, descripcion, rut, dv,
     loging, fecing, logmod, fecmod)
  VALUES (@periodo, @mes, @codigo, @codigo, @descripcion, @rut, @dv,
          @login, GETDATE(), @login, GETDATE())
ELSE
  UPDATE PELDAREX.dbo.remIsapres
  SET rut=@rut, dv=@dv, logmod=@login, fecmod=GETDATE()
  WHERE periodo=@periodo AND mes=@mes AND idIsapre=@codigo"
            };

            // Every parameter is bound for every type. Each SQL text uses only its own subset, and
            // SQL Server ignores the rest.
            using var cmd = new SqlCommand(upsert, sql) { CommandTimeout = 10 };
            cmd.Parameters.AddWithValue("@periodo", periodo);
            cmd.Parameters.AddWithValue("@mes", mesN);
            cmd.Parameters.AddWithValue("@codigo", codigo);
            // A blank description becomes "FACTOR " plus the code, e.g. code 7 gives "FACTOR 7".
            // Update statements never change the description.
            cmd.Parameters.AddWithValue("@descripcion", string.IsNullOrWhiteSpace(descripcion) ? $"FACTOR {codigo}" : descripcion);
            cmd.Parameters.AddWithValue("@valor", valor);
            // Audit columns always record the fixed login "shell", for both insert and update.
            cmd.Parameters.AddWithValue("@login", "shell");
            // FAMILIAR rows use tipo 2 and all other types use 1; only the tramos SQL reads this
            // value.
            cmd.Parameters.AddWithValue("@tipo", tipoN == "FAMILIAR" ? 2 : 1);
            cmd.Parameters.AddWithValue("@hasta", hasta);
            // For FAMILIAR the grid value in rebaja is stored in factor and rebaja is stored as 0.
            // Example: rebaja 1500 gives factor 1500 and rebaja 0, while TRAMOS keeps both as
            // given.
            cmd.Parameters.AddWithValue("@factor", tipoN == "FAMILIAR" ? rebaja : factor);
            cmd.Parameters.AddWithValue("@rebaja", tipoN == "FAMILIAR" ? 0m : rebaja);
            cmd.Parameters.AddWithValue("@rut", rut ?? "");
            cmd.Parameters.AddWithValue("@dv", dv ?? "");
            await cmd.ExecuteNonQueryAsync();
            // The message echoes the month text as received, not the resolved month number.
            return (true, $"Factor {codigo} {mes} {periodo} guardado.");
        }
        catch (Exception ex)
        {
            _log.Error("Persistencia.GuardarFactor", $"tipo={tipo} codigo={codigo}", ex);
            return (false, "No se pudo guardar: " + ex.Message);
        }
    }

    /// <summary>
    /// Desconecta una sesión borrando TODAS las filas de PELDAREX.dbo.ObusToken
    /// de ese usuario en ese contrato.
    /// </summary>
    public async Task<(bool ok, string mensaje)> DesconectarSesionAsync(int idContrato, string usuario, string host)
    {
        try
        {
            // Only usuario and contrato select the rows; every token for that pair is removed.
            using var sql = BuildConnection();
            await sql.OpenAsync();
            using var cmd = new SqlCommand(
                @"DELETE FROM PELDAREX.dbo.ObusToken WHERE usuario = @usuario AND contrato = @contrato", sql)
            { CommandTimeout = 10 };
            cmd.Parameters.AddWithValue("@usuario", usuario);
            cmd.Parameters.AddWithValue("@contrato", idContrato);

            // The deleted row count is not checked, so the method reports success even when no
            // session existed.
            await cmd.ExecuteNonQueryAsync();
            return (true, "Sesión desconectada.");
        }
        catch (Exception ex)
        {
            _log.Error("Persistencia.DesconectarSesion", "Error desconectando sesión.", ex);
            return (false, "No se pudo desconectar: " + ex.Message);
        }
    }

    /// <summary>
    /// Blank or non-numeric text becomes SQL NULL; any parsed int, zero and negatives included, is
    /// returned boxed, e.g. " 13 " gives 13.
    /// </summary>
    internal static object NullableInt(string? valor)
    {
        if (string.IsNullOrWhiteSpace(valor)) return DBNull.Value;
        if (!int.TryParse(valor.Trim(), out var n)) return DBNull.Value;
        return n;
    }

    /// <summary>Código numérico de país; 56 por defecto.</summary>
    internal static string PaisToId(string? valor)
    {
        // Returns a string, not a number. A positive integer is normalised, e.g. "056" gives "56".
        // Names, blanks, zero and negatives give the default "56".
        if (int.TryParse((valor ?? "").Trim(), out var n) && n > 0) return n.ToString();
        return "56";
    }

    /// <summary>Clave numérica para idComuna en sp_empresaCrear.</summary>
    internal static short? NullableShort(string? valor)
    {
        // Only 1 to 32767 passes; zero, negatives, values too big for a short and non-numeric text
        // give null.
        if (string.IsNullOrWhiteSpace(valor)) return null;
        if (!short.TryParse(valor.Trim(), out var n) || n <= 0) return null;
        return n;
    }

    /// <summary>Clave numérica para idRegion en sp_empresaCrear.</summary>
    internal static byte? NullableByte(string? valor)
    {
        // Only 1 to 255 passes, so for example region "300" gives null.
        if (string.IsNullOrWhiteSpace(valor)) return null;
        if (!byte.TryParse(valor.Trim(), out var n) || n <= 0) return null;
        return n;
    }

    /// <summary>Parámetro numérico (actividades): 0 si inválido (columna INT NOT NULL).</summary>
    internal static object NullableIntParam(string? s)
    {
        // Returns 0 rather than NULL for blank, non-numeric or non-positive input, so the value
        // can always be written to a column that requires a number.
        if (!int.TryParse((s ?? "").Trim(), out var n) || n <= 0) return 0;
        return n;
    }

    /// <summary>
    /// Behaves exactly like NullableInt; used by the full mirror.
    /// </summary>
    internal static object IntOrNull(string? valor)
    {
        if (string.IsNullOrWhiteSpace(valor)) return DBNull.Value;
        if (!int.TryParse(valor.Trim(), out var n)) return DBNull.Value;
        return n;
    }

    /// <summary>Código numérico de país; 56 por defecto (igual que PaisToId).</summary>
    internal static string PaisToIdInt(string? valor)
    {
        // Same behaviour as PaisToId and also returns a string, e.g. "Chile" gives "56" and "54"
        // stays "54".
        if (int.TryParse((valor ?? "").Trim(), out var n) && n > 0) return n.ToString();
        return "56";
    }
}
