using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    public interface IVersionService
    {
        string VersionLocal { get; }
        /// <summary>
        /// Needs a token, unlike VersionLocal, which is read without one.
        /// </summary>
        Task<string> ObtenerVersionDisponibleAsync(string token);

        Task<string> ObtenerVersionEsperadaModuloAsync(string siglaPlanA, string rutEmpresa);
    }
}
