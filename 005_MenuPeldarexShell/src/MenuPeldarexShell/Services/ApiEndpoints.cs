namespace MenuPeldarexShell.Services;

// Constantes de URLs de APIs y servidores externos.
public static class ApiEndpoints
{
    // ── OBUS (Gateway OAuth2) ────────────────────────────────────────────
    public const string Obus = "https://obus.example";

    // ── API principal del sistema (usuarios, contratos, empresas, módulos) ──
    public const string Api1 = "https://api1.example";

    // ── SQL Server compartido ────────────────────────────────────────────
    public const string AdminSql = "admin.example,57209";
    public const string AdminBd = "AutoServicio";

    // ── OBUS — rutas específicas ─────────────────────────────────────────
    public const string ObusTokenLogin = Obus + "/oauth2/v2/token";
    public const string ObusLogout = Obus + "/oauth2/v2/logout";

    // Recuperar la contraseña OLVIDADA (no requiere login).
    public const string Api1RecuperarSolicitar = Api1 + "/peldarex/autoservicio/usuariorecuperacion/solicitar";
    public const string Api1RecuperarConfirmar = Api1 + "/peldarex/autoservicio/usuariorecuperacion/confirmar";

    // ── Jira Backend (versiones de producción) ──
    public const string JiraBackend = "https://jira-backend.example/api/v1";
    // Versión latest de un módulo para type=release.
    public const string JiraBackendVersionLatest = "https://jira-backend.example/api/v1/public/versions/{0}/latest?type=release";
    // Catálogo de entornos.
    public const string JiraBackendEntornos = "https://jira-backend.example/api/v1/public/entornos";
    // Entorno del Menú Peldarex.
    public const string EntornoMenuPeldarex = "57daae31-be2c-4fa0-8ff8-f55c85bffd29";
}
