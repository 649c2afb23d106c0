using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    /// <summary>
    /// One value per launch outcome; Ok is the only success, so callers branch on the rest.
    /// </summary>
    public enum LanzamientoResultado
    {
        Ok,
        NoInstalado,
        FaltaConfiguracionSql,
        ErrorAlLanzar,
        Desactualizado,
        PortablePendiente,
    }

    public interface ILegacyShellLauncher
    {
        Task<LanzamientoResultado> LanzarModuloAsync(string nombreModulo, string sigla, string loginUsuario, string rutEmpresa);

        /// <summary>
        /// Same as LanzarModuloAsync, but takes an executable path already resolved instead of a
        /// module name.
        /// </summary>
        Task<LanzamientoResultado> LanzarExeResueltoAsync(string exe, string sigla, string loginUsuario, string rutEmpresa);

        bool EstaInstalado(string nombreModulo);
        void InvalidarCache();

        string PeldarexInstallDir { get; }

        string UltimaVersionEsperada { get; }

        string UltimaVersionLocal { get; }

        /// <summary>
        /// Module lookups here and in EstaInstalado go by nombreModulo, not by sigla.
        /// </summary>
        string ObtenerProductCode(string nombreModulo);

        string ObtenerVersionInstalada(string nombreModulo);

        Task<bool> ActualizarVersionVigenteAsync(string sigla, string rutEmpresa, string version);

        Task<bool> LiberarSesionAsync(string login, int idContrato);

        Task<bool> RegistrarObusTokenAsync(int idContrato, string usuario, string token, string host);
        Task<string> LeerHostSesionAsync(int idContrato, string usuario);
        Task<int> ObtenerIdContratoEmpresaClienteAsync(string rutEmpresa);
    }
}
