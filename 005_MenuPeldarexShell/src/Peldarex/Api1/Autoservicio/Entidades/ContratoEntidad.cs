/*
 * Plain data holder for one contract row, filled by name through the Newtonsoft deserializer in
 * PeldarexContratos. Nullable properties stay null when the JSON omits them or sends null.
 * IdContrato, ActivoContrato, IdUsuario and IdRol fall back to 0 or false when absent.
 */
using System;
using System.Text.Json;
using System.Text.Json.Serialization;

namespace Peldarex.Api1.Autoservicio.Entidades
{
    public sealed class ContratoEntidad
    {
        public int IdContrato { get; set; }
        public long? RutCliente { get; set; }
        public string? DescripcionContrato { get; set; }
        public DateTime? FechaInicioContrato { get; set; }
        public DateTime? FechaFinContrato { get; set; }
        public bool ActivoContrato { get; set; }
        public DateTime? FechaPagoContrato { get; set; }

        public string? ContactoContrato { get; set; }
        public string? FonoContrato { get; set; }
        public string? EmailContrato { get; set; }
        public DateTime? FechaIngresoContrato { get; set; }
        public string? Servidor {  get; set; }
        public string? PathOneDrive {  get; set; }
        public int IdUsuario { get; set; }
        public int IdRol { get; set; }

        public ContratoEntidad()
        {
        }



    }
}
