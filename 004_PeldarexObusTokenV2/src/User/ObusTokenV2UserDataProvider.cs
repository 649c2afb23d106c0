/*
 * Deserializes a cleaned token's JSON payload as a Usuario and wraps it in a fresh
 * ObusTokenV2UserData.
 */
using Newtonsoft.Json;
using Peldarex.ObusTokenV2.User.Entities;
using Peldarex.ObusTokenV2.Utils;
using System;

namespace Peldarex.ObusTokenV2.User {
    public static class ObusTokenV2UserDataProvider {
        public static ObusTokenV2UserData Get(string cleanToken) {
            var payload = new ObusTokenV2UserData();
            try {
                if (!ObusTokenV2Converter.TryExtractPayload(cleanToken, out var json))
                    throw new Exception("No se pudo extraer payload.");

                var result = JsonConvert.DeserializeObject<Usuario>(json);
                // A null result or any caught error leaves the wrapper's default Usuario in place,
                // and errors are only written to the console.
                if (result != null)
                    payload.Usuario = result;
            } catch (Exception ex) {
                Console.WriteLine(ex);
            }
            return payload;
        }
    }
}
