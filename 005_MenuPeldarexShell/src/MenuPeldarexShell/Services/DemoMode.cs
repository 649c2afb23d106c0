namespace MenuPeldarexShell.Services;

/// <summary>
/// Flag global de modo demo. Queda activo durante toda la sesión; al cerrar la app vuelve a off.
/// </summary>
public static class DemoMode
{
    public static bool Habilitado;
}
