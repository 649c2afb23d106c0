namespace MenuPeldarexShell.Services;

/// <summary>
/// Item liviano para combos: código numérico + descripción humana.
/// </summary>
public sealed class CatalogoItem
{
    /// <summary>
    /// There is no ToString override, so a combo needs an explicit display member to show
    /// Descripcion.
    /// </summary>
    public int Codigo { get; set; }
    public string Descripcion { get; set; } = "";
}
