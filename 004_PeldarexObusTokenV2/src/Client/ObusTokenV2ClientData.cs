namespace Peldarex.ObusTokenV2.Client {
    /// <summary>
    /// Datos del cliente autenticado, leídos del payload del token.
    /// </summary>
    public class ObusTokenV2ClientData {
        /// <summary>Identificador de la aplicación cliente (claim "client_id").</summary>
        public string client_id { get; set; } = "";

        public void ClearAll() {
            client_id = "";
        }
    }
}
