namespace Peldarex.Api1;

public static class Settings1
{
    public static class Default
    {
        /// <summary>
        /// The program sets it from its settings (config.ini) at start; the value below is the default.
        /// </summary>
        public static string BaseUrlApi1 { get; set; } = "https://api1.example";
    }
}
