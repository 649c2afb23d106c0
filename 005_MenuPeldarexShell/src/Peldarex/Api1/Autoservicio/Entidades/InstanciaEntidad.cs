/*
 * Connection record for one contract's instance. Its four connection parts travel in JSON as a
 * single Instancia string joined with "&&&", and are exposed as DataSource, InitialCatalog, User
 * and Password.
 */
using Newtonsoft.Json;
using System;

namespace Peldarex.Api1.Autoservicio.Entidades
{
    public sealed class InstanciaEntidad
    {
        [JsonProperty("Contrato")]
        public string? Contrato { get; set; }

        [JsonProperty("Instancia")]
        public string Instancia
        {
            // Rebuilt on every read, so an object whose parts are all empty yields "&&&&&&&&&".
            get => $"{DataSource}&&&{InitialCatalog}&&&{User}&&&{Password}";
            set
            {
                string[] arreglo = (value ?? "").Split(new[] { "&&&" }, StringSplitOptions.None);
                // Any split other than exactly four parts clears all four, whether from null,
                // "a&&&b" or five parts. "srv&&&db&&&u&&&p" sets DataSource to "srv".
                if (arreglo.Length == 4)
                {
                    DataSource = arreglo[0];
                    InitialCatalog = arreglo[1];
                    User = arreglo[2];
                    Password = arreglo[3];
                }
                else
                {
                    DataSource = "";
                    InitialCatalog = "";
                    User = "";
                    Password = "";
                }

            }
        }

        [JsonProperty("Descripcion")]
        public string? Descripcion { get; set; }

        [JsonIgnore]
        public string DataSource { get; set; } = "";

        [JsonIgnore]
        public string InitialCatalog { get; set; } = "";

        [JsonIgnore]
        public string User { get; set; } = "";

        [JsonIgnore]
        public string Password { get; set; } = "";

        /// <summary>
        /// True only when Contrato and Descripcion are non-empty, DataSource has at least three
        /// characters and each other part at least one. It is false if a part itself contains
        /// "&amp;&amp;&amp;".
        /// </summary>
        public bool DatosOk()
        {
            if (string.IsNullOrEmpty(Contrato) || string.IsNullOrEmpty(Descripcion))
                return false;

            string[] iArreglo = Instancia.Split(new[] { "&&&" }, StringSplitOptions.None);
            if (iArreglo.Length != 4)
                return false;
            if (iArreglo[0].Length < 3 || iArreglo[1].Length < 1 || iArreglo[2].Length < 1 || iArreglo[3].Length < 1)
                return false;

            return true;
        }
    }
}
