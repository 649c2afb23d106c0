using System.Collections.Generic;
using System.Threading.Tasks;
using MenuPeldarexShell.Models;
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Suscripciones al notificador de recaudo diario, en
/// <c>Peldarex_Web_Cobranza.dbo.NotificadorRecaudo</c> del servidor del cliente
/// (columnas email, nombre, rut, razonSocial, activo, hora, ultimoEnvio). Una suscripción se
/// identifica por email + hora + rut.
/// </summary>
public sealed class NotificadorRecaudoService : INotificadorRecaudoService
{
    private const string BaseDatos = "Peldarex_Web_Cobranza";

    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public NotificadorRecaudoService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    private SqlConnection? Abrir()
    {
        var ci = _config.LeerConexionSql();
        if (ci is null || string.IsNullOrEmpty(ci.Servidor)) return null;
        return SqlConnectionFactory.Crear(ci, BaseDatos, timeoutSegundos: 10);
    }

    public async Task<List<NotificadorSubscripcion>> ListarAsync(long rutConexion)
    {
        var lista = new List<NotificadorSubscripcion>();
        using var sql = Abrir();
        if (sql is null) return lista;
        try
        {
            await sql.OpenAsync();
            using var cmd = new SqlCommand(
                "SELECT email, nombre, rut, razonSocial, activo, hora, ultimoEnvio " +
                "FROM dbo.NotificadorRecaudo WHERE rut = @rut ORDER BY email, hora", sql)
            { CommandTimeout = 10 };
            cmd.Parameters.Add("@rut", System.Data.SqlDbType.BigInt).Value = rutConexion;
            using var rdr = await cmd.ExecuteReaderAsync();
            while (await rdr.ReadAsync())
            {
                lista.Add(new NotificadorSubscripcion
                {
                    Email = rdr.IsDBNull(0) ? "" : rdr.GetString(0),
                    Nombre = rdr.IsDBNull(1) ? "" : rdr.GetString(1),
                    Rut = rdr.IsDBNull(2) ? 0 : Convert.ToInt64(rdr.GetValue(2)),
                    RazonSocial = rdr.IsDBNull(3) ? "" : rdr.GetString(3),
                    Activo = !rdr.IsDBNull(4) && Convert.ToBoolean(rdr.GetValue(4)),
                    Hora = rdr.IsDBNull(5) ? (short)0 : Convert.ToInt16(rdr.GetValue(5)),
                    UltimoEnvio = rdr.IsDBNull(6) ? DateTime.MinValue : rdr.GetDateTime(6),
                });
            }
        }
        catch (SqlException ex)
        {
            _log.Error("NotificadorRecaudo.Listar", $"rut={rutConexion}", ex);
        }
        return lista;
    }

    public async Task<bool> InsertarAsync(NotificadorSubscripcion s)
    {
        using var sql = Abrir();
        if (sql is null) return false;
        try
        {
            await sql.OpenAsync();
            using var cmd = new SqlCommand(
                "INSERT INTO dbo.NotificadorRecaudo (email, nombre, rut, razonSocial, activo, hora, ultimoEnvio) " +
                "VALUES (@email, @nombre, @rut, @razon, @activo, @hora, @ultimo)", sql)
            { CommandTimeout = 10 };
            cmd.Parameters.Add("@email", System.Data.SqlDbType.VarChar, 200).Value = s.Email ?? "";
            cmd.Parameters.Add("@nombre", System.Data.SqlDbType.VarChar, 200).Value = s.Nombre ?? "";
            cmd.Parameters.Add("@rut", System.Data.SqlDbType.BigInt).Value = s.Rut;
            cmd.Parameters.Add("@razon", System.Data.SqlDbType.VarChar, 200).Value = s.RazonSocial ?? "";
            cmd.Parameters.Add("@activo", System.Data.SqlDbType.Bit).Value = s.Activo;
            cmd.Parameters.Add("@hora", System.Data.SqlDbType.SmallInt).Value = s.Hora;
            cmd.Parameters.Add("@ultimo", System.Data.SqlDbType.DateTime).Value = s.UltimoEnvio;
            return await cmd.ExecuteNonQueryAsync() > 0;
        }
        catch (SqlException ex)
        {
            _log.Error("NotificadorRecaudo.Insertar", $"email={s.Email} hora={s.Hora} rut={s.Rut}", ex);
            return false;
        }
    }

    public async Task<bool> EliminarAsync(string email, short hora, long rut)
        => await EjecutarPorClaveAsync(
            "DELETE FROM dbo.NotificadorRecaudo WHERE email = @email AND hora = @hora AND rut = @rut",
            email, hora, rut, "Eliminar");

    public async Task<bool> ToggleActivoAsync(string email, short hora, long rut)
        => await EjecutarPorClaveAsync(
            "UPDATE dbo.NotificadorRecaudo SET activo = CASE WHEN activo = 1 THEN 0 ELSE 1 END " +
            "WHERE email = @email AND hora = @hora AND rut = @rut",
            email, hora, rut, "ToggleActivo");

    private async Task<bool> EjecutarPorClaveAsync(string query, string email, short hora, long rut, string nombreLog)
    {
        using var sql = Abrir();
        if (sql is null) return false;
        try
        {
            await sql.OpenAsync();
            using var cmd = new SqlCommand(query, sql) { CommandTimeout = 10 };
            cmd.Parameters.Add("@email", System.Data.SqlDbType.VarChar, 200).Value = email ?? "";
            cmd.Parameters.Add("@hora", System.Data.SqlDbType.SmallInt).Value = hora;
            cmd.Parameters.Add("@rut", System.Data.SqlDbType.BigInt).Value = rut;
            return await cmd.ExecuteNonQueryAsync() > 0;
        }
        catch (SqlException ex)
        {
            _log.Error($"NotificadorRecaudo.{nombreLog}", $"email={email} hora={hora} rut={rut}", ex);
            return false;
        }
    }
}
