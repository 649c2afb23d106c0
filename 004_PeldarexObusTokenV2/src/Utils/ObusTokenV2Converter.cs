using Newtonsoft.Json.Linq;
using System;
using System.Text;

namespace Peldarex.ObusTokenV2.Utils {
    /// <summary>
    /// Conversión del token OBUS v2: del cuerpo que entrega el servicio de autenticación al token limpio (JWT),
    /// y del token limpio a su payload JSON.
    /// </summary>
    public static class ObusTokenV2Converter {
        /// <summary>
        /// Convierte la respuesta del servicio de autenticación en el token limpio. Acepta el JWT solo, entre
        /// comillas, con prefijo "Bearer ", o un objeto JSON con "access_token" o "token".
        /// </summary>
        public static bool TryFormatRawTokenV2(string raw, out string formatted) {
            formatted = "";
            try {
                var texto = (raw ?? "").Trim();
                if (texto.StartsWith("{")) {
                    var obj = JObject.Parse(texto);
                    texto = (string)(obj["access_token"] ?? obj["token"]) ?? "";
                } else if (texto.StartsWith("\"")) {
                    texto = JToken.Parse(texto).ToString();
                }
                texto = texto.Trim();
                if (texto.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase))
                    texto = texto.Substring(7).Trim();
                if (!TryExtractPayload(texto, out _))
                    return false;
                formatted = texto;
                return true;
            } catch {
                return false;
            }
        }

        /// <summary>
        /// Extrae el payload (parte 2 del JWT, base64url) como texto JSON. False si el token no tiene formato válido.
        /// </summary>
        public static bool TryExtractPayload(string token, out string json) {
            json = null;
            try {
                var partes = (token ?? "").Split('.');
                if (partes.Length != 3) return false;
                var b64 = partes[1].Replace('-', '+').Replace('_', '/');
                switch (b64.Length % 4) {
                    case 2: b64 += "=="; break;
                    case 3: b64 += "="; break;
                }
                json = Encoding.UTF8.GetString(Convert.FromBase64String(b64));
                return true;
            } catch {
                json = null;
                return false;
            }
        }
    }
}
