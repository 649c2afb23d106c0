using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

public interface IAuthService
{
    Task<LoginResultado> IngresarAsync(string usuario, string clave);

    // Cierra la sesión en servidor invalidando el token. Devuelve false ante error de red o
    // token inválido (el logout es best-effort; el caller puede seguir su flujo igual).
    Task<bool> LogoutAsync(string token);
}
