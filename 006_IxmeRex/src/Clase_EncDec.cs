#pragma warning disable CS1591
using System.Text;

namespace EncDec
{
    /// <summary>
    /// Desencripta la clave que llega como argumento. Es el mismo cifrado que CifraSol
    /// (DorriRexCSharp), con el que el menu encripta la clave que envia a los modulos.
    /// </summary>
    public class Clase_EncDec
    {
        static Clase_EncDec()
        {
            // CifraSol usa la pagina de codigos 1252, que en .NET se registra aparte
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        }

        public string DecryptText(string texto)
        {
            return DorriRexCSharp.CifraSol.DecryptText(texto);
        }
    }
}
#pragma warning restore CS1591
