namespace MenuPeldarexShell.Services;

/// <summary>
/// Tamaño ideal de una página de módulo dentro del shell.
/// </summary>
public interface ITamanoPreferido
{
    /// <summary>
    /// A module page implements this; the shell reads both values to size its area.
    /// Values are WPF device-independent units.
    /// </summary>
    double AnchoPreferido { get; }
    double AltoPreferido { get; }
}
