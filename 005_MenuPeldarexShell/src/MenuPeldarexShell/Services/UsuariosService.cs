using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Threading.Tasks;
using Microsoft.Data.SqlClient;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

// ============================================================
//   API DE USUARIOS VÍA SQL
//     PELDAREX.DBO.Usuarios — datos del usuario en el cliente:
//                            login, nombre, cargo, rutcliente,
//                            idUsuario, idContrato, admin, superADM,
//                            clave_sha.
//     AutoServicio.dbo.UsuariosContratos — miembros de cada
//                            contrato con su rol (idRol) y
//                            activoContrato.
// ============================================================
public sealed class UsuariosService : IUsuariosService
{
    private readonly IConfigService _config;
    private readonly ILoggerService _log;
    private readonly IAuthService _auth;

    public UsuariosService(IConfigService config, ILoggerService log, IAuthService auth)
    {
        _config = config;
        _log    = log;
        _auth   = auth;
    }

    public async Task<List<UsuarioItem>> ListarAsync(bool esSuper, bool esAdmin, string loginActual, long rutConexion, long rutClienteBuscar, string filtroTexto = "", int columnaBusqueda = -1)
    {
        var lista = new List<UsuarioItem>();
        var conn = _config.LeerConexionSql();
        // Si no hay conexión SQL, devolvemos lista vacía directamente
        // sin abrir un socket que eventualmente tarde 30 s en timeout.
        if (conn is null || string.IsNullOrEmpty(conn.Servidor)) return lista;

        await using var sql = SqlConnectionFactory.Crear(conn);
        await sql.OpenAsync();

        var sb = new StringBuilder();
        sb.Append("SELECT login, nombre, cargo, rutcliente, ");
        sb.Append("       CASE activo WHEN 0 THEN 'Inactivo' WHEN 1 THEN 'Activo' END AS activoTxt, ");
        sb.Append("       idUsuario, idContrato, ISNULL(admin,0) AS admin, ISNULL(superADM,0) AS superADM, rut, dv ");
        sb.Append("FROM PELDAREX.DBO.Usuarios WHERE 1=1 ");

        if (!string.IsNullOrWhiteSpace(filtroTexto))
        {
            switch (columnaBusqueda)
            {
                case 0:     sb.Append("AND login LIKE @q ");   break;
                case 1:     sb.Append("AND nombre LIKE @q ");  break;
                case 2:     sb.Append("AND cargo LIKE @q ");   break;
                default:    sb.Append("AND (login LIKE @q OR nombre LIKE @q OR cargo LIKE @q) "); break;
            }
        }

        // Filtro según rol:
        //   - esSuper:  rutcliente = rut del cliente buscado.
        //   - esAdmin:  rutcliente = rut de la conexión excluyendo superADM.
        //   - usuario:  solo su propia fila (login actual).
        //
        // Con filtro de búsqueda los resultados se ordenan por login.
        if (!esSuper)
        {
            if (esAdmin) sb.Append("AND rutcliente = @rutCx AND ISNULL(superADM,0) = 0 ");
            else         sb.Append("AND login = @loginActual ");
        }
        else
        {
            sb.Append("AND rutcliente = @rutClienteBuscar ");
        }
        if (!string.IsNullOrWhiteSpace(filtroTexto))
        {
            sb.Append("ORDER BY login ASC");
        }

        try
        {
            await using var cmd = new SqlCommand(sb.ToString(), sql);
            cmd.CommandTimeout = 10;
            if (!string.IsNullOrWhiteSpace(filtroTexto))
                cmd.Parameters.AddWithValue("@q", "%" + filtroTexto.Trim() + "%");
            cmd.Parameters.AddWithValue("@rutCx", rutConexion);
            cmd.Parameters.AddWithValue("@loginActual", loginActual ?? "");
            cmd.Parameters.AddWithValue("@rutClienteBuscar", rutClienteBuscar);

            await using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                lista.Add(new UsuarioItem
                {
                    Login       = rdr.IsDBNull(0) ? "" : rdr.GetString(0),
                    Nombre      = rdr.IsDBNull(1) ? "" : rdr.GetString(1),
                    Cargo       = rdr.IsDBNull(2) ? "" : rdr.GetString(2),
                    RutCliente  = rdr.IsDBNull(3) ? 0L : Convert.ToInt64(rdr.GetValue(3)),
                    ActivoTexto = rdr.IsDBNull(4) ? "" : rdr.GetString(4),
                    IdUsuario   = rdr.IsDBNull(5) ? 0 : Convert.ToInt32(rdr.GetValue(5)),
                    IdContrato  = rdr.IsDBNull(6) ? 0 : Convert.ToInt32(rdr.GetValue(6)),
                    Admin       = rdr.IsDBNull(7) ? 0 : Convert.ToInt32(rdr.GetValue(7)),
                    SuperAdm    = rdr.IsDBNull(8) ? 0 : Convert.ToInt32(rdr.GetValue(8)),
                    Rut         = rdr.IsDBNull(9) ? "" : Convert.ToString(rdr.GetValue(9)) ?? "",
                    Dv          = rdr.IsDBNull(10) ? "" : rdr.GetString(10)
                });
            }
        }
        catch (SqlException ex) { _log.Error("UsuariosService.Listar", "consulta fallida", ex); }

        return lista;
    }

    /// <summary>
    /// Lista los usuarios del contrato: toma los miembros de
    /// <c>AutoServicio.dbo.UsuariosContratos</c> (con su rol) y los
    /// enriquece con Nombre/Cargo desde <c>PELDAREX.DBO.Usuarios</c>
    /// cuando existen allí. Agrega además los usuarios de
    /// <c>PELDAREX.DBO.Usuarios</c> del mismo cliente que no figuran en
    /// el contrato. Deduplica por login y ordena alfabéticamente.
    /// </summary>
    public async Task<List<UsuarioItem>> ListarPorContratoAsync(int idContrato, long rutCliente, bool esSuper, string loginActual)
    {
        var adminUsers = await ListarUsuariosContratoAdminAsync(idContrato);

        // Lookup por login con los datos de PELDAREX.dbo.Usuarios del
        // rut cliente. Cubre tanto los logins que están en
        // UsuariosContratos (para enriquecerlos) como los "extra" que
        // NO están pero viven en PELDAREX pertenecientes a este cliente.
        var clientePorLogin = new Dictionary<string, UsuarioItem>(System.StringComparer.OrdinalIgnoreCase);
        var conn = _config.LeerConexionSql();
        if (conn is not null && !string.IsNullOrEmpty(conn.Servidor))
        {
            try
            {
                await using var sql = SqlConnectionFactory.Crear(conn);
                await sql.OpenAsync();
                var sb = new System.Text.StringBuilder(
                    "SELECT login, ISNULL(nombre,''), ISNULL(cargo,''), " +
                    "       CASE activo WHEN 0 THEN 'Inactivo' ELSE 'Activo' END, " +
                    "       ISNULL(idUsuario,0), ISNULL(idContrato,0), ISNULL(admin,0), ISNULL(superADM,0), rut, dv " +
                    "FROM PELDAREX.DBO.Usuarios WHERE rutcliente = @rutCx");
                if (adminUsers.Count > 0)
                {
                    sb.Append(" OR login IN (");
                    for (int i = 0; i < adminUsers.Count; i++)
                    {
                        if (i > 0) sb.Append(',');
                        sb.Append("@l").Append(i);
                    }
                    sb.Append(')');
                }
                await using var cmd = new SqlCommand(sb.ToString(), sql);
                cmd.CommandTimeout = 10;
                cmd.Parameters.AddWithValue("@rutCx", rutCliente);
                for (int i = 0; i < adminUsers.Count; i++)
                    cmd.Parameters.Add("@l" + i, System.Data.SqlDbType.VarChar, 100).Value = adminUsers[i].Login;

                await using var rdr = await cmd.ExecuteReaderAsync();
                while (await rdr.ReadAsync())
                {
                    string login = rdr.IsDBNull(0) ? "" : rdr.GetString(0);
                    if (string.IsNullOrEmpty(login)) continue;
                    clientePorLogin[login] = new UsuarioItem
                    {
                        Login       = login,
                        Nombre      = rdr.IsDBNull(1) ? "" : rdr.GetString(1),
                        Cargo       = rdr.IsDBNull(2) ? "" : rdr.GetString(2),
                        ActivoTexto = rdr.IsDBNull(3) ? "" : rdr.GetString(3),
                        IdUsuario   = Convert.ToInt32(rdr.GetValue(4)),
                        IdContrato  = Convert.ToInt32(rdr.GetValue(5)),
                        Admin       = Convert.ToInt32(rdr.GetValue(6)),
                        SuperAdm    = Convert.ToInt32(rdr.GetValue(7)),
                        RutCliente  = rutCliente,
                        Rut         = rdr.IsDBNull(8) ? "" : Convert.ToString(rdr.GetValue(8)) ?? "",
                        Dv          = rdr.IsDBNull(9) ? "" : rdr.GetString(9)
                    };
                }
            }
            catch (SqlException ex) { _log.Error("UsuariosService.ListarPorContrato.Cliente", "consulta cliente fallida", ex); }
        }

        // Construir lista final: primero los miembros del contrato
        // enriquecidos con los datos de PELDAREX si existen, después los
        // PELDAREX del cliente que NO están en UsuariosContratos.
        // Dedup estricto por login.
        var byLogin = new Dictionary<string, UsuarioItem>(System.StringComparer.OrdinalIgnoreCase);

        // PASO 1 — fuente primaria: AutoServicio.dbo.UsuariosContratos
        // filtrado por idContrato. Cubre los miembros del contrato
        // (admins y users regulares) con el rol tomado de idRol.
        if (adminUsers.Count > 0)
        {
            foreach (var u in adminUsers)
            {
                if (clientePorLogin.TryGetValue(u.Login, out var cu))
                {
                    // El registro PELDAREX suele tener más info (nombre,
                    // cargo, idUsuario). Lo enriquecemos sobre la fila
                    // del contrato manteniendo admin=1 si al menos uno
                    // lo dice.
                    if (string.IsNullOrWhiteSpace(cu.Nombre)) { /* keep SP */ }
                    else u.Nombre = cu.Nombre;
                    if (string.IsNullOrWhiteSpace(cu.Cargo)) { /* keep SP */ }
                    else u.Cargo = cu.Cargo;
                    if (u.IdUsuario <= 0) u.IdUsuario = cu.IdUsuario;
                    u.Rut = cu.Rut;
                    u.Dv = cu.Dv;
                    u.Admin = cu.Admin == 1 || u.Admin == 1 ? 1 : 0;
                    u.SuperAdm = cu.SuperAdm;
                }
                u.RutCliente = rutCliente;
                byLogin[u.Login] = u;
            }

            // PASO 2 — agregar extras de PELDAREX del cliente que NO
            // están en UsuariosContratos.
            foreach (var kv in clientePorLogin)
            {
                if (!byLogin.ContainsKey(kv.Key) && kv.Value.RutCliente == rutCliente && rutCliente > 0)
                    byLogin[kv.Key] = kv.Value;
            }
        }
        else
        {
            // Sin UsuariosContratos: fallback a los usuarios del cliente.
            foreach (var kv in clientePorLogin)
                if (kv.Value.RutCliente == rutCliente) byLogin[kv.Key] = kv.Value;
        }

        // Filtrar superADM si no viene del rol super
        var resultado = new List<UsuarioItem>();
        foreach (var it in byLogin.Values)
        {
            if (!esSuper && it.SuperAdm == 1) continue;
            resultado.Add(it);
        }
        resultado.Sort((x, y) => string.Compare(x.Login, y.Login, System.StringComparison.OrdinalIgnoreCase));
        return resultado;
    }

    /// <summary>
    /// Consulta <c>AutoServicio.dbo.UsuariosContratos</c> filtrado por
    /// <paramref name="idContrato"/> y devuelve los miembros del contrato
    /// con su rol <c>Admin</c>/<c>User</c> (<c>idRol = 2</c> es admin).
    /// </summary>
    private async Task<List<UsuarioItem>> ListarUsuariosContratoAdminAsync(int idContrato)
    {
        var lista = new List<UsuarioItem>();
        if (idContrato <= 0) return lista;

        // La tabla UsuariosContratos vive en BD AutoServicio, no en Peldarex.
        // Se usan las credenciales de la conexión admin.
        var conn = _config.LeerConexionAdmin();
        if (conn is null || string.IsNullOrEmpty(conn.Servidor)) return lista;

        try
        {
            // El PassCifrado viene cifrado en el archivo. Si no se puede
            // desencriptar (resultado vacío), se usa el valor tal cual.
            string passPlano = PeldarexEncryption.Desencriptar(conn.PassCifrado);
            if (string.IsNullOrEmpty(passPlano)) passPlano = conn.PassCifrado;

            await using var sql = SqlConnectionFactory.CrearConPasswordPlano(
                conn.Servidor, conn.Usuario, passPlano, "AutoServicio");

            await sql.OpenAsync();
            await using var cmd = new SqlCommand(
                "SELECT ua.loginUsuario, " +
                "ISNULL(u.nombreUsuario,''), ISNULL(u.apellidoUsuario,''), " +
                "       ISNULL(u.cargo,''), uc.idUsuario, ISNULL(uc.idRol,0), ISNULL(uc.activoContrato,0) " +
                "FROM AutoServicio.dbo.UsuariosContratos uc " +
                "INNER JOIN AutoServicio.dbo.UsuariosAutenticacion ua ON uc.idUsuario = ua.idUsuario " +
                "LEFT JOIN AutoServicio.dbo.Usuarios u ON uc.idUsuario = u.idUsuario " +
                "WHERE uc.idContrato = @idContrato", sql);
            cmd.CommandTimeout = 10;
            cmd.Parameters.Add("@idContrato", System.Data.SqlDbType.Int).Value = idContrato;

            await using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                string login = rdr.IsDBNull(0) ? "" : rdr.GetString(0);
                if (string.IsNullOrEmpty(login)) continue;
                string nombre    = rdr.IsDBNull(1) ? "" : rdr.GetString(1).Trim();
                string apellido  = rdr.IsDBNull(2) ? "" : rdr.GetString(2).Trim();
                string full      = (nombre + " " + apellido).Trim();
                string display   = string.IsNullOrWhiteSpace(full) ? login : full;

                // activoContrato indica si el miembro está activo en el
                // contrato (no el estado del user).
                int contratoActivo = Convert.ToInt32(rdr.GetValue(6));
                int idRol          = Convert.ToInt32(rdr.GetValue(5));

                // AutoServicio.UsuariosContratos.idRol: 2 = Admin,
                // cualquier otro valor = User.
                int admin = idRol == 2 ? 1 : 0;

                lista.Add(new UsuarioItem
                {
                    Login       = login,
                    Nombre      = display,
                    Cargo       = rdr.IsDBNull(3) ? "" : rdr.GetString(3),
                    ActivoTexto = contratoActivo == 1 ? "Activo" : "Inactivo",
                    IdUsuario   = Convert.ToInt32(rdr.GetValue(4)),
                    IdContrato  = idContrato,
                    Admin       = admin,
                    SuperAdm    = 0
                });
            }
        }
        catch (System.Exception ex)
        {
            _log.Warn("UsuariosService.ListarUsuariosContratoAdmin", $"consulta admin falló (idContrato={idContrato}): {ex.Message}");
        }

        return lista;
    }

    public async Task<bool> ValidarPasswordAdminAsync(string loginAdmin, string password)
    {
        if (string.IsNullOrWhiteSpace(loginAdmin) || string.IsNullOrEmpty(password)) return false;

        // PASO A: validar contra clave_sha en SQL. Si la pass coincide
        //   con clave_sha y el usuario es admin, OK.
        if (await ValidarPorSqlAsync(loginAdmin, password))
        {
            _log.Info("UsuariosService.ValidarPasswordAdmin", "login=" + loginAdmin + " OK por SQL (clave_sha local).");
            return true;
        }

        // PASO B (FALLBACK): si SQL no coincide (ej. clave_sha NULL o
        //   desincronizada), se prueba con el servicio de autenticación.
        try
        {
            var r = await _auth.IngresarAsync(loginAdmin, password);
            if (r.Exito && !string.IsNullOrEmpty(r.Token))
            {
                _log.Info("UsuariosService.ValidarPasswordAdmin", "login=" + loginAdmin + " OK por OBUS (SQL clave_sha NULL o desincronizada).");
                return true;
            }
            _log.Warn("UsuariosService.ValidarPasswordAdmin", "login=" + loginAdmin + " rechazado por SQL Y OBUS. Pass incorrecta.");
            return false;
        }
        catch (System.Exception ex)
        {
            _log.Error("UsuariosService.ValidarPasswordAdmin", "login=" + loginAdmin + " OBUS fallback excepción", ex);
            return false;
        }
    }

    /// <summary>
    /// Validación contra SQL. Solo es login válido si está en la
    /// tabla <c>Usuarios</c> con <c>clave_sha</c> que coincide y además
    /// es admin o superadmin.
    /// </summary>
    private async Task<bool> ValidarPorSqlAsync(string loginAdmin, string password)
    {
        var conn = _config.LeerConexionSql();
        if (conn is null || string.IsNullOrEmpty(conn.Servidor)) return false;

        try
        {
            await using var sql = SqlConnectionFactory.Crear(conn);
            await sql.OpenAsync();
            // clave_sha se guarda como SHA-1.
            await using var cmd = new SqlCommand(
                "SELECT COUNT(1) FROM PELDAREX.dbo.Usuarios " +
                "WHERE login = @login " +
                "  AND clave_sha = HASHBYTES('SHA1', @clave) " +
                "  AND (ISNULL(admin,0) = 1 OR ISNULL(superADM,0) = 1)", sql);
            cmd.CommandTimeout = 5;
            cmd.Parameters.AddWithValue("@login", loginAdmin);
            cmd.Parameters.AddWithValue("@clave", password);
            var result = await cmd.ExecuteScalarAsync();
            return result is not null && Convert.ToInt32(result) > 0;
        }
        catch (SqlException ex)
        {
            _log.Warn("UsuariosService.ValidarPorSql", "Falló query: " + ex.Message);
            return false;
        }
    }

    /// <summary>
    /// Determina si un login pertenece al rol Admin en SQL.
    /// El flag `admin` en <c>PELDAREX.dbo.Usuarios</c> tiene valores
    /// integer 0/1/NULL; cuando sea exactamente 1 → Admin.
    /// Cualquier otro valor (0, NULL, 2) → NOT admin.
    /// </summary>
    public async Task<bool> EsAdminAsync(string login)
    {
        if (string.IsNullOrWhiteSpace(login)) return false;
        var conn = _config.LeerConexionSql();
        if (conn is null || string.IsNullOrEmpty(conn.Servidor)) return false;

        try
        {
            await using var sql = SqlConnectionFactory.Crear(conn);
            await sql.OpenAsync();
            await using var cmd = new SqlCommand(
                "SELECT ISNULL(admin,0) FROM PELDAREX.dbo.Usuarios WHERE login = @login", sql);
            cmd.CommandTimeout = 5;
            cmd.Parameters.AddWithValue("@login", login);
            var result = await cmd.ExecuteScalarAsync();
            if (result is null || result == DBNull.Value) return false;
            return Convert.ToInt32(result) == 1;
        }
        catch (SqlException ex)
        {
            _log.Error("UsuariosService.EsAdmin", "Error chequeando EsAdmin.", ex);
            return false;
        }
    }
}
