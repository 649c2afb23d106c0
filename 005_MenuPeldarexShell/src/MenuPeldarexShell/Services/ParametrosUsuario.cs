namespace MenuPeldarexShell.Services;

/// <summary>
/// Parámetros de combo del usuario.
/// </summary>
public sealed class ParametrosUsuario
{
    /// <summary>
    /// Each value is a combo code; any value left unset stays at zero.
    /// </summary>
    public int Sucursal { get; set; }
    public int Vendedor { get; set; }
    public int Bodega { get; set; }
    public int AnalisisVenta { get; set; }
    public int UnidadNegocio { get; set; }
    public int Cobrador { get; set; }
}
