/*
 * Pairs a contract key with the four parts of a database connection and moves them between the
 * JSON "Valor" field and four separate properties. On the wire the parts travel as one string
 * joined by "&&&". In memory they live in DataSource, InitialCatalog, User and Password, which
 * JSON ignores. DatosOk validates the key, the description and the joined string, and
 * TryGetSqlConnectionString turns valid parts into a connection string. The extension methods
 * encrypt or decrypt the four parts in place through CifraSol, so connection strings must be built
 * only after decrypting.
 */
using Newtonsoft.Json;
using DorriRexCSharp;
using System;
using System.Collections.Generic;

namespace Peldarex.Api1.Autoservicio.Entidades
{
    public class InstanciaEntidad
    {
        /// <summary>
        /// Clave, es el Contrato
        /// </summary>
        [JsonProperty("Clave")]
        public string Contrato { get; set; }

        /// <summary>
        /// The getter joins the four fields with "&amp;&amp;&amp;", and a null field adds nothing,
        /// so the result always holds at least three separators. The setter splits on
        /// "&amp;&amp;&amp;" and fills the fields only when exactly four pieces come out. For
        /// example, "srv&amp;&amp;&amp;db&amp;&amp;&amp;usr&amp;&amp;&amp;pwd" sets "srv", "db",
        /// "usr" and "pwd". Three pieces, or a piece that itself contains "&amp;&amp;&amp;", clears
        /// all four fields to "". Deserializing "Valor" runs this setter.
        /// </summary>
        [JsonProperty("Valor")]
        public string Instancia
        {
            get
            {
                string retorno = DataSource + "&&&" + InitialCatalog + "&&&" + User + "&&&" + Password;
                return retorno;
            }
            set
            {
                string split = "&&&";

                if (value.Split(new[] { split }, StringSplitOptions.None).Length == 4)
                {                
                    DataSource = value.Split(new[] { split }, StringSplitOptions.None)[0];
                    InitialCatalog = value.Split(new[] { split }, StringSplitOptions.None)[1];
                    User = value.Split(new[] { split }, StringSplitOptions.None)[2];
                    Password = value.Split(new[] { split }, StringSplitOptions.None)[3];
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
        public string Descripcion { get; set; }

        [JsonIgnore]
        public string DataSource { get; set; }

        [JsonIgnore]
        public string InitialCatalog { get; set; }

        [JsonIgnore]
        public string User { get; set; }

        [JsonIgnore]
        public string Password { get; set; }
             

        public bool DatosOk()
        {
            // Every check must pass: Contrato and Descripcion are non-empty, the joined string
            // splits into exactly four pieces, DataSource has at least three characters and each
            // other part at least one. For example, DataSource "ab" fails. The lengths are
            // measured on whatever the fields hold, encrypted or plain.
            bool retorno = !string.IsNullOrEmpty(Contrato) && Contrato.Length >= 1
                           && !string.IsNullOrEmpty(Instancia) && Instancia.Length >= 1
                           && !string.IsNullOrEmpty(Descripcion) && Descripcion.Length >= 1
                           && Instancia.Split(new[] { "&&&" }, StringSplitOptions.None).Length == 4
                           && Instancia.Split(new[] { "&&&" }, StringSplitOptions.None)[0].Length >= 3 //min 3 letter direction
                           && Instancia.Split(new[] { "&&&" }, StringSplitOptions.None)[1].Length >= 1
                           && Instancia.Split(new[] { "&&&" }, StringSplitOptions.None)[2].Length >= 1
                           && Instancia.Split(new[] { "&&&" }, StringSplitOptions.None)[3].Length >= 1;

            return retorno;
        }

        public bool TryGetSqlConnectionString(out string sqlConnectionString)
        {
            bool ok_valores = DatosOk();

            // The out value is set to "" before validation, so a false return always comes with an
            // empty string.
            sqlConnectionString = "";

            if (ok_valores)
            {
                // The fields are used exactly as held, so calling this on an instance still
                // encrypted by Cifrar puts encrypted values into the string. Connect Timeout is in
                // seconds.
                sqlConnectionString = "Data Source= " + DataSource + ";Min Pool Size=0;Max Pool Size=10024;Pooling=true;"+
                                 "Initial Catalog=" + InitialCatalog + ";Persist Security Info=False;User ID=" + User + ";" +
                                 "Password=" + Password + ";Connect Timeout=40";
            }

            return ok_valores;
        }
    }

    public static class InstanciaEntidadExtensions
    {
        public static InstanciaEntidad Cifrar(this InstanciaEntidad instanciaEntidad)
        {
            // Encrypts the four parts on the same object and returns that object, so the caller's
            // instance is left encrypted. Invalid data throws instead of returning.
            if (instanciaEntidad.DatosOk())
            {
                instanciaEntidad.DataSource = CifraSol.EncryptText(instanciaEntidad.DataSource);
                instanciaEntidad.InitialCatalog = CifraSol.EncryptText(instanciaEntidad.InitialCatalog);
                instanciaEntidad.User = CifraSol.EncryptText(instanciaEntidad.User);
                instanciaEntidad.Password = CifraSol.EncryptText(instanciaEntidad.Password);
            }
            else
            {
                throw new Exception("No se pudo encriptar debido a datos inválidos.");
            }

            return instanciaEntidad;
        }

        public static InstanciaEntidad Descifrar(this InstanciaEntidad instanciaEntidad)
        {
            // This is the same in-place pattern as Cifrar, reversed. An instance that fails
            // DatosOk throws.
            if (instanciaEntidad.DatosOk())
            {
                instanciaEntidad.DataSource = CifraSol.DecryptText(instanciaEntidad.DataSource);
                instanciaEntidad.InitialCatalog = CifraSol.DecryptText(instanciaEntidad.InitialCatalog);
                instanciaEntidad.User = CifraSol.DecryptText(instanciaEntidad.User);
                instanciaEntidad.Password = CifraSol.DecryptText(instanciaEntidad.Password);
            }
            else
            {
                throw new Exception("No se pudo encriptar debido a datos inválidos.");
            }

            return instanciaEntidad;
        }

        public static List<InstanciaEntidad> Descifrar(this List<InstanciaEntidad> instanciaEntidades)
        {
            foreach(var instanciaEntidad in instanciaEntidades)
            {
                // Unlike the single-item Descifrar, null items and items that fail DatosOk are
                // skipped silently and left as they came. One bad entry therefore does not stop
                // the rest.
                if (instanciaEntidad != null && instanciaEntidad.DatosOk())
                {
                    instanciaEntidad.DataSource = CifraSol.DecryptText(instanciaEntidad.DataSource);
                    instanciaEntidad.InitialCatalog = CifraSol.DecryptText(instanciaEntidad.InitialCatalog);
                    instanciaEntidad.User = CifraSol.DecryptText(instanciaEntidad.User);
                    instanciaEntidad.Password = CifraSol.DecryptText(instanciaEntidad.Password);
                }
            }
            return instanciaEntidades;
        }
    }
}
