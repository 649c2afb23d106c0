using System.Text;

namespace DorriRexCSharp
{
    /// <summary>
    /// Cifrado simétrico por suma/resta módulo 256 con una clave compartida con el backend OBUS,
    /// usado para las contraseñas que viajan en el body de /usuario/crear y /usuario/editar.
    /// </summary>
    public static class CifraSol
    {
        private const string Pwd = "CLAVE_PLACEHOLDER"; // clave compartida con el backend
        private static readonly Encoding Cp1252 = Encoding.GetEncoding(1252);

        public static string EncryptText(string strText)
        {
            if (string.IsNullOrEmpty(strText)) return "";
            var sb = new StringBuilder(strText.Length);
            for (var i = 0; i < strText.Length; i++)
            {
                var ch1 = strText[i] & 0xFF;
                var pos = (i + 1) % Pwd.Length;
                var ch2 = Pwd[pos] & 0xFF;
                var r = (ch1 + ch2) & 0xFF;
                sb.Append(Cp1252.GetString(new[] { (byte)r }));
            }
            return sb.ToString();
        }

        public static string DecryptText(string strText)
        {
            if (string.IsNullOrEmpty(strText)) return "";
            var sb = new StringBuilder(strText.Length);
            var bytes = Cp1252.GetBytes(strText);
            for (var i = 0; i < bytes.Length; i++)
            {
                var ch1 = bytes[i] & 0xFF;
                var pos = (i + 1) % Pwd.Length;
                var ch2 = Pwd[pos] & 0xFF;
                var r = (ch1 - ch2) & 0xFF;
                sb.Append(Cp1252.GetString(new[] { (byte)r }));
            }
            return sb.ToString();
        }
    }
}
