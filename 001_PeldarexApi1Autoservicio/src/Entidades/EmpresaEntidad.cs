/*
 * Holds one company record exchanged in JSON with the remote service. It is tied to a contract
 * through IdContrato, has nullable location ids, and adds a computed label, NombreDescriptivo,
 * that is left out of JSON.
 */
using Newtonsoft.Json;

namespace Peldarex.Api1.Autoservicio.Entidades
{
    public class EmpresaEntidad
    {
        [JsonProperty("idContrato")]
        public int IdContrato { get; set; }

        [JsonProperty("idEmpresa")]
        public int IdEmpresa { get; set; }

        [JsonProperty("numeroLegal")]
        public string NumeroLegal { get; set; }

        [JsonProperty("dv")]
        public string Dv { get; set; }

        [JsonProperty("razonSocial")]
        public string RazonSocial { get; set; }

        [JsonProperty("direccion")]
        public string Direccion { get; set; }

        [JsonProperty("idComuna")]
        public int? IdComuna { get; set; }

        [JsonProperty("idRegion")]
        public int? IdRegion { get; set; }

        [JsonProperty("idPais")]
        public int? IdPais { get; set; }

        [JsonProperty("nombreFantasiaEmpresa")]
        public string NombreFantasia { get; set; }

        [JsonProperty("giroEmpresa")]
        public string GiroEmpresa { get; set; }

        [JsonProperty("emailEmpresa")]
        public string EmailEmpresa { get; set; }

        [JsonProperty("fonoEmpresa")]
        public string FonoEmpresa { get; set; }

        [JsonIgnore]
        public string NombreDescriptivo
        {
            get
            {
                // ?? only replaces null, so a NumeroLegal of "" stays "" and the label then begins
                // with " - " when RazonSocial is set. For example, NumeroLegal "761" with
                // RazonSocial "ABC" gives "761 - ABC", and a null NumeroLegal with IdEmpresa 9
                // gives "9". Dv takes no part in the label.
                string retorno = NumeroLegal ?? IdEmpresa.ToString();

                if (!string.IsNullOrEmpty(RazonSocial))
                    retorno += " - " + RazonSocial;

                return retorno;
            }
        }
    }
}
