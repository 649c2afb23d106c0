/*
 * Reads contracts from the API through a blocking GET with a bearer token, either by user (Listar)
 * or by contract at the v2 route (Listar2). Inside the request, failures are caught, including the
 * Obus exceptions these methods throw themselves. Only their message reaches the caller through
 * errorMsj, and the list comes back empty. Callers must therefore check errorMsj to tell a failure
 * from a valid empty result. Listar also records a preview of the raw reply in the shared static
 * UltimoJson, which each successful call overwrites.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Peldarex.Api1.Autoservicio.Entidades;
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text.Json;
using System.Text.Json.Serialization;

namespace Peldarex.Api1.Autoservicio
{
    public static class PeldarexContratos
    {
        public static List<ContratoEntidad> Listar(string token,out string errorMsj,int idUsuario)
        {
            var paht = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/contrato/leer/{idUsuario}";

            var lista = new List<ContratoEntidad>();
            errorMsj = "";

            try
            {
                using (var cliente = new HttpClient())
                {
                    // If the eight-second limit expires, the call throws, and the catch below
                    // turns that into errorMsj.
                    cliente.Timeout = TimeSpan.FromSeconds(8);
                    cliente.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    // GetAwaiter().GetResult() blocks the calling thread and rethrows the original
                    // exception, not an AggregateException.
                    var response = cliente.GetAsync(paht).GetAwaiter().GetResult();

                    if (response == null)
                        throw new ObusServerException("Error. No se pudo conectar con el servidor.", 0);

                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        string respuestaStr = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                        // A 1200-character body is stored as its first 500 characters plus "...",
                        // 503 in all. A 300-character body is stored whole.
                        UltimoJson = respuestaStr.Length > 500 ? respuestaStr.Substring(0, 500) + "..." : respuestaStr;

                        // A body of JSON null becomes an empty list. A single object instead of an
                        // array makes Newtonsoft throw, and that ends up in errorMsj.
                        lista = JsonConvert.DeserializeObject<List<ContratoEntidad>>(respuestaStr)
                                ?? new List<ContratoEntidad>();
                    }
                    else if (response.StatusCode == HttpStatusCode.NoContent)
                    {
                        // correcto: sin registros
                    }
                    else if (response.StatusCode == HttpStatusCode.Unauthorized)
                    {
                        // Thrown only to be caught below, so the caller sees just the message "No
                        // autorizado." and not the exception type.
                        throw new ObusUnauthorizedException();
                    }
                    else
                    {
                        // The status code stored here is lost in the catch. Only the message text
                        // reaches errorMsj.
                        throw new ObusServerException("Error interno del servidor.", (int)response.StatusCode);
                    }
                }
            }
            catch (Exception ex)
            {
                // The inner exception's message is preferred when present. Any failure leaves
                // lista as the empty list created above.
                errorMsj = ex.InnerException?.Message ?? ex.Message;
            }

            return lista;
        }

        /// <summary>
        /// Same status handling as Listar, keyed by contract id at the v2 route, but it never
        /// updates UltimoJson.
        /// </summary>
        public static List<ContratoEntidad> Listar2(string token, out string errorMsj, int idContrato)
        {
            var paht = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/contrato/leer/v2/{idContrato}";

            var lista = new List<ContratoEntidad>();
            errorMsj = "";

            try
            {
                using (var cliente = new HttpClient())
                {
                    cliente.Timeout = TimeSpan.FromSeconds(8);
                    cliente.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    var response = cliente.GetAsync(paht).GetAwaiter().GetResult();

                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        string respuestaStr = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();

                        lista = JsonConvert.DeserializeObject<List<ContratoEntidad>>(respuestaStr)
                                ?? new List<ContratoEntidad>();
                    }
                    else if (response.StatusCode == HttpStatusCode.NoContent)
                    {
                    }
                    else if (response.StatusCode == HttpStatusCode.Unauthorized)
                    {
                        throw new ObusUnauthorizedException();
                    }
                    else
                    {
                        throw new ObusServerException("Error interno del servidor.", (int)response.StatusCode);
                    }
                }
            }
            catch (Exception ex)
            {
                errorMsj = ex.InnerException?.Message ?? ex.Message;
            }

            return lista;
        }

        // ReSharper disable once InconsistentNaming
        public static string UltimoJson { get; private set; } = "";
    }
}
