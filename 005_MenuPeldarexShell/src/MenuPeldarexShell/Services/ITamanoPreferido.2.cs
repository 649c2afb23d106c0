namespace MenuPeldarexShell.Services
{
    public interface ITamanoPreferido
    {
        /// <summary>
        /// Values are WPF device-independent units.
        /// </summary>
        double AnchoPreferido { get; }

        double AltoPreferido { get; }
    }
}
