/*
 * Supplies a compile-time default base URL under Settings1.Default.
 */
namespace Peldarex.Api1;

internal static class Settings1
{
    public static class Default
    {
        /// <summary>
        /// Const values are copied into callers, so changes need recompiling them.
        /// </summary>
        public const string BaseUrlApi1 = "https://api1.erp.example";
    }
}
