namespace Peldarex.Api1;

internal static class Settings1
{
    public static class Default
    {
        /// <summary>
        /// A const is fixed at compile time; changing the URL needs a rebuild.
        /// </summary>
        public const string BaseUrlApi1 = "https://api1.example";
    }
}
