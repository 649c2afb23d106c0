/*
 * Fetches contract lists from the remote API with blocking GET calls authenticated by a bearer
 * token. Both methods share one path. The URL is built from Settings1.Default.BaseUrlApi1, the
 * request goes through a fresh HttpClient wrapped in LoggingHandler, and a 200 body is
 * deserialized into ContratoEntidad items. Any other outcome becomes an exception that is caught
 * and reported through errorMsj. An empty errorMsj is the only sign of success, since the returned
 * list is empty both for an empty result and after an error.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using Newtonsoft.Json;
using Peldarex.Api1.Autoservicio.Entidades;

namespace Peldarex.Api1.Autoservicio
{
    public class PeldarexContratos
    {
        public static List<ContratoEntidad> Listar(string token, out string errorMsj, int idUsuario)
        {
            var urlRequest = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/contrato/leer/{idUsuario}";
            var respuesta = new List<ContratoEntidad>();
            errorMsj = "";

            try
            {
                // Disposing the client also disposes the LoggingHandler and WebRequestHandler
                // chain, so nothing is reused between calls.
                using (var httpClient = new HttpClient(new LoggingHandler(new WebRequestHandler())))
                {
                    httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    var response = httpClient.GetAsync(urlRequest).GetAwaiter().GetResult();

                    if (response == null)
                        throw new Exception("Error. No se pudo conectar con el servidor.");

                    // Only 200 counts as success. Any other status, including other 2xx codes such
                    // as 204, falls through to the generic server error message.
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        var data = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                        // A JSON null body deserializes to null and is replaced with an empty
                        // list.
                        respuesta = JsonConvert.DeserializeObject<List<ContratoEntidad>>(data) ?? new List<ContratoEntidad>();
                    }
                    else if (response.StatusCode == HttpStatusCode.Unauthorized)
                    {
                        throw new Exception("No autorizado.");
                    }
                    else
                        throw new Exception("Error interno del servidor");
                }
            }
            catch (Exception ex)
            {
                // The inner exception's message is preferred when there is one. respuesta is never
                // reassigned on failure, so the method returns the empty list created above.
                errorMsj = ex.InnerException?.Message ?? ex.Message;
            }

            return respuesta;
        }

        public static List<ContratoEntidad> Listar2(string token, out string errorMsj, int idContrato)
        {
            // This uses the v2 route keyed by contract id rather than user id, and otherwise
            // follows the same flow as Listar.
            var urlRequest = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/contrato/leer/v2/{idContrato}";
            var respuesta = new List<ContratoEntidad>();
            errorMsj = "";

            try
            {
                using (var httpClient = new HttpClient(new LoggingHandler(new WebRequestHandler())))
                {
                    httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    var response = httpClient.GetAsync(urlRequest).GetAwaiter().GetResult();

                    if (response == null)
                        throw new Exception("Error. No se pudo conectar con el servidor.");

                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        var data = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                        respuesta = JsonConvert.DeserializeObject<List<ContratoEntidad>>(data) ?? new List<ContratoEntidad>();
                    }
                    else if (response.StatusCode == HttpStatusCode.Unauthorized)
                    {
                        throw new Exception("No autorizado.");
                    }
                    else
                        throw new Exception("Error interno del servidor");
                }
            }
            catch (Exception ex)
            {
                errorMsj = ex.InnerException?.Message ?? ex.Message;
            }

            return respuesta;
        }
    }
}
