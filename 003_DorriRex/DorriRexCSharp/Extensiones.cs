namespace DorriRexCSharp
{
    /// <summary>
    /// Extensiones de cadena usadas por los paquetes de actualización.
    /// </summary>
    public static class Extensiones
    {
        /// <summary>
        /// Corta la cadena a <paramref name="max"/> caracteres. Una cadena nula devuelve nula, por eso
        /// los llamadores encadenan <c>?.Replace</c>.
        /// </summary>
        public static string Truncate(this string s, int max)
        {
            if (s == null || s.Length <= max) return s;
            return s.Substring(0, max);
        }
    }
}
