using System.Threading.Tasks;

namespace MenuPeldarexShell.Services;

public interface IVersionService
{
    string VersionLocal { get; }
    /// <summary>
    /// A token is required, unlike VersionLocal, which is read without one; null means no
    /// version could be obtained.
    /// </summary>
    Task<string?> ObtenerVersionDisponibleAsync(string token);
    Task<string?> ObtenerVersionEsperadaModuloAsync(string siglaPlanA, string rutEmpresa);
}
