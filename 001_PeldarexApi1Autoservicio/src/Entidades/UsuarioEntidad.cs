/*
 * Holds a user record that Newtonsoft.Json reads from and writes to JSON, with each property bound
 * to an explicit JSON key rather than its C# name.
 */
using Newtonsoft.Json;

namespace Peldarex.Api1.Autoservicio.Entidades
{
    public class UsuarioEntidad
    {
        #region Propiedades

        /// <summary>
        /// Non-nullable, so JSON without idUsuario leaves this at 0.
        /// </summary>
        [JsonProperty("idUsuario")]
        public int Id { get; set; }

        [JsonProperty("nombreUsuario")]
        public string Nombre { get; set; }

        [JsonProperty("apellidoUsuario")]
        public string Apellido { get; set; }

        [JsonProperty("direccionUsuario")]
        public string Direccion { get; set; }

        /// <summary>
        /// Nullable ids like this one stay null when their key is absent, so callers can tell an
        /// unset value from 0.
        /// </summary>
        [JsonProperty("idPais")]
        public int? IdPais { get; set; }

        [JsonProperty("fonoUsuario")]
        public string Fono { get; set; }

        /// <summary>
        /// The JSON key is correoAlternativo, so renaming the property leaves the JSON unchanged,
        /// but changing this key changes it.
        /// </summary>
        [JsonProperty("correoAlternativo")]
        public string Correo { get; set; }

        [JsonProperty("grupoIndexador")]
        public int? GrupoIndexador { get; set; }

        [JsonProperty("idTipoUsuario")]
        public int? IdTipoUsuario { get; set; }

        [JsonProperty("nombreTipoUsuario")]
        public string NombreTipoUsuario { get; set; }

        [JsonProperty("loginUsuario")]
        public string LoginUsuario { get; set; }

        [JsonProperty("claveUsuario")]
        public string ClaveUsuario { get; set; }

        [JsonProperty("idComuna")]
        public int? IdComuna { get; set; }

        [JsonProperty("idRegion")]
        public int? IdRegion { get; set; }

        [JsonProperty("identificacionNacionalUsuario")]
        public string IdentificacionNacional { get; set; }

        [JsonProperty("tipoIdentificacionNacionalUsuario")]
        public int? TipoIdentificacionNacion { get; set; }

        #endregion
    }
}
