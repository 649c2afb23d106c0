using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    public interface IModuloPortableService
    {
        bool Habilitado { get; }

        string RutaVersion(string sigla, string version);

        string ResolverExePortable(string sigla, string version, string nombreModulo);

        /// <summary>
        /// Check ok before using rutaPortable; mensaje comes back either way.
        /// </summary>
        Task<(bool ok, string rutaPortable, string mensaje)> ProvisionarAsync(string sigla, string version, string rutaMsi, string nombreModulo);

        /// <summary>
        /// Keeps at most conservar versions for the sigla, two unless given.
        /// </summary>
        void LimpiarLru(string sigla, int conservar = 2);
    }
}
