/*
 * Reads client data from a cleaned token: ObusTokenV2Converter extracts the payload, which is then
 * deserialized from JSON.
 */
using Newtonsoft.Json;
using Peldarex.ObusTokenV2.Utils;
using System;

namespace Peldarex.ObusTokenV2.Client {
    public static class ObusTokenV2ClientDataProvider {
        public static ObusTokenV2ClientData Get(string cleanToken) {
            ObusTokenV2ClientData result = null;
            try {
                if (!ObusTokenV2Converter.TryExtractPayload(cleanToken, out var payload))
                    throw new Exception("No se pudo extraer payload.");

                result = JsonConvert.DeserializeObject<ObusTokenV2ClientData>(payload);

            } catch (Exception ex) {
                Console.WriteLine(ex);
            }
            // Callers never get null: a failed extraction, a parse error or a JSON literal null
            // all yield a default instance.
            return result ?? new ObusTokenV2ClientData();
        }
    }
}
