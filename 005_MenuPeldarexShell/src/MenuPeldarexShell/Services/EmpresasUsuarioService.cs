using Microsoft.Data.SqlClient;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Gestión del alcance de empresas de un usuario (tabla PELDAREX.dbo.EmpresasUsr del cliente),
/// equivalente a frmEmpresasUsuario_Load / grdUsuariosEmpresas_CellValueChanged de PELDAREX_2013.
/// Es la misma lista del modal «Seleccionar empresa» (ListarEmpresasUsuarioAsync + VisibilidadEmpresas):
/// se listan TODAS las empresas existentes en la BD del cliente (Empresas INNER JOIN sys.databases)
/// —no solo las dadas de alta en el contrato— y se marcan las que ya están en EmpresasUsr.
///
/// Ojo: se cruza al cliente con sys.databases (no con Server.Databases de SMO): la cuenta SQL del
/// cliente no tiene CONNECT sobre el maestro, pero sí ve las BD en sys.databases. Así la lista es
/// la misma que el modal de empresa.
///
/// En el alta/baja se escribe EmpresasUsr del cliente y, si hay idUsuario e idContrato,
/// UsuariosEmpresas de admin.
/// </summary>
public sealed class EmpresasUsuarioService : IEmpresasUsuarioService
{
    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public EmpresasUsuarioService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    private SqlConnection CrearConexionCliente()
    {
        var info = _config.LeerConexionSql() ?? throw new InvalidOperationException("Sin configuración SQL del cliente.");
        return SqlConnectionFactory.Crear(info, "Peldarex", 15);
    }

    /// <summary>Conexión a <b>admin</b> (UsuariosEmpresas) con la cuenta de contratos (appsettings Admin).
    /// La pass va cifrada.</summary>
    private SqlConnection CrearConexionAdmin()
    {
        var a = _config.LeerConexionAdmin();
        var pass = PeldarexEncryption.Desencriptar(a.PassCifrado);
        if (string.IsNullOrEmpty(pass)) pass = a.PassCifrado;   // tolerar pass aún plana en el appsettings
        return SqlConnectionFactory.CrearConPasswordPlano(a.Servidor, a.Usuario, pass, "AutoServicio", 15);
    }

    /// <summary>
    /// Lista de empresas del contrato (rut_cliente) con el flag "Asignada" = ya existe
    /// un registro en PELDAREX.dbo.EmpresasUsr para el login indicado.
    /// Reusa el mismo origen que el modal «Seleccionar empresa»: Empresas INNER JOIN sys.databases
    /// (las BD PELDAREX_&lt;rut&gt; existentes en el servidor) y luego marca las que están en EmpresasUsr.
    /// </summary>
    public async Task<List<EmpresaUsuarioItem>> ListarEmpresasDelContratoAsync(long rutCliente, string login)
    {
        var lista = new List<EmpresaUsuarioItem>();
        try
        {
            await using var sql = CrearConexionCliente();
            await sql.OpenAsync();

            // Misma forma que el modal: Empresas INNER JOIN sys.databases (nombre BD = PELDAREX_<rut>,
            // comparado en MAYÚSCULAS porque el rut en SQL puede venir en minúscula).
            await using (var cmd = new SqlCommand(
                "SELECT DISTINCT E.rut, E.dv, E.empresa, E.nombre_fantasia, E.id_empresa " +
                "FROM PELDAREX.DBO.Empresas AS E " +
                "INNER JOIN sys.databases AS D " +
                "  ON UPPER('PELDAREX_' + CONVERT(VARCHAR, E.rut)) = UPPER(D.name) " +
                "WHERE E.rut_cliente = @rutCliente ORDER BY E.nombre_fantasia", sql) { CommandTimeout = 15 })
            {
                // Only companies whose PELDAREX_<rut> database exists on the server are listed; a
                // company row without its database is left out, and DISTINCT keeps one row per
                // company.
                cmd.Parameters.AddWithValue("@rutCliente", rutCliente);
                await using var rdr = await cmd.ExecuteReaderAsync();
                while (await rdr.ReadAsync())
                {
                    // The display name falls back to empresa when nombre_fantasia is null, and to
                    // an empty string when both are null.
                    lista.Add(new EmpresaUsuarioItem
                    {
                        Rut = rdr.IsDBNull(0) ? 0 : Convert.ToInt64(rdr.GetValue(0)),
                        Dv  = rdr.IsDBNull(1) ? "" : rdr.GetValue(1).ToString() ?? "",
                        NombreFantasia = rdr.IsDBNull(3) ? (rdr.IsDBNull(2) ? "" : rdr.GetString(2)) : rdr.GetString(3),
                        IdEmpresa = rdr.IsDBNull(4) ? 0 : Convert.ToInt32(rdr.GetValue(4)),
                        Asignada = false
                    });
                }
            }

            // Marcar las ya asignadas en EmpresasUsr para el login.
            if (!string.IsNullOrWhiteSpace(login) && lista.Count > 0)
            {
                // Assigned companies are matched by rut alone; the usuario query does not filter
                // by rutcliente.
                var asignadas = new HashSet<long>();
                await using (var cmd = new SqlCommand(
                    "SELECT DISTINCT rut FROM PELDAREX.DBO.EmpresasUsr " +
                    "WHERE usuario = @usuario " +
                    "   OR usuario IN (SELECT login FROM PELDAREX.DBO.Usuarios " +
                    "                  WHERE email = @usuario OR login = @usuario)", sql) { CommandTimeout = 15 })
                {
                    cmd.Parameters.AddWithValue("@usuario", login);
                    await using var rdr = await cmd.ExecuteReaderAsync();
                    while (await rdr.ReadAsync())
                        if (!rdr.IsDBNull(0)) asignadas.Add(Convert.ToInt64(rdr.GetValue(0)));
                }
                foreach (var item in lista)
                    if (asignadas.Contains(item.Rut)) item.Asignada = true;
            }
        }
        catch (SqlException ex)
        {
            // Only SQL errors are caught; the rows read so far are returned, which can be an empty
            // or partial list. A missing client configuration throws out of this method.
            _log.Error("EmpresasUsuarioService.Listar", "consulta fallida", ex);
        }
        return lista;
    }

    /// <summary>
    /// Guarda las marcas del grid.
    ///  1) Cliente: agrega en PELDAREX.dbo.EmpresasUsr los "Asignada" y elimina los "Desasignada".
    ///  2) Admin (UsuariosEmpresas) con módulos = los del contrato (ContratosModulos): agrega los
    ///     marcados usando <c>sp_UsuarioEmpresa_Insert</c> y elimina los desmarcados. Así, al
    ///     habilitar una empresa, los módulos del contrato quedan asociados en admin. El "login" usado
    ///     en PELDAREX se resuelve a la cuenta real (PELDAREX.dbo.Usuarios).
    /// Si no se recibe id_usuario, se lee de admin (UsuariosAutenticacion) antes de guardar.
    /// </summary>
    public async Task<(bool ok, string mensaje)> GuardarAsignacionesAsync(string login, long rutCliente, int idUsuario, int idContrato, IReadOnlyList<EmpresaUsuarioItem> empresas)
    {
        if (string.IsNullOrWhiteSpace(login)) return (false, "Ingrese un usuario.");
        // An empty list is treated as success and touches neither database.
        if (empresas == null || empresas.Count == 0) return (true, "No hay empresas para procesar.");

        // A lookup miss or failure yields 0, which turns off every admin write below.
        if (idUsuario <= 0) idUsuario = await ResolverIdUsuarioAdminAsync(login);
        // Without a contract there are no modules, and the admin writes are skipped anyway because
        // idContrato is 0.
        var codModulos = idContrato > 0 ? await LeerModulosDelContratoAsync(idContrato) : new List<int>();
        var fallosAdmin = new List<string>();

        try
        {
            await using var sqlCliente = CrearConexionCliente();
            await sqlCliente.OpenAsync();

            // login canónico en PELDAREX.dbo.Usuarios del cliente (mismo criterio que la app)
            var loginCliente = await ResolverLoginClienteAsync(sqlCliente, login, rutCliente);

            foreach (var emp in empresas)
            {
                if (emp.Asignada)
                {
                    // Check before insert so this code adds at most one row per user, rut and
                    // rutcliente; companies already present are left as they are.
                    if (!await ExisteEnEmpresasUsrAsync(sqlCliente, loginCliente, emp.Rut, rutCliente))
                        await InsertarEmpresasUsrAsync(sqlCliente, loginCliente, emp.Rut, rutCliente);
                    // Admin is written only when both ids are known. If idUsuario could not be
                    // resolved (0), only the client table changes and the save still reports
                    // success.
                    if (idUsuario > 0 && idContrato > 0)
                    {
                        var okAdmin = await GrabarEnAdminAsync(idUsuario, emp.IdEmpresa, idContrato, emp.Rut, emp.NombreFantasia, codModulos);
                        // An admin failure does not stop the loop; it is collected by name, or by
                        // rut when the name is blank, and reported after all companies are
                        // processed.
                        if (!okAdmin) fallosAdmin.Add(string.IsNullOrWhiteSpace(emp.NombreFantasia) ? emp.Rut.ToString() : emp.NombreFantasia);
                    }
                }
                else
                {
                    await EliminarDeEmpresasUsrAsync(sqlCliente, loginCliente, emp.Rut, rutCliente);
                    // The listing marks a row as assigned when usuario equals the typed value or a
                    // login resolved from it, so rows under either form must go or the company
                    // shows as assigned again.
                    if (!string.Equals(loginCliente, login, StringComparison.OrdinalIgnoreCase))
                        await EliminarDeEmpresasUsrAsync(sqlCliente, login, emp.Rut, rutCliente);   // cubrir filas con el login tipeado
                    if (idUsuario > 0 && idContrato > 0)
                        await EliminarDeAdminAsync(idUsuario, emp.IdEmpresa, idContrato);
                }
            }
        }
        catch (SqlException ex)
        {
            // A SQL error aborts the loop; companies earlier in the list stay written in both
            // databases. Other exceptions, such as missing client configuration, are not caught
            // here.
            _log.Error("EmpresasUsuarioService.Guardar", "fallo al actualizar EmpresasUsr", ex);
            return (false, "No fue posible actualizar las empresas: " + ex.Message);
        }

        // Client rows are already saved here; false reports a partial result, not a rollback.
        if (fallosAdmin.Count > 0)
            return (false, "Las empresas se guardaron en el cliente, pero NO se reflejaron en la " +
                           "plataforma de contratos (admin) para: " + string.Join(", ", fallosAdmin) +
                           ". Verificá que el usuario exista en admin y que el contrato tenga módulos.");
        return (true, "Empresas del usuario actualizadas correctamente.");
    }

    // ------------------------------------------------------------------ helpers (SQL cliente)

    /// Login canónico en PELDAREX.dbo.Usuarios para PELDAREX.dbo.EmpresasUsr.
    /// Busca por login o por email; si no hay fila, devuelve el login tipeado.
    private static async Task<string> ResolverLoginClienteAsync(SqlConnection sql, string login, long rutCliente)
    {
        // An exact login match wins over an email match. A rutCliente of 0 searches users of every
        // client.
        await using var cmd = new SqlCommand(
            "SELECT TOP 1 login " +
            "FROM PELDAREX.dbo.Usuarios WHERE (@rutcliente = 0 OR rutcliente = @rutcliente) " +
            "  AND (login = @login OR email = @login) ORDER BY CASE WHEN login = @login THEN 0 ELSE 1 END", sql)
        { CommandTimeout = 10 };
        cmd.Parameters.AddWithValue("@login", login);
        cmd.Parameters.AddWithValue("@rutcliente", rutCliente);
        var o = await cmd.ExecuteScalarAsync();
        var c = (o is null || o == DBNull.Value) ? "" : (o.ToString()?.Trim() ?? "");
        return string.IsNullOrEmpty(c) ? login : c;   // fallback al tipeado si no está en Usuarios
    }

    private static async Task<bool> ExisteEnEmpresasUsrAsync(SqlConnection sql, string login, long rut, long rutCliente)
    {
        await using var cmd = new SqlCommand(
            "SELECT TOP 1 1 FROM PELDAREX.dbo.EmpresasUsr WHERE usuario = @usuario AND rut = @rut AND rutcliente = @rutcliente", sql)
        { CommandTimeout = 10 };
        cmd.Parameters.AddWithValue("@usuario", login);
        cmd.Parameters.AddWithValue("@rut", rut);
        cmd.Parameters.AddWithValue("@rutcliente", rutCliente);
        var o = await cmd.ExecuteScalarAsync();
        return o is not null && o != DBNull.Value;
    }

    private static async Task InsertarEmpresasUsrAsync(SqlConnection sql, string login, long rut, long rutCliente)
    {
        await using var cmd = new SqlCommand(
            "INSERT INTO PELDAREX.dbo.EmpresasUsr (rut, usuario, loging, fecing, fecmod, rutcliente) " +
            "VALUES (@rut, @usuario, @loging, GETDATE(), GETDATE(), @rutcliente)", sql)
        { CommandTimeout = 10 };
        cmd.Parameters.AddWithValue("@rut", rut);
        cmd.Parameters.AddWithValue("@usuario", login);
        cmd.Parameters.AddWithValue("@loging", login);
        cmd.Parameters.AddWithValue("@rutcliente", rutCliente);
        await cmd.ExecuteNonQueryAsync();
    }

    private static async Task EliminarDeEmpresasUsrAsync(SqlConnection sql, string login, long rut, long rutCliente)
    {
        await using var cmd = new SqlCommand(
            "DELETE FROM PELDAREX.dbo.EmpresasUsr WHERE usuario = @usuario AND rut = @rut AND rutcliente = @rutcliente", sql)
        { CommandTimeout = 10 };
        cmd.Parameters.AddWithValue("@usuario", login);
        cmd.Parameters.AddWithValue("@rut", rut);
        cmd.Parameters.AddWithValue("@rutcliente", rutCliente);
        await cmd.ExecuteNonQueryAsync();
    }

    // ------------------------------------------------------------------ helpers admin: módulos activos del usuario

    // Los idModulo activos (activoModulo = 1) en UsuariosEmpresas para (usuario, empresa).
    // null si los parámetros no son válidos o hubo fallo de consulta; conjunto vacío = el
    // usuario no tiene filas activas.
    public async Task<HashSet<int>?> LeerModulosActivosUsuarioAsync(int idUsuario, int idEmpresa)
    {
        // Invalid ids return null without opening a connection, the same as a failed query.
        if (idUsuario <= 0 || idEmpresa <= 0) return null;
        try
        {
            await using var sql = CrearConexionAdmin();
            await sql.OpenAsync();
            await using var cmd = new SqlCommand(
                "SELECT idModulo FROM UsuariosEmpresas WHERE idUsuario = @idUsuario AND idEmpresa = @idEmpresa AND activoModulo = 1", sql)
            { CommandTimeout = 10 };
            cmd.Parameters.AddWithValue("@idUsuario", idUsuario);
            cmd.Parameters.AddWithValue("@idEmpresa", idEmpresa);
            var activos = new HashSet<int>();
            await using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
                if (!rdr.IsDBNull(0)) activos.Add(Convert.ToInt32(rdr.GetValue(0)));
            return activos;
        }
        catch (SqlException ex)
        {
            _log.Warn("EmpresasUsuarioService.LeerModulosActivos",
                $"No se pudieron leer módulos activos (idUsuario={idUsuario}, idEmpresa={idEmpresa}): {ex.Message}");
            return null;
        }
    }

    // ------------------------------------------------------------------ helpers admin (SQL AutoServicio)

    /// <summary>Todos los codModulo que el contrato tiene asociados en ContratosModulos (admin).</summary>
    private async Task<List<int>> LeerModulosDelContratoAsync(int idContrato)
    {
        // A failed read returns the modules read so far, possibly none, which makes
        // GrabarEnAdminAsync refuse to write.
        var modulos = new List<int>();
        try
        {
            await using var sql = CrearConexionAdmin();
            await sql.OpenAsync();
            await using var cmd = new SqlCommand(
                "SELECT codModulo FROM ContratosModulos WHERE idContrato = @idContrato", sql)
            { CommandTimeout = 15 };
            cmd.Parameters.AddWithValue("@idContrato", idContrato);
            await using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
                if (!rdr.IsDBNull(0)) modulos.Add(Convert.ToInt32(rdr.GetValue(0)));
        }
        catch (SqlException ex)
        {
            _log.Warn("EmpresasUsuarioService.LeerModulos", $"No se pudieron leer módulos del contrato {idContrato}: {ex.Message}");
        }
        return modulos;
    }

    /// <summary>
    /// Asegura UsuariosEmpresas en admin para (idUsuario, idEmpresa, módulos del contrato):
    /// si ya hay filas para el contrato no hace nada; si no, graba cada módulo con el procedimiento
    /// <c>sp_UsuarioEmpresa_Insert</c>.
    /// </summary>
    private async Task<bool> GrabarEnAdminAsync(int idUsuario, int idEmpresa, int idContrato, long numeroLegal, string nombreFantasia, IReadOnlyList<int> codModulos)
    {
        // With no modules there is nothing to write; returning false lists the company as an admin
        // failure, which is why the final message asks to check the contract's modules.
        if (idEmpresa <= 0 || codModulos.Count == 0)
        {
            _log.Warn("EmpresasUsuarioService.GrabarAdmin", $"No se escribe admin (idEmpresa={idEmpresa}, modulos={codModulos.Count}) para idUsuario={idUsuario}.");
            return false;
        }
        try
        {
            await using var sql = CrearConexionAdmin();
            await sql.OpenAsync();
            // Si ya existe para el contrato → no re-insertar ni actualizar.
            if (await ExisteEnUsuariosEmpresasAsync(sql, idUsuario, idEmpresa, idContrato))
                return true;
            // Ausente → grabar cada módulo del contrato (sp_UsuarioEmpresa_Insert).
            foreach (var codModulo in codModulos)
                await GrabarUsuarioEmpresaAsync(sql, idUsuario, idEmpresa, codModulo, idContrato, numeroLegal, nombreFantasia);
            return true;
        }
        catch (SqlException ex)
        {
            _log.Error("EmpresasUsuarioService.GrabarAdmin", $"FALLÓ escribir UsuariosEmpresas (idUsuario={idUsuario}, idEmpresa={idEmpresa}): {ex.Message}", ex);
            return false;
        }
    }

    /// <summary>idUsuario real del login en admin (UsuariosAutenticacion), sin filtrar por contrato.
    /// Si no existe, devuelve 0 (no escribimos con un id inventado).</summary>
    private async Task<int> ResolverIdUsuarioAdminAsync(string login)
    {
        if (string.IsNullOrWhiteSpace(login)) return 0;
        try
        {
            await using var sql = CrearConexionAdmin();
            await sql.OpenAsync();
            // Both sides are trimmed and uppercased, so " Juan " and "JUAN" match; if several rows
            // match, the first one returned is used.
            await using var cmd = new SqlCommand(
                "SELECT TOP 1 idUsuario FROM UsuariosAutenticacion WHERE UPPER(LTRIM(RTRIM(loginUsuario))) = UPPER(LTRIM(RTRIM(@login)))", sql)
            { CommandTimeout = 10 };
            cmd.Parameters.AddWithValue("@login", login);
            var o = await cmd.ExecuteScalarAsync();
            // 0 means not found; callers treat it as an unknown user and skip admin.
            return (o is null || o == DBNull.Value) ? 0 : Convert.ToInt32(o);
        }
        catch (SqlException ex)
        {
            _log.Warn("EmpresasUsuarioService.ResolverIdUsuario", $"No se pudo resolver idUsuario de '{login}': {ex.Message}");
            return 0;
        }
    }

    /// <summary>True si ya existe alguna fila (idUsuario, idEmpresa, idContrato) en UsuariosEmpresas de admin.</summary>
    private static async Task<bool> ExisteEnUsuariosEmpresasAsync(SqlConnection sql, int idUsuario, int idEmpresa, int idContrato)
    {
        await using var cmd = new SqlCommand(
            "SELECT TOP 1 1 FROM UsuariosEmpresas WHERE idUsuario = @idUsuario AND idEmpresa = @idEmpresa " +
            "AND idContrato = @idContrato", sql)
        { CommandTimeout = 10 };
        cmd.Parameters.AddWithValue("@idUsuario", idUsuario);
        cmd.Parameters.AddWithValue("@idEmpresa", idEmpresa);
        cmd.Parameters.AddWithValue("@idContrato", idContrato);
        var o = await cmd.ExecuteScalarAsync();
        return o is not null && o != DBNull.Value;
    }

    /// <summary>Asigna módulo↔empresa al usuario en admin vía <c>sp_UsuarioEmpresa_Insert</c>. Si el
    /// procedimiento no está disponible (SQL 2812), cae a un INSERT directo.</summary>
    private async Task GrabarUsuarioEmpresaAsync(SqlConnection sql, int idUsuario, int idEmpresa, int codModulo, int idContrato, long numeroLegal, string nombreFantasia)
    {
        try
        {
            await using var cmd = new SqlCommand(
                "EXEC sp_UsuarioEmpresa_Insert @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8", sql)
            { CommandTimeout = 15 };
            cmd.Parameters.AddWithValue("@p0", idUsuario);
            cmd.Parameters.AddWithValue("@p1", idEmpresa);
            cmd.Parameters.AddWithValue("@p2", codModulo);
            cmd.Parameters.AddWithValue("@p3", idContrato);
            cmd.Parameters.AddWithValue("@p4", 1);  cmd.Parameters.AddWithValue("@p5", 1);  cmd.Parameters.AddWithValue("@p6", 1);
            cmd.Parameters.AddWithValue("@p7", numeroLegal.ToString());
            cmd.Parameters.AddWithValue("@p8", nombreFantasia ?? "");
            await cmd.ExecuteNonQueryAsync();
            return;
        }
        catch (SqlException ex) when (ex.Number == 2812 || ex.Message.Contains("encontró el procedimiento"))
        {
            // proc no disponible → INSERT directo
        }

        await using var ins = new SqlCommand(
            "INSERT INTO UsuariosEmpresas (idUsuario, idEmpresa, idModulo, idContrato, representanteLegal, activoModulo, idPerfil, numeroLegal, nombreFantasia) " +
            "VALUES (@idUsuario, @idEmpresa, @idModulo, @idContrato, 1, 1, 1, @numeroLegal, @nombreFantasia)", sql)
        { CommandTimeout = 15 };
        ins.Parameters.AddWithValue("@idUsuario", idUsuario);
        ins.Parameters.AddWithValue("@idEmpresa", idEmpresa);
        ins.Parameters.AddWithValue("@idModulo", codModulo);
        ins.Parameters.AddWithValue("@idContrato", idContrato);
        ins.Parameters.AddWithValue("@numeroLegal", numeroLegal.ToString());
        ins.Parameters.AddWithValue("@nombreFantasia", nombreFantasia ?? "");
        await ins.ExecuteNonQueryAsync();
    }

    /// <summary>Elimina la asignación idUsuario↔idEmpresa del contrato en UsuariosEmpresas (admin).</summary>
    private async Task EliminarDeAdminAsync(int idUsuario, int idEmpresa, int idContrato)
    {
        try
        {
            await using var sql = CrearConexionAdmin();
            await sql.OpenAsync();
            await using var cmd = new SqlCommand(
                "DELETE FROM UsuariosEmpresas WHERE idUsuario = @idUsuario AND idEmpresa = @idEmpresa AND idContrato = @idContrato", sql)
            { CommandTimeout = 15 };
            cmd.Parameters.AddWithValue("@idUsuario", idUsuario);
            cmd.Parameters.AddWithValue("@idEmpresa", idEmpresa);
            cmd.Parameters.AddWithValue("@idContrato", idContrato);
            await cmd.ExecuteNonQueryAsync();
        }
        catch (SqlException ex)
        {
            // Admin delete failures are only logged; the save still reports success for that
            // company.
            _log.Warn("EmpresasUsuarioService.EliminarAdmin", $"No se pudo eliminar de UsuariosEmpresas (idUsuario={idUsuario}, idEmpresa={idEmpresa}): {ex.Message}");
        }
    }
}
