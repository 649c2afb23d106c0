/*
 * Holds one contract as it travels in JSON to and from the remote service. Each property maps to
 * its JSON key through JsonProperty, and NombreDescriptivo builds a display label from Id and
 * Descripcion without being serialized.
 */
using System;
using Newtonsoft.Json;

namespace Peldarex.Api1.Autoservicio.Entidades
{
    public class ContratoEntidad
    {
        [JsonProperty("idContrato")]
        public int Id { get; set; }

        [JsonProperty("descripcionContrato")]
        public string Descripcion { get; set; }

        /// <summary>
        /// Fecha de apertura de contrato
        /// </summary>
        [JsonProperty("fechaInicioContrato")]
        public DateTime? FechaInicio { get; set; }

        [JsonProperty("fechaFinContrato")]
        public DateTime? FechaFin { get; set; }

        [JsonProperty("activoContrato")]
        public bool Activo { get; set; }

        [JsonProperty("fechaPagoContrato")]
        public DateTime? FechaPago { get; set; }

        [JsonProperty("contactoContrato")]
        public string Contacto { get; set; }

        [JsonProperty("fonoContactoContrato")]
        public string FonoContacto { get; set; }

        [JsonProperty("emailContra")]
        public string Email { get; set; }

        /// <summary>
        /// This is computed only, and JsonIgnore keeps it out of JSON in both directions. For
        /// example, Id 12 with Descripcion "Anual" gives "12 - Anual", and an empty or null
        /// Descripcion gives just "12".
        /// </summary>
        [JsonIgnore]
        public string NombreDescriptivo
        {
            get
            {
                string retorno = Id.ToString();

                if (!string.IsNullOrEmpty(Descripcion))
                    retorno += " - " + Descripcion;

                return retorno;
            }
        }
    }
}
