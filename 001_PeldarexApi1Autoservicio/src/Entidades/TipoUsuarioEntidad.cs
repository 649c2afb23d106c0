/*
 * Holds one user type as returned by the remote service, with each property mapped to its JSON key
 * through JsonProperty and no logic of its own.
 */
using Newtonsoft.Json;

namespace Peldarex.Api1.Autoservicio.Entidades
{
    public class TipoUsuarioEntidad
    {
        [JsonProperty("idTipoUsuario")]
        public int Id { get; set; }

        [JsonProperty("nombreTipoUsuario")]
        public string Nombre { get; set; }

        [JsonProperty("contracturaTipoUsuario")]
        public string Contractura { get; set; }

        [JsonProperty("descripcionTipoUsuario")]
        public string Descripcion { get; set; }
    }
}
