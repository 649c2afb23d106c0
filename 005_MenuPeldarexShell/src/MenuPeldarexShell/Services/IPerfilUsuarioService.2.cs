using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    public interface IPerfilUsuarioService
    {
        /// <summary>
        /// rutCliente is a long here, while most other services take the RUT as a string.
        /// </summary>
        Task<bool> TienePerfilModuloAsync(string login, long rutCliente, string nombreModulo);
    }
}
