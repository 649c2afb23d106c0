namespace MenuPeldarexShell.Services;

/// <summary>
/// Item del catálogo de ubicación: Región, Provincia o Ciudad.
/// </summary>
public sealed class UbicacionItem
{
    public int Id { get; set; }
    public string Descripcion { get; set; } = "";
    /// <summary>
    /// One type serves region, province and city lists; combos display Descripcion.
    /// </summary>
    public override string ToString() => Descripcion;
}
