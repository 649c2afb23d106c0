using System.Threading.Tasks;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Lookups puntuales de peldarex_perfilusuario que PeldarexMenu necesita para el flujo
/// de autodespliegue por sigla (dialogs.promptDownloadSigla) y para el login legacy.
/// </summary>
public interface IPerfilUsuarioService
{
    /// <summary>
    /// ¿El login tiene perfilacceso>1 en la empresa (rut, convertido a string por la
    /// columna) para el módulo legacy identificado por su nombre exacto (camposistema)?
    /// rutCliente is a long here, while most other services take the RUT as a string.
    /// </summary>
    Task<bool> TienePerfilModuloAsync(string login, long rutCliente, string nombreModulo);
}
