namespace MenuPeldarexShell.Services;

/// <summary>
/// Una BD de datos relevante para la selección.
/// </summary>
public sealed record BdOrigenItem(string Bd, string Etiqueta);
