/*
 * Writes a user's avatar bytes into the avatar column of PELDAREX.dbo.Usuarios with a
 * parameterized UPDATE keyed by login, and reports whether any row changed. It returns false,
 * without throwing, when no SQL connection is configured or when the update fails.
 */
using System;
using System.Data;
using System.Threading.Tasks;
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services
{
    public sealed class AvatarPersistenceService : IAvatarPersistenceService
    {
        private readonly IConfigService _config;
        private readonly ILoggerService _log;

        public AvatarPersistenceService(IConfigService config, ILoggerService log)
        {
            _config = config;
            _log = log;
        }

        public async Task<bool> GuardarAsync(string login, byte[] bytes)
        {
            var conn = _config.LeerConexionSql();
            // Without a configured server no connection is attempted.
            if (conn == null || string.IsNullOrEmpty(conn.Servidor)) return false;

            try
            {
                await using var sql = SqlConnectionFactory.Crear(conn, timeoutSegundos: 10);
                await sql.OpenAsync();
                await using var cmd = new SqlCommand(
                    "UPDATE PELDAREX.dbo.Usuarios SET avatar = @avatar WHERE login = @login", sql);
                cmd.CommandTimeout = 10;
                // Size -1 means varbinary(max); null bytes are stored as an empty array, not as
                // SQL NULL.
                cmd.Parameters.Add("@avatar", SqlDbType.VarBinary, -1).Value = bytes ?? Array.Empty<byte>();
                cmd.Parameters.AddWithValue("@login", login ?? "");
                var rows = await cmd.ExecuteNonQueryAsync();
                // An unknown login updates 0 rows and gives false; several matching rows still
                // give true.
                return rows > 0;
            }
            catch (Exception ex)
            {
                _log.Error("AvatarPersistence", "Error persistiendo avatar.", ex);
                return false;
            }
        }
    }
}
