using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Data.SqlClient;
using MenuPeldarexShell.Models;
using DorriRexCSharp;
using Newtonsoft.Json.Linq;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Sesiones y consultas SQL "puras" (CrearRegistroSesion, ListarEmpresasUsuario,
/// encolar update, etc).
///
/// También implementa ISesionSqlService para que VersionesService pueda
/// consultar versiones sin dependencia directa de la clase concreta.
/// </summary>
public sealed class SesionSqlService : ISesionSqlService
{
    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public SesionSqlService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    /// <summary>
    /// Equivalente al authWrapper_Security de BaseForm VB.NET.
    /// Ejecuta primero sp_AutSistemas y luego sp_UsrSesion.
    /// </summary>
    public async Task<bool> CrearRegistroSesionAsync(string sistemaSigla, string rutEmpresa, string login)
    {
        /* Los valores se envían como parámetros, nunca concatenados en el SQL. */
        if (string.IsNullOrEmpty(sistemaSigla) || string.IsNullOrEmpty(rutEmpresa) || string.IsNullOrEmpty(login))
            return false;

        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return false;

        try
        {
            using var sqlConn = SqlConnectionFactory.Crear(conn, "Peldarex", 15);
            await sqlConn.OpenAsync();

            var usrid = login.ToUpper().Replace("@", "").Replace(".", "");
            var procId = CifraSol.EncryptText(Process.GetCurrentProcess().Id.ToString());

            var sql1 = "EXEC Peldarex.dbo.sp_AutSistemas @sistema, @rut, @login";
            using (var cmd = new SqlCommand(sql1, sqlConn))
            {
                cmd.CommandType = CommandType.Text;
                cmd.Parameters.Add("@sistema", SqlDbType.VarChar).Value = sistemaSigla + usrid;
                cmd.Parameters.Add("@rut", SqlDbType.VarChar).Value = rutEmpresa;
                cmd.Parameters.Add("@login", SqlDbType.VarChar).Value = login;
                await cmd.ExecuteNonQueryAsync();
            }

            var sql2 = "EXEC Peldarex.dbo.sp_UsrSesion @sigla, @rut, @login, @procId";
            using (var cmd = new SqlCommand(sql2, sqlConn))
            {
                cmd.CommandType = CommandType.Text;
                cmd.Parameters.Add("@sigla", SqlDbType.VarChar).Value = sistemaSigla;
                cmd.Parameters.Add("@rut", SqlDbType.VarChar).Value = rutEmpresa;
                cmd.Parameters.Add("@login", SqlDbType.VarChar).Value = login;
                cmd.Parameters.Add("@procId", SqlDbType.VarChar).Value = procId ?? "";
                await cmd.ExecuteNonQueryAsync();
            }

            return true;
        }
        catch
        {
            return false;
        }
    }

    /// <summary>
    /// Consulta la versión actual del módulo Parámetros en PELDAREX.dbo.Parametros.
    /// Usada en modo Development para detectar updates aunque el manifest.json
    /// (caché de CDN) no se haya refrescado.
    /// Timeout corto (5s) para no congelar la UI al arrancar.
    /// </summary>
    public async Task<string?> ObtenerVersionParametrosAsync()
    {
        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return null;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            // TOP 1 sin ORDER BY: la tabla siempre tiene una sola fila por diseño.
            using var cmd = new SqlCommand(@"SELECT TOP 1 version FROM [PELDAREX].[dbo].[Parametros]", sqlConn)
            {
                CommandTimeout = 5
            };

            var scalar = await cmd.ExecuteScalarAsync();
            return scalar?.ToString();
        }
        catch
        {
            // Si la query falla (tabla no existe, sin permisos, etc.) tragamos
            // el error: VersionesService hará fallback al valor del manifest.
            return null;
        }
    }

    /// <summary>
    /// Mapa por módulo de la tabla de versión en SQL Server.
    /// En Development leemos esta versión "fresca" para detectar updates que
    /// el manifest.json todavía no anuncia.
    /// </summary>
    private static readonly IReadOnlyDictionary<string, string> TablaParametrosPorSigla =
        new Dictionary<string, string>(System.StringComparer.OrdinalIgnoreCase)
        {
            // Las siglas se comparan sin distinguir mayúsculas/minúsculas.
            ["con"]  = "conParametros",
            ["fin"]  = "cobParametros",   // Finanzas
            ["rem"]  = "remParametros",
            ["ven"]  = "venParametros",
            ["inv"]  = "invParametros",
            ["pro"]  = "proParametros",
            ["ser"]  = "serParametros",
            ["apro"] = "aproParametros",
            ["pve"]  = "pvtParametros",   // Planilla de Venta
        };

    /// <summary>
    /// Lee la versión actual del módulo (según su sigla) desde la base de
    /// datos per-empresa: [PELDAREX_{rutEmpresa}].[dbo].[{tabla}].
    /// Usado para gating de updates: cuando el usuario abre el módulo, comparamos
    /// esta versión con la del manifest en CDN; si difieren, descargamos el zip.
    /// </summary>
    public async Task<string?> ObtenerVersionModuloAsync(string siglaPlanA, string rutEmpresa)
    {
        if (string.IsNullOrEmpty(siglaPlanA)) return null;
        if (string.IsNullOrEmpty(rutEmpresa)) return null;

        if (!TablaParametrosPorSigla.TryGetValue(siglaPlanA, out var tabla))
            return null;

        // rutEmpresa se concatena en el nombre de la BD (PELDAREX_{rut}). Si alguna
        // mala integración del manifest/widgets pasara un valor no numérico acá,
        // arriesgaríamos SQL injection. Exigimos numérico antes de concatenar.
        if (!long.TryParse(rutEmpresa.Trim(), out var rutNumerico) || rutNumerico <= 0)
        {
            _log.Warn("VersionModulo", $"rutEmpresa '{rutEmpresa}' no es numérico — bloqueado (SQLi defense).");
            return null;
        }

        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return null;

        var bd = $"PELDAREX_{rutNumerico}";
        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            // SQL Server no permite parametrizar nombres de BD/tabla — estos valores
            // vienen del propio design (no de input de usuario libre).
            using var cmd = new SqlCommand(
                $"SELECT TOP 1 version FROM [{bd}].[dbo].[{tabla}]",
                sqlConn)
            {
                CommandTimeout = 5
            };

            var scalar = await cmd.ExecuteScalarAsync();
            return scalar?.ToString();
        }
        catch (System.Exception ex)
        {
            // BD/tabla inexistente, sin permisos, etc. — devolvemos null y el
            // caller hace fallback al manifest.
            _log.Warn("VersionModulo", $"No se pudo obtener versión de [{bd}].[dbo].[{tabla}]: {ex.Message}");
            return null;
        }
    }

    /// <summary>
    /// Actualiza la versión del módulo en la BD per-empresa al terminar un update
    /// de smart-loader.
    ///
    /// Sin esto el loader re-descargaría el zip cada vez que el usuario abre
    /// el módulo, porque el gating todavía leería la versión vieja de la BD
    /// y creería que hay update pendiente.
    /// </summary>
    public async Task<bool> ActualizarVersionModuloAsync(string siglaPlanA, string rutEmpresa, string version)
    {
        if (string.IsNullOrEmpty(siglaPlanA) || string.IsNullOrEmpty(rutEmpresa) || string.IsNullOrWhiteSpace(version))
            return false;

        if (!TablaParametrosPorSigla.TryGetValue(siglaPlanA, out var tabla))
            return false;

        // Mismo guard que ObtenerVersionModuloAsync — rutEmpresa concatena el nombre
        // de la BD, exigimos numérico antes de embeber el valor.
        if (!long.TryParse(rutEmpresa.Trim(), out var rutNumerico) || rutNumerico <= 0)
        {
            _log.Warn("VersionModulo", $"rutEmpresa '{rutEmpresa}' no es numérico — bloqueado (SQLi defense).");
            return false;
        }

        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return false;

        var bd = $"PELDAREX_{rutNumerico}";
        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            // Sin WHERE: en todos los _Parametros solo hay UNA fila.
            using var cmd = new SqlCommand(
                $"UPDATE [{bd}].[dbo].[{tabla}] SET version = @v",
                sqlConn)
            {
                CommandTimeout = 10
            };
            cmd.Parameters.Add("@v", System.Data.SqlDbType.VarChar, 50).Value = version.Trim();

            var rows = await cmd.ExecuteNonQueryAsync();
            _log.Info("VersionModulo", $"[{bd}].[dbo].[{tabla}].version -> '{version.Trim()}' ({rows} fila(s)).");
            return rows > 0;
        }
        catch (System.Exception ex)
        {
            // BD/tabla inexistente, sin permisos UPDATE, etc. El update del
            // exe sigue siendo válido — solo no marcamos en BD.
            _log.Warn("VersionModulo", $"No se pudo actualizar versión en [{bd}].[dbo].[{tabla}]: {ex.Message}");
            return false;
        }
    }

    /// <summary>
    /// Libera la sesión del usuario en PELDAREX.dbo.ObusToken al cerrar
    /// Peldarex. Borra todos los registros del login; idContrato solo se usa
    /// para validar la llamada y para el log.
    /// </summary>
    public async Task<bool> LiberarSesionAsync(string login, int idContrato)
    {
        if (string.IsNullOrWhiteSpace(login) || idContrato <= 0)
            return false;

        /* Siempre a la BD core PELDAREX (ObusToken vive ahí). */
        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return false;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            /* DELETE por usuario: libera el registro de cualquier empresa que tenga
             * abierta. Otros logins no se tocan. */
            using var cmd = new SqlCommand(
                @"DELETE FROM PELDAREX.dbo.ObusToken WHERE usuario = @u",
                sqlConn)
            {
                CommandTimeout = 10
            };
            cmd.Parameters.Add("@u", System.Data.SqlDbType.VarChar, 100).Value = login;

            var rows = await cmd.ExecuteNonQueryAsync();
            _log.Info("LiberarSesion", $"ObusToken liberado para {login}/contrato {idContrato} ({rows} fila(s)).");
            return rows > 0;
        }
        catch (System.Exception ex)
        {
            _log.Warn("LiberarSesion", $"No se pudo liberar la sesión de {login}/contrato {idContrato}: {ex.Message}");
            return false;
        }
    }

    /// <summary>
    /// Registra la sesión activa en PELDAREX.dbo.ObusToken mediante
    /// sp_obusToken_Guardar, invocado con EXEC y parámetros.
    /// </summary>
    public async Task<bool> GuardarObusTokenAsync(int idContrato, string usuario, string token, string host)
    {
        if (idContrato <= 0 || string.IsNullOrWhiteSpace(usuario))
            return false;

        /* Siempre a la BD core PELDAREX (ObusToken vive ahí). */
        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return false;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            const string sql = "EXEC PELDAREX.dbo.sp_obusToken_Guardar @c, @u, @t, @h";
            using var cmd = new Microsoft.Data.SqlClient.SqlCommand(sql, sqlConn)
            {
                CommandType = System.Data.CommandType.Text,
                CommandTimeout = 10
            };
            cmd.Parameters.Add("@c", System.Data.SqlDbType.Int).Value = idContrato;
            cmd.Parameters.Add("@u", System.Data.SqlDbType.VarChar, 100).Value = usuario;
            cmd.Parameters.Add("@t", System.Data.SqlDbType.VarChar, -1).Value = token ?? "";
            cmd.Parameters.Add("@h", System.Data.SqlDbType.VarChar, 100).Value = host ?? "";

            await cmd.ExecuteNonQueryAsync();
            _log.Info("ObusToken", $"Sesión registrada: usuario={usuario} contrato={idContrato} host={host}.");
            return true;
        }
        catch (System.Exception ex)
        {
            _log.Warn("ObusToken", $"No se pudo registrar ObusToken (usuario={usuario}, contrato={idContrato}): {ex.Message}");
            return false;
        }
    }

    /// <summary>
    /// Lee el host que tiene la sesión del usuario en PELDAREX.dbo.ObusToken.
    /// Devuelve null si nadie está dentro O si el host es esta misma máquina.
    /// Sirve para avisar "otro equipo está dentro".
    /// </summary>
    public async Task<string?> LeerHostSesionAsync(int idContrato, string usuario)
    {
        if (idContrato <= 0 || string.IsNullOrWhiteSpace(usuario))
            return null;

        /* Siempre a la BD core PELDAREX (ObusToken vive ahí). */
        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return null;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            /* TOP 1: si hay un login idéntico en dos máquinas devolvemos
             * cualquiera de los hosts ajenos — solo nos interesa saber si lo
             * hay para avisar al usuario. Excluimos el host del propio equipo:
             * si la sesión es nuestra, NO estamos bloqueados. */
            using var cmd = new SqlCommand(
                @"SELECT TOP 1 ISNULL(host,'') FROM PELDAREX.dbo.ObusToken WHERE usuario = @u AND ISNULL(host,'') <> '' AND host <> @h",
                sqlConn)
            {
                CommandTimeout = 5
            };
            cmd.Parameters.Add("@u", System.Data.SqlDbType.VarChar, 100).Value = usuario;
            cmd.Parameters.Add("@h", System.Data.SqlDbType.VarChar, 100).Value = System.Environment.MachineName;

            var scalar = await cmd.ExecuteScalarAsync();
            return scalar?.ToString();
        }
        catch (System.Exception ex)
        {
            _log.Warn("LeerHostSesion", $"No se pudo leer la sesión de {usuario}/contrato {idContrato}: {ex.Message}");
            return null;
        }
    }

    /// <summary>
    /// Lee el id_contrato de una empresa en PELDAREX.dbo.Empresas a partir de su
    /// rut (solo se consideran los dígitos). Devuelve 0 si no se encuentra o
    /// falla la query.
    /// </summary>
    public async Task<int> ObtenerIdContratoEmpresaClienteAsync(string rutEmpresa)
    {
        if (!long.TryParse(new string((rutEmpresa ?? "").Where(char.IsDigit).ToArray()), out var rut) || rut <= 0)
            return 0;

        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return 0;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            using var cmd = new SqlCommand(
                @"SELECT TOP 1 ISNULL(id_contrato,0) FROM PELDAREX.dbo.Empresas WHERE rut = @rut",
                sqlConn)
            {
                CommandTimeout = 5
            };
            cmd.Parameters.Add("@rut", SqlDbType.BigInt).Value = rut;

            var scalar = await cmd.ExecuteScalarAsync();
            return scalar == null || scalar == DBNull.Value ? 0 : System.Convert.ToInt32(scalar);
        }
        catch (System.Exception ex)
        {
            _log.Warn("IdContratoCliente", $"No se pudo leer id_contrato de la empresa {rut}: {ex.Message}");
            return 0;
        }
    }

    /// <summary>
    /// Resuelve el rol del usuario en Peldarex.dbo.Usuarios:
    /// <list type="bullet">
    ///   <item><description><b>admin</b> = 1 en Peldarex.dbo.Usuarios (el cliente le dio rol administrador del sistema Peldarex)</description></item>
    ///   <item><description><b>superADM</b> = 1 en Peldarex.dbo.Usuarios (super admin del cliente, ve TODAS las empresas)</description></item>
    /// </list>
    /// Además, idRol=2 en AutoServicio.UsuariosContratos para el contrato
    /// también cuenta como admin.
    /// </summary>
    public async Task<(bool esAdmin, bool esSuper)> ResolverRolesAsync(string login, int idContrato)
    {
        if (string.IsNullOrWhiteSpace(login)) return (false, false);

        bool clienteAdmin = false;
        bool clienteSuper = false;

        /* 1) Roles del propio cliente en Peldarex.dbo.Usuarios. */
        var conn = _config.LeerConexionSql();
        if (conn != null && !string.IsNullOrEmpty(conn.Servidor))
        {
            try
            {
                using var sqlConn = AbrirConexion(conn);
                await sqlConn.OpenAsync();

                using var cmd = new SqlCommand(
                    @"SELECT TOP 1 ISNULL(admin,0), ISNULL(superADM,0)
                      FROM PELDAREX.dbo.Usuarios WHERE login = @u",
                    sqlConn)
                { CommandTimeout = 5 };
                cmd.Parameters.Add("@u", System.Data.SqlDbType.VarChar, 100).Value = login;

                using var rdr = await cmd.ExecuteReaderAsync();
                if (await rdr.ReadAsync())
                {
                    clienteAdmin = System.Convert.ToInt32(rdr.GetValue(0)) == 1;
                    clienteSuper = System.Convert.ToInt32(rdr.GetValue(1)) == 1;
                }
            }
            catch (System.Exception ex)
            {
                _log.Warn("Roles", $"No se pudo leer roles cliente de {login}: {ex.Message}");
            }
        }

        /* 2) Admin por rol (idRol=2 en AutoServicio.UsuariosContratos) para
         * el contrato indicado. Esta consulta usa la cuenta admin. */
        bool esAdminPorRol = false;
        if (idContrato > 0)
        {
            var conAdmin = _config.LeerConexionAdmin();
            if (conAdmin != null && !string.IsNullOrEmpty(conAdmin.Servidor))
            {
                try
                {
                    var adminPlano = PeldarexEncryption.Desencriptar(conAdmin.PassCifrado);
                    if (string.IsNullOrEmpty(adminPlano)) adminPlano = conAdmin.PassCifrado;

                    using var sqlConn = SqlConnectionFactory.CrearConPasswordPlano(
                        conAdmin.Servidor, conAdmin.Usuario, adminPlano, "AutoServicio", 10);
                    await sqlConn.OpenAsync();

                    using var cmd = new SqlCommand(
                        @"SELECT TOP 1 ISNULL(uc.idRol,0)
                          FROM AutoServicio.dbo.UsuariosContratos uc
                          INNER JOIN AutoServicio.dbo.UsuariosAutenticacion ua ON uc.idUsuario = ua.idUsuario
                          WHERE ua.loginUsuario = @u AND uc.idContrato = @c",
                        sqlConn)
                    { CommandTimeout = 10 };
                    cmd.Parameters.Add("@u", System.Data.SqlDbType.VarChar, 100).Value = login;
                    cmd.Parameters.Add("@c", System.Data.SqlDbType.Int).Value = idContrato;

                    var rolObj = await cmd.ExecuteScalarAsync();
                    if (rolObj is int r) esAdminPorRol = (r == 2);
                    else if (rolObj is not null && rolObj != DBNull.Value)
                        esAdminPorRol = System.Convert.ToInt32(rolObj) == 2;
                }
                catch (System.Exception ex)
                {
                    _log.Warn("Roles", $"No se pudo leer idRol admin de {login}/{idContrato}: {ex.Message}");
                }
            }
        }

        bool esSuperFinal = clienteSuper;
        bool esAdminFinal = clienteAdmin || clienteSuper || esAdminPorRol;

        _log.Info("Roles", $"{login}/contrato {idContrato}: clienteAdmin={clienteAdmin} clienteSuper={clienteSuper} idRol2={esAdminPorRol} → admin={esAdminFinal} super={esSuperFinal}");
        return (esAdminFinal, esSuperFinal);
    }

    /// <summary>
    /// Normaliza el login a su case canónico guardado en el admin
    /// (AutoServicio.UsuariosAutenticacion.loginUsuario).
    ///
    /// Si el usuario teclea el login con otro case, las queries internas que
    /// consultan Peldarex.dbo.*.usuario con el case literal del input podrían
    /// no encontrar empresas; por eso devolvemos el string guardado.
    ///
    /// Si admin no responde o no encuentra el login, devuelve el input
    /// intacto.
    /// </summary>
    public async Task<string> ResolverLoginCanonicoAsync(string? loginIngresado)
    {
        var input = (loginIngresado ?? "").Trim();
        if (string.IsNullOrEmpty(input)) return loginIngresado ?? "";

        var admin = _config.LeerConexionAdmin();
        if (admin == null || string.IsNullOrEmpty(admin.Servidor))
            return loginIngresado ?? "";

        try
        {
            var plano = PeldarexEncryption.Desencriptar(admin.PassCifrado);
            if (string.IsNullOrEmpty(plano)) plano = admin.PassCifrado;

            using var sqlAdmin = SqlConnectionFactory.CrearConPasswordPlano(
                admin.Servidor, admin.Usuario, plano, "AutoServicio", timeoutSegundos: 4);
            await sqlAdmin.OpenAsync();

            using var cmd = new SqlCommand(
                "SELECT TOP 1 loginUsuario FROM AutoServicio.dbo.UsuariosAutenticacion WHERE loginUsuario = @u",
                sqlAdmin)
            { CommandTimeout = 4 };
            cmd.Parameters.Add("@u", SqlDbType.VarChar, 100).Value = input;

            var canonico = await cmd.ExecuteScalarAsync();
            if (canonico != null && canonico != DBNull.Value)
            {
                var s = canonico.ToString() ?? input;
                if (!string.Equals(s, loginIngresado, System.StringComparison.Ordinal))
                    _log.Info("LoginCanonico", $"Login normalizado al case real guardado en admin.");
                return s;
            }
            /* No existe en el admin — devolver input tal cual. */
        }
        catch (System.Exception ex)
        {
            _log.Warn("LoginCanonico", $"No se pudo resolver el login canónico: {ex.Message}");
        }
        return loginIngresado ?? "";
    }

    /// <summary>
    /// Verifica si el usuario sigue marcado como activo en PELDAREX.dbo.Usuarios
    /// (campo `activo`, 1 = activo; NULL se toma como activo). Devuelve true
    /// fail-open (asume activo) ante error de red para no bloquear al operador
    /// legítimo por un timeout transitorio del SQL Server.
    /// </summary>
    public async Task<bool> EstaUsuarioActivoAsync(string login)
    {
        if (string.IsNullOrWhiteSpace(login)) return true;

        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return true;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            using var cmd = new SqlCommand(
                @"SELECT TOP 1 ISNULL(activo,1) FROM PELDAREX.dbo.Usuarios WHERE login = @u",
                sqlConn)
            {
                CommandTimeout = 5
            };
            cmd.Parameters.Add("@u", SqlDbType.VarChar, 100).Value = login;

            var scalar = await cmd.ExecuteScalarAsync();
            if (scalar == null || scalar == DBNull.Value)
                return true;

            return System.Convert.ToInt32(scalar) == 1;
        }
        catch (System.Exception ex)
        {
            _log.Warn("UsuarioActivo", $"No se pudo validar activo de {login} (asumo activo): {ex.Message}");
            return true;
        }
    }

    /// <summary>
    /// Lee la columna avatar (VARBINARY(MAX)) de PELDAREX.dbo.Usuarios filtrando
    /// por login y rutcliente. Devuelve los bytes crudos para construir
    /// BitmapImage en el caller (el servicio no maneja WPF). Null si no hay
    /// avatar o falla la query.
    /// </summary>
    public async Task<byte[]?> ObtenerAvatarUsuarioAsync(string login, string rutCliente)
    {
        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return null;
        if (string.IsNullOrWhiteSpace(login))
            return null;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            using var cmd = new SqlCommand(
                @"SELECT TOP 1 avatar
                  FROM [PELDAREX].[dbo].[Usuarios]
                  WHERE login = @login AND rutcliente = @rut",
                sqlConn)
            {
                CommandTimeout = 5
            };
            cmd.Parameters.Add("@login", SqlDbType.VarChar, 50).Value = login;
            cmd.Parameters.Add("@rut", SqlDbType.VarChar, 50).Value = rutCliente ?? "";

            var scalar = await cmd.ExecuteScalarAsync();
            if (scalar == null || scalar is DBNull) return null;
            return scalar as byte[];
        }
        catch
        {
            return null;
        }
    }

    /// <summary>
    /// Empresas de un contrato por UsuariosEmpresas + ContratosEmpresas en la
    /// BD AutoServicio (cuenta admin).
    /// </summary>
    public async Task<List<Empresa>> ListarEmpresasUsuarioContratoAdminAsync(
        int idUsuario, int idContrato)
    {
        var resultado = new List<Empresa>();
        if (idUsuario <= 0 || idContrato <= 0) return resultado;

        var conn = _config.LeerConexionAdmin();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return resultado;

        try
        {
            var plano = PeldarexEncryption.Desencriptar(conn.PassCifrado);
            if (string.IsNullOrEmpty(plano)) plano = conn.PassCifrado;

            using var sqlConn = SqlConnectionFactory.CrearConPasswordPlano(
                conn.Servidor, conn.Usuario, plano, "AutoServicio", timeoutSegundos: 10);
            await sqlConn.OpenAsync();

            using var cmd = new SqlCommand(
                @"SELECT ce.numeroLegal, ISNULL(ce.dv,'') AS dv, ce.razonSocial,
       ISNULL(ce.nombreFantasiaEmpresa,'') AS nombreFantasia,
       ce.idContrato, ue.idEmpresa
FROM AutoServicio.dbo.UsuariosEmpresas ue
INNER JOIN AutoServicio.dbo.ContratosEmpresas ce ON ue.idEmpresa = ce.idEmpresa
WHERE ue.idUsuario = @idUsuario
  AND ce.idContrato = @idContrato
GROUP BY ce.numeroLegal, ce.dv, ce.razonSocial, ce.nombreFantasiaEmpresa,
         ce.idContrato, ue.idEmpresa
ORDER BY ce.razonSocial",
                sqlConn)
            { CommandTimeout = 10 };
            cmd.Parameters.Add("@idUsuario", System.Data.SqlDbType.Int).Value = idUsuario;
            cmd.Parameters.Add("@idContrato", System.Data.SqlDbType.Int).Value = idContrato;

            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                var nl = rdr.IsDBNull(0) ? "" : rdr.GetValue(0).ToString() ?? "";
                long.TryParse(nl, out var rut);
                resultado.Add(new Empresa
                {
                    NumeroLegal = nl,
                    Dv = rdr.IsDBNull(1) ? "" : rdr.GetString(1),
                    RazonSocial = rdr.IsDBNull(2) ? "" : rdr.GetString(2),
                    NombreFantasia = rdr.IsDBNull(3) ? "" : rdr.GetString(3),
                    IdContrato = rdr.IsDBNull(4) ? 0 : System.Convert.ToInt32(rdr.GetValue(4)),
                    IdEmpresa = rdr.IsDBNull(5) ? 0 : System.Convert.ToInt32(rdr.GetValue(5)),
                    RutCliente = rut
                });
            }
            _log.Info("EmpresasAdmin", $"idUsuario={idUsuario} idContrato={idContrato} → {resultado.Count} empresas (UsuariosEmpresas+ContratosEmpresas)");
        }
        catch (System.Exception ex)
        {
            _log.Warn("EmpresasAdmin", $"Falló query: {ex.Message}");
        }
        return resultado;
    }

    /// <summary>
    /// Empresas de un usuario. Espejo de GetEmpresasUser (VB.NET BaseForm).
    /// verTodas=true → superadmin o admin: ve todas las empresas.
    /// verTodas=false → usuario normal: filtra por EmpresasUsr.usuario (match
    /// por idUsuario, email o login).
    /// </summary>
    public async Task<List<Empresa>> ListarEmpresasUsuarioAsync(string login, bool verTodas, int idUsuario = 0, int idContrato = 0)
    {
        var resultado = new List<Empresa>();

        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return resultado;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            /* EmpresasUsr.usuario se compara contra el conjunto de logins de
             * Peldarex.dbo.Usuarios que corresponden al usuario por
             *   (a) id directo (cuando @idUsuario > 0), o
             *   (b) email = @usuario OR login = @usuario.
             * Cada variante matchea su case exacto en EmpresasUsr.
             *
             * OPTION (RECOMPILE): el plan se compila con los valores actuales
             * de @idContrato e @idUsuario, sin reutilizar un plan compilado
             * con otros parámetros. */
            var sql = @"SELECT DISTINCT E.empresa, E.rut, E.dv,
       ISNULL(E.nombre_fantasia,'') AS nombreFantasia,
       E.rut_cliente AS rutCliente,
       ISNULL(E.id_empresa,0) AS idEmpresa
FROM PELDAREX.DBO.Empresas E
INNER JOIN sys.databases D ON UPPER('PELDAREX_' + CONVERT(VARCHAR, E.rut)) = UPPER(D.name)
LEFT JOIN PELDAREX.DBO.EmpresasUsr U ON E.rut = U.rut
  AND U.usuario IN (
    SELECT us.login FROM PELDAREX.DBO.Usuarios us
     WHERE (@idUsuario > 0 AND us.idUsuario = @idUsuario)
        OR us.email = @usuario OR us.login = @usuario)
WHERE (@super = 1 OR U.usuario IS NOT NULL)
  AND (@idContrato = 0 OR E.id_contrato = @idContrato)
OPTION (RECOMPILE)";

            using var cmd = new SqlCommand(sql, sqlConn) { CommandTimeout = 10 };
            cmd.Parameters.Add("@usuario", System.Data.SqlDbType.VarChar, 100).Value = login ?? "";
            cmd.Parameters.Add("@idUsuario", System.Data.SqlDbType.Int).Value = idUsuario;
            cmd.Parameters.Add("@super", System.Data.SqlDbType.Bit).Value = verTodas ? 1 : 0;
            cmd.Parameters.Add("@idContrato", System.Data.SqlDbType.Int).Value = idContrato;

            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                resultado.Add(new Empresa
                {
                    IdEmpresa = rdr.IsDBNull(5) ? 0 : System.Convert.ToInt32(rdr.GetValue(5)),
                    RazonSocial = rdr.IsDBNull(0) ? "" : rdr.GetString(0),
                    NumeroLegal = rdr.IsDBNull(1) ? "" : rdr.GetValue(1).ToString() ?? "",
                    Dv = rdr.IsDBNull(2) ? "" : rdr.GetValue(2).ToString() ?? "",
                    NombreFantasia = rdr.IsDBNull(3) ? "" : rdr.GetString(3),
                    RutCliente = rdr.IsDBNull(4) ? 0 : System.Convert.ToInt64(rdr.GetValue(4)),
                    IdContrato = 0
                });
            }
        }
        catch
        {
            /* query falló; devolvemos lo que haya juntado */
        }
        return resultado;
    }

    /// <summary>
    /// Lista contratos (rut_cliente) que el usuario tiene disponibles.
    /// IdContrato se setea igual a RutCliente porque las BDs físicas son
    /// PELDAREX_{rut}.
    /// </summary>
    public async Task<List<Contrato>> ListarContratosUsuarioAsync(string login, bool esSuper)
    {
        var resultado = new List<Contrato>();

        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return resultado;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            var sql = @"SELECT E.rut_cliente AS idContrato,
       MIN(E.empresa) AS razonSocial,
       E.rut_cliente AS rutCliente
FROM PELDAREX.DBO.Empresas E
INNER JOIN sys.databases D ON UPPER('PELDAREX_' + CONVERT(VARCHAR, E.rut)) = UPPER(D.name)
LEFT JOIN PELDAREX.DBO.EmpresasUsr U ON E.rut = U.rut AND U.usuario = @usuario
WHERE @super = 1 OR U.usuario IS NOT NULL
GROUP BY E.rut_cliente
ORDER BY E.rut_cliente
OPTION (RECOMPILE)";

            using var cmd = new SqlCommand(sql, sqlConn) { CommandTimeout = 10 };
            cmd.Parameters.Add("@usuario", System.Data.SqlDbType.VarChar, 50).Value = login ?? "";
            cmd.Parameters.Add("@super", System.Data.SqlDbType.Bit).Value = esSuper ? 1 : 0;

            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                resultado.Add(new Contrato
                {
                    IdContrato = rdr.IsDBNull(0) ? 0 : System.Convert.ToInt32(rdr.GetValue(0)),
                    RazonSocial = rdr.IsDBNull(1) ? "" : rdr.GetString(1),
                    RutCliente = rdr.IsDBNull(2) ? "" : rdr.GetValue(2).ToString() ?? ""
                });
            }
        }
        catch
        {
            /* query falló; devolvemos lo que haya juntado */
        }
        return resultado;
    }

    /// <summary>
    /// Empresas de un contrato específico. Cuando el usuario cambia de
    /// contrato en el combo, el shell necesita recargar la lista filtrada.
    /// verTodas=true para superadmin/admin; false para usuario normal.
    /// </summary>
    public async Task<List<Empresa>> ListarEmpresasPorContratoAsync(long rutCliente, int idContrato, string login, bool verTodas, int idUsuario = 0)
    {
        var resultado = new List<Empresa>();

        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
            return resultado;

        try
        {
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();

            /* Mismo criterio que ListarEmpresasUsuarioAsync: resolvemos las
             * variantes de login en Peldarex.dbo.Usuarios que correspondan al
             * idUsuario/email/login y matcheamos EmpresasUsr contra ese set. */
            string filtro = verTodas
                ? ""
                : @" AND U.usuario IN (
    SELECT us.login FROM PELDAREX.DBO.Usuarios us
     WHERE (@idUsuario > 0 AND us.idUsuario = @idUsuario)
        OR us.email = @login OR us.login = @login)";

            string sql = @"SELECT E.empresa, E.rut, E.dv,
       ISNULL(E.nombre_fantasia,'') AS nombreFantasia,
       E.rut_cliente AS rutCliente,
       MIN(E.id_empresa) AS id_empresa,
       MIN(E.id_contrato) AS id_contrato
FROM PELDAREX.DBO.Empresas E
INNER JOIN sys.databases D ON UPPER('PELDAREX_' + CONVERT(VARCHAR, E.rut)) = UPPER(D.name)
LEFT JOIN PELDAREX.DBO.EmpresasUsr U ON E.rut = U.rut" + filtro + @"
WHERE E.id_contrato = @idContrato
  AND (@verTodas = 1 OR U.usuario IS NOT NULL)
GROUP BY E.empresa, E.rut, E.dv, E.nombre_fantasia, E.rut_cliente
ORDER BY E.empresa";

            using var cmd = new SqlCommand(sql, sqlConn) { CommandTimeout = 10 };
            cmd.Parameters.Add("@idContrato", System.Data.SqlDbType.Int).Value = idContrato;
            cmd.Parameters.Add("@verTodas", System.Data.SqlDbType.Bit).Value = verTodas ? 1 : 0;
            if (!verTodas)
            {
                cmd.Parameters.Add("@login", System.Data.SqlDbType.VarChar, 100).Value = login ?? "";
                cmd.Parameters.Add("@idUsuario", System.Data.SqlDbType.Int).Value = idUsuario;
            }

            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                resultado.Add(new Empresa
                {
                    RazonSocial = rdr.IsDBNull(0) ? "" : rdr.GetString(0),
                    NumeroLegal = rdr.IsDBNull(1) ? "" : rdr.GetValue(1).ToString() ?? "",
                    Dv = rdr.IsDBNull(2) ? "" : rdr.GetValue(2).ToString() ?? "",
                    NombreFantasia = rdr.IsDBNull(3) ? "" : rdr.GetString(3),
                    RutCliente = rutCliente,
                    IdEmpresa = rdr.IsDBNull(5) ? 0 : System.Convert.ToInt32(rdr.GetValue(5)),
                    IdContrato = rdr.IsDBNull(6) ? 0 : System.Convert.ToInt32(rdr.GetValue(6))
                });
            }
            _log.Info("EmpresasContrato", $"idContrato {idContrato} (rutCliente admin {rutCliente}) verTodas={verTodas} idUsuario={idUsuario}: {resultado.Count} empresas.");
        }
        catch (System.Exception ex)
        {
            _log.Warn("EmpresasContrato", $"Falló query: {ex.Message}");
        }
        return resultado;
    }

    public async Task<HashSet<string>> ListarBdsPeldarexExistentesAsync()
    {
        var resultado = new HashSet<string>(System.StringComparer.OrdinalIgnoreCase);
        var conn = _config.LeerConexionSql();
        if (conn == null || string.IsNullOrEmpty(conn.Servidor))
        {
            _log.Info("BdsExistentes", "Sin [CONEXION] en INI — fail-open (todas las empresas pasan).");
            return resultado;
        }

        try
        {
            _log.Info("BdsExistentes", "Conectando al SQL del cliente...");
            using var sqlConn = AbrirConexion(conn);
            await sqlConn.OpenAsync();
            using var cmd = new SqlCommand(
                "SELECT name FROM sys.databases WHERE name LIKE 'PELDAREX\\_%' ESCAPE '\\'",
                sqlConn)
            { CommandTimeout = 10 };
            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
                if (!rdr.IsDBNull(0)) resultado.Add(rdr.GetString(0));
            _log.Info("BdsExistentes", $"Encontradas {resultado.Count} BDs PELDAREX_*: [{string.Join(", ", resultado)}]");
        }
        catch (System.Exception ex)
        {
            _log.Warn("BdsExistentes", $"Falló query sys.databases: {ex.Message}. Fail-open.");
        }
        return resultado;
    }

    private SqlConnection AbrirConexion(ConexionSqlInfo conn)
    {
        var passPlano = PeldarexEncryption.Desencriptar(conn.PassCifrado);
        var connStr = $"Data Source={conn.Servidor};Initial Catalog=Peldarex;" +
                      $"Persist Security Info=True;User ID={conn.Usuario};Password={passPlano};" +
                      $"Connect Timeout=10;Pooling=true;Min Pool Size=1;Max Pool Size=20;" +
                      $"TrustServerCertificate=true;Application Name=MenuPeldarexShell";
        return new SqlConnection(connStr);
    }
}
