namespace MenuPeldarexShell.Services;

/// <summary>
/// Perfil de menú para el combo "Perfiles".
/// </summary>
public sealed class PerfilItem
{
    public int Codigo { get; set; }
    public string Nombre { get; set; } = "";
    /// <summary>
    /// Combos without a display member show Nombre through this override.
    /// </summary>
    public override string ToString() => Nombre;
}
