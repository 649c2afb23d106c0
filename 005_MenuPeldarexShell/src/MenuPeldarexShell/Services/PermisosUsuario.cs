namespace MenuPeldarexShell.Services;

/// <summary>
/// Permisos por módulo del usuario.
/// </summary>
public sealed class PermisosUsuario
{
    /// <summary>
    /// One integer per module; each is zero unless assigned.
    /// </summary>
    public int Contabilidad { get; set; }
    public int Finanzas { get; set; }
    public int Inventario { get; set; }
    public int Ventas { get; set; }
    public int Remuneraciones { get; set; }
    public int Produccion { get; set; }
}
