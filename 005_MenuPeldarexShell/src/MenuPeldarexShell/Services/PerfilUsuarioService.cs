using System.Globalization;
using System.Text;
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Puerta de perfil por módulo antes de lanzar un módulo ERP, como el menú VB
/// (FrmMenuPrincipal.5.vb): el perfil del módulo en <c>PELDAREX.dbo.Usuarios.perfilXxx</c> debe
/// ser distinto de 0. Los mismos campos que edita <see cref="PermisosService"/>.
/// Sin conexión, sin fila o ante un error no se concede el acceso.
/// </summary>
public sealed class PerfilUsuarioService : IPerfilUsuarioService
{
    private readonly IConfigService _config;
    private readonly ILoggerService _log;

    public PerfilUsuarioService(IConfigService config, ILoggerService log)
    {
        _config = config;
        _log = log;
    }

    public async Task<bool> TienePerfilModuloAsync(string login, long rutCliente, string nombreModulo)
    {
        var columna = ColumnaPerfil(nombreModulo);
        if (columna is null)
        {
            _log.Warn("PerfilUsuario", $"Módulo '{nombreModulo}' sin campo de perfil → sin acceso.");
            return false;
        }
        if (string.IsNullOrWhiteSpace(login)) return false;

        var ci = _config.LeerConexionSql();
        if (ci is null || string.IsNullOrEmpty(ci.Servidor))
        {
            _log.Warn("PerfilUsuario", "Sin conexión SQL configurada → sin acceso.");
            return false;
        }

        try
        {
            using var sql = SqlConnectionFactory.Crear(ci, "Peldarex", timeoutSegundos: 10);
            await sql.OpenAsync();
            // La columna sale de la tabla fija de ColumnaPerfil, nunca del texto del llamador.
            using var cmd = new SqlCommand(
                $"SELECT ISNULL({columna},0) FROM PELDAREX.dbo.Usuarios WHERE login = @login", sql)
            { CommandTimeout = 5 };
            cmd.Parameters.Add("@login", System.Data.SqlDbType.VarChar, 100).Value = login;
            var valor = await cmd.ExecuteScalarAsync();
            if (valor is null || valor is DBNull)
            {
                _log.Warn("PerfilUsuario", $"'{login}' no existe en PELDAREX.dbo.Usuarios (rutCliente={rutCliente}) → sin acceso.");
                return false;
            }
            var perfil = Convert.ToInt32(valor);
            _log.Info("PerfilUsuario", $"'{login}' {columna}={perfil} (módulo '{nombreModulo}', rutCliente={rutCliente}).");
            return perfil != 0;
        }
        catch (Exception ex)
        {
            _log.Error("PerfilUsuario", $"No se pudo leer el perfil de '{login}' para '{nombreModulo}'.", ex);
            return false;
        }
    }

    /// <summary>
    /// Nombre visible del tile → campo de perfil en PELDAREX.dbo.Usuarios. Ignora mayúsculas y tildes.
    /// </summary>
    private static string? ColumnaPerfil(string nombreModulo)
    {
        return SinTildes((nombreModulo ?? "").Trim()).ToUpperInvariant() switch
        {
            "CONTABILIDAD" => "perfilCon",
            "FINANZAS" => "perfilFin",
            "RECURSOS HUMANOS" => "perfilRem",
            "VENTAS" => "perfilVen",
            "INVENTARIO" => "perfilInv",
            "PRODUCCION" => "perfilPro",
            _ => null,
        };
    }

    private static string SinTildes(string s)
    {
        var sb = new StringBuilder(s.Length);
        foreach (var c in s.Normalize(NormalizationForm.FormD))
            if (CharUnicodeInfo.GetUnicodeCategory(c) != UnicodeCategory.NonSpacingMark) sb.Append(c);
        return sb.ToString().Normalize(NormalizationForm.FormC);
    }
}
