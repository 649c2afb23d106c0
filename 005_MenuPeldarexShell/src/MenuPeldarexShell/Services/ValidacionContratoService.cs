using System.Data;
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services;

// Valida que un {contrato + empresa} elegidos por el usuario sigan ACTIVOS en el
// servidor justo antes de lanzar un módulo. CU-MENU-010 (flujo alternativo 2.1):
// la validación debe ser "en tiempo real" — si el admin de Peldarex desactivó el
// contrato o la empresa después de que el usuario cargó la lista, NO se debe
// permitir lanzar el módulo.
//
// Lee directo de AutoServicio:
//   - Contratos.activoContrato       (1 = activo, otra cosa = inactivo)
//   - Empresas.activoEmpresa         (idem)
//
// Si la conexión falla (red, servidor caído), retorna "activo" para NO bloquear
// al usuario por una caída transitoria — la lista que tiene ya es la última
// conocida como válida. La validación es defensiva, no punitiva.
public sealed class ValidacionContratoService : IValidacionContratoService
{
    public enum EstadoEmpresa { Activa, Inactiva, NoRegistrada }

    private readonly IConfigService _config;
    private readonly ILoggerService _log;
    private readonly IActualizadorService? _actualizador;
    private readonly MenuPeldarexShell.Models.SesionUsuario? _sesion;

    public ValidacionContratoService(IConfigService config, ILoggerService log, IActualizadorService? actualizador = null,
        MenuPeldarexShell.Models.SesionUsuario? sesion = null)
    {
        _config = config;
        _log = log;
        _actualizador = actualizador;
        _sesion = sesion;
    }

    public async Task<ResultadoValidacion> ValidarAsync(int idUsuario, int idContrato, int idEmpresa, string numeroLegal = "")
    {
        var cfg = _config.LeerConexionAdmin();
        if (cfg == null || string.IsNullOrEmpty(cfg.Servidor) || string.IsNullOrEmpty(cfg.PassCifrado))
        {
            // Sin credenciales BD admin → no podemos verificar en tiempo real.
            // Asumimos activo para no bloquear al usuario por falta de config.
            _log.Info("Validacion", "Sin credenciales BD admin — asumiendo activo (lista del backend ya filtrada).");
            return ResultadoValidacion.Aceptado;
        }

        try
        {
            var pass = PeldarexEncryption.Desencriptar(cfg.PassCifrado);
            if (string.IsNullOrEmpty(pass)) pass = cfg.PassCifrado;

            using var sql = SqlConnectionFactory.CrearConPasswordPlano(cfg.Servidor, cfg.Usuario, pass, "AutoServicio", 10);
            await sql.OpenAsync();

            // CU-MENU-010, alternativa 2: "Contrato bloqueado" (mora) — tiene prioridad sobre
            // el contrato inactivo por ser el caso específico y autoexplicativo.
            if (await EsBloqueoComercialAsync(sql, idContrato))
                return ResultadoValidacion.Rechazado(
                    "Contrato bloqueado, contactar con Área Comercial fono: +56900000000\n\nO dirigete a https://pagos.example");

            // CU-MENU-010, alternativa 1.5.
            if (!await EsContratoActivoAsync(sql, idContrato))
                return ResultadoValidacion.Rechazado(
                    "Contrato inactivo, contactar con Área Comercial fono: +56900000000");

            var estado = await ObtenerEstadoEmpresaAsync(sql, idContrato, idEmpresa, numeroLegal);
            if (estado == EstadoEmpresa.NoRegistrada)
                return ResultadoValidacion.Rechazado(
                    "La empresa no está registrada en el contrato. Contacte a Soporte.");

            if (estado == EstadoEmpresa.Inactiva)
                return ResultadoValidacion.Rechazado(
                    "Empresa inactiva, contactar con Área Comercial fono: +56900000000");

            // CU-MENU-018 (Habilitar usuario para aplicativa): el menú debe quedar en blanco.
            if (!await EsUsuarioActivoEnContratoAsync(sql, idUsuario, idContrato))
                return ResultadoValidacion.Rechazado(
                    "Usuario inactivo en el contrato, contactar con el Administrador o Soporte.");

            // Empresa "cortada": el vínculo en ContratosEmpresas existe y está activo, pero NO se
            // registraron los parámetros de instancia (ContratoParametros vacío). Se bloquea.
            if (_config.ValidacionParametrosContratoHabilitada()
                && !await TieneParametrosInstanciaAsync(idContrato))
                return ResultadoValidacion.Rechazado(
                    "La empresa no está completamente configurada en la instancia (faltan parámetros del contrato). Contacte a Soporte.");

            // CU-MENU-010: el Menú Peldarex desactualizado debe poder actualizarse solo; si no se
            // consigue, se bloquea. Ver AuditarVersionMenuAsync.
            var menuAudit = await AuditarVersionMenuAsync(idContrato);
            if (!menuAudit.Ok)
                return menuAudit;

            return ResultadoValidacion.Aceptado;
        }
        catch (Exception ex)
        {
            // Conexión fallida: asumir activo, no castigar al usuario por una caída transitoria.
            _log.Warn("Validacion", "No se pudo validar (asumo activo): " + ex.Message);
            return ResultadoValidacion.Aceptado;
        }
    }

    private static async Task<bool> EsBloqueoComercialAsync(SqlConnection sql, int idContrato)
    {
        using var cmd = new SqlCommand("SELECT ISNULL(bloqueoComercial, 0) FROM Contratos WHERE idContrato = @id", sql)
        { CommandTimeout = 5 };
        cmd.Parameters.AddWithValue("@id", idContrato);
        var v = await cmd.ExecuteScalarAsync();
        return v != null && v != DBNull.Value && Convert.ToInt32(v) == 1;
    }

    // CU-MENU-010, alternativa 1.5: contrato inactivo.
    private static async Task<bool> EsContratoActivoAsync(SqlConnection sql, int idContrato)
    {
        using var cmd = new SqlCommand("SELECT ISNULL(activoContrato, 0) FROM Contratos WHERE idContrato = @id", sql)
        { CommandTimeout = 5 };
        cmd.Parameters.AddWithValue("@id", idContrato);
        var v = await cmd.ExecuteScalarAsync();
        return v != null && v != DBNull.Value && Convert.ToInt32(v) == 1;
    }

    // Política del RUT de empresa: cuando está habilitada y el RUT tiene valor, se exige
    // match estricto y NO se cae al idEmpresa ni se tolera el RUT vacío. Puro y testeable.
    public static bool ExigirMatchPorRut(string? numeroLegal, bool validacionRutHabilitada)
        => validacionRutHabilitada && !string.IsNullOrWhiteSpace(numeroLegal);

    // CU-MENU-010, alternativa 1.1: la empresa no está registrada para este contrato y usuario.
    private async Task<EstadoEmpresa> ObtenerEstadoEmpresaAsync(SqlConnection sql, int idContrato, int idEmpresa, string? numeroLegal)
    {
        var rut = (numeroLegal ?? "").Trim();
        var porRut = ExigirMatchPorRut(rut, _config.ValidacionEmpresaPorRutHabilitada());

        // CU-MENU-010 alt 1.1: la empresa debe estar registrada en ContratosEmpresas.
        //  - Flag habilitado y RUT cargado: se exige match por RUT (sin caída a idEmpresa); así
        //    la empresa válida se identifica por su RUT incluso si el idEmpresa guardado en la
        //    sesión no coincide.
        //  - Si no: match por idEmpresa o, en su defecto, por RUT no vacío.
        var sqlText = porRut
            ? "SELECT COUNT(*), ISNULL(MAX(CAST(activo AS int)), 0) FROM ContratosEmpresas WHERE idContrato = @c AND LTRIM(RTRIM(numeroLegal)) = @rut"
            : "SELECT COUNT(*), ISNULL(MAX(CAST(activo AS int)), 0) FROM ContratosEmpresas WHERE idContrato = @c AND (idEmpresa = @e OR (@rut <> '' AND LTRIM(RTRIM(numeroLegal)) = @rut))";

        using var cmd = new SqlCommand(sqlText, sql)
        { CommandTimeout = 5 };
        cmd.Parameters.AddWithValue("@c", idContrato);
        if (!porRut) cmd.Parameters.AddWithValue("@e", idEmpresa);
        cmd.Parameters.AddWithValue("@rut", rut);

        using var rdr = await cmd.ExecuteReaderAsync();
        if (!await rdr.ReadAsync()) return EstadoEmpresa.NoRegistrada;  // safety
        var cnt = rdr.IsDBNull(0) ? 0 : Convert.ToInt32(rdr.GetValue(0));
        var activo = !rdr.IsDBNull(1) && Convert.ToInt32(rdr.GetValue(1)) == 1;

        // CU-MENU-010 alt 1.1: empresa NO registrada en ContratosEmpresas para este contrato.
        // WARN con los datos exactos del fallo (rut + idEmpresa + flag) para que el técnico pueda
        // distinguir caché vs. dato faltante vs. flag mal prendido.
        if (cnt == 0)
        {
            _log.Warn("Validacion",
                $"Empresa rut='{rut}' idEmpresa={idEmpresa} NO registrada en ContratosEmpresas del contrato {idContrato} (matchPorRut={porRut}).");
            return EstadoEmpresa.NoRegistrada;
        }

        // CU-MENU-010 alt 1.2: empresa registrada pero inactiva.
        return activo ? EstadoEmpresa.Activa : EstadoEmpresa.Inactiva;
    }

    // CU-MENU-010 (robustez): el contrato y su empresa están cableados en ContratosEmpresas y la
    // empresa está activa, PERO nunca se completaron los parámetros de instancia en
    // PELDAREX.dbo.ContratoParametros. Se bloquea con mensaje claro en vez de entrar a un menú huérfano.
    // Conexión: se usa la conexión cliente guardada en la configuración local.
    private async Task<bool> TieneParametrosInstanciaAsync(int idContrato)
    {
        var cfg = _config.LeerConexionSql();
        if (cfg == null || string.IsNullOrEmpty(cfg.Servidor)) { _log.Info("Validacion", "Sin conexión cliente para validar ContratoParametros — asumiendo OK."); return true; }
        try
        {
            using var sql = SqlConnectionFactory.Crear(cfg, "Peldarex", timeoutSegundos: 8);
            await sql.OpenAsync();
            using var cmd = new SqlCommand("SELECT COUNT(*) FROM PELDAREX.dbo.ContratoParametros WHERE idContrato = @c", sql)
            { CommandTimeout = 5 };
            cmd.Parameters.AddWithValue("@c", idContrato);
            var v = await cmd.ExecuteScalarAsync();
            var n = v == null || v == DBNull.Value ? 0 : Convert.ToInt32(v);
            if (n == 0) _log.Warn("Validacion", $"ContratoParametros vacío para idContrato={idContrato}: instancia sin inicializar (empresa cortada).");
            return n > 0;
        }
        catch (Exception ex)
        {
            // Sin red/DB → asumir OK: la validación es defensiva, no punitiva (igual que el resto).
            _log.Warn("Validacion", "No se pudo validar ContratoParametros (asumo OK): " + ex.Message);
            return true;
        }
    }

    // Versión del Menú que exige la instancia del cliente, leída de ContratoParametros.
    // Se toma con Trim; null si viene vacía o si conexión/tabla no responden — la validación
    // es defensiva, no punitiva.
    private async Task<string?> LeerVersionMenuInstanciaAsync(int idContrato)
    {
        var cfg = _config.LeerConexionSql();
        if (cfg == null || string.IsNullOrEmpty(cfg.Servidor)) return null;
        try
        {
            using var sql = SqlConnectionFactory.Crear(cfg, "Peldarex", timeoutSegundos: 8);
            await sql.OpenAsync();
            using var cmd = new SqlCommand("SELECT TOP 1 ISNULL(version,'') FROM PELDAREX.dbo.ContratoParametros WHERE idContrato = @c", sql)
            { CommandTimeout = 5 };
            cmd.Parameters.AddWithValue("@c", idContrato);
            var v = await cmd.ExecuteScalarAsync();
            var s = v == null || v == DBNull.Value ? "" : v.ToString() ?? "";
            return string.IsNullOrWhiteSpace(s) ? null : s.Trim();
        }
        catch (Exception ex)
        {
            _log.Warn("Validacion", "No se pudo leer version de ContratoParametros (asumo OK): " + ex.Message);
            return null;
        }
    }

    // La versión del Menú Peldarex es la del assembly del shell, independiente del módulo a abrir.
    private static string VersionShell()
        => System.Reflection.Assembly.GetExecutingAssembly().GetName().Version?.ToString() ?? "0.0.0.0";

    // Pura y estática para poderla testear sin red/DB/mocks: true solo cuando AMBAS versiones
    // se parsean y la del servidor es mayor que la local. null/vacía o no-parseable → false
    // (defensiva: sin versión confiable del servidor, no se bloquea a nadie).
    public static bool RequiereActualizacionMenu(string? versionServidor, string versionLocal)
    {
        if (string.IsNullOrWhiteSpace(versionServidor) || string.IsNullOrWhiteSpace(versionLocal))
            return false;
        if (!Version.TryParse(Normalizar4(versionServidor), out var remota))
            return false;
        if (!Version.TryParse(Normalizar4(versionLocal), out var local))
            return false;
        return remota > local;
    }

    // CU-MENU-010 — al lanzar el Menú: si la versión del Menú Peldarex instalada en este
    // equipo es menor que la que exige la instancia, intenta actualizarse sola
    // (MenuAutoUpdate). Si no puede actualizar, bloquea.
    public async Task<ResultadoValidacion> AuditarVersionMenuAsync(int idContrato)
    {
        if (!_config.ValidacionVersionMenuHabilitada())
            return ResultadoValidacion.Aceptado;

        var versionServidor = await LeerVersionMenuInstanciaAsync(idContrato);
        var versionLocal = VersionShell();
        if (!RequiereActualizacionMenu(versionServidor, versionLocal))
            return ResultadoValidacion.Aceptado;

        // Auto-actualización: solo si hay actualizador disponible.
        bool actualizando = _actualizador != null
            && await MenuAutoUpdate.IntentarAsync(_actualizador, _sesion?.Token, versionLocal, _log);
        if (actualizando)
            return ResultadoValidacion.ActualizandoMenu();

        return ResultadoValidacion.Rechazado(
            $"Debe actualizar el sistema: este equipo tiene el Menú Peldarex {versionLocal} " +
            $"y el servidor exige la versión {versionServidor}.\n\n" +
            "Descargue e instale la última versión del Menú Peldarex o contacte a Soporte.");
    }

    // System.Version exige entre 2 y 4 componentes. Se rellena con ".0" hasta 4 partes y se
    // recorta a las 4 primeras si vienen más.
    private static string Normalizar4(string v)
    {
        var p = v.Trim().Split('.');
        var s = v.Trim();
        while (p.Length < 4) { s += ".0"; p = s.Split('.'); }
        if (p.Length > 4) s = string.Join('.', p[..4]);
        return s;
    }

    // CU-MENU-018 (Habilitar usuario para aplicativa): si UsuariosContratos.activoContrato=0,
    // el menú debe quedar en blanco.
    private static async Task<bool> EsUsuarioActivoEnContratoAsync(SqlConnection sql, int idUsuario, int idContrato)
    {
        using var cmd = new SqlCommand(
            "SELECT ISNULL(activoContrato, 0) FROM UsuariosContratos WHERE idUsuario = @u AND idContrato = @c",
            sql)
        { CommandTimeout = 5 };
        cmd.Parameters.AddWithValue("@u", idUsuario);
        cmd.Parameters.AddWithValue("@c", idContrato);
        var v = await cmd.ExecuteScalarAsync();
        return v != null && v != DBNull.Value && Convert.ToInt32(v) == 1;
    }
}
