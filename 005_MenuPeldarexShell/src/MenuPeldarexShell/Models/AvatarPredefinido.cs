namespace MenuPeldarexShell.Models;

// Un entry del catálogo de avatares predefinidos del Menú Peldarex.
public sealed class AvatarPredefinido
{
    public int Indice { get; init; }
    public string ImagenPath { get; init; } = "";
    public string Nombre { get; init; } = "";
    public string Color { get; init; } = "#CCCCCC";
    public string Inicial { get; init; } = "";
}
