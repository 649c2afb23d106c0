/*
 * Fetches company lists from the remote API by blocking on GET requests that carry a bearer token.
 * Listar looks companies up by user id, and Listar2 by company id on the v2 route. Both share one
 * flow: the URL comes from Settings1.Default.BaseUrlApi1, each call gets a new HttpClient over
 * LoggingHandler, JSON is deserialized into EmpresaEntidad on status 200, and every failure is
 * turned into a message in errorMsj. An empty errorMsj is the only success signal, because
 * failures also return an empty list.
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
    public class PeldarexEmpresas
    {
        public static List<EmpresaEntidad> Listar(string token, out string errorMsj, int idUsuario)
        {
            var urlRequest = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/empresa/leer/{idUsuario}";
            var respuesta = new List<EmpresaEntidad>();
            errorMsj = "";

            try
            {
                // Each call builds and disposes its own client, and LoggingHandler prints every
                // request and response to the console.
                using (var httpClient = new HttpClient(new LoggingHandler(new WebRequestHandler())))
                {
                    httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    var response = httpClient.GetAsync(urlRequest).GetAwaiter().GetResult();

                    if (response == null)
                        throw new Exception("Error. No se pudo conectar con el servidor.");

                    // Status 401 and every status other than 200 become exceptions with fixed
                    // messages, which the catch below turns into errorMsj.
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        var data = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                        // A JSON null body yields an empty list rather than null.
                        respuesta = JsonConvert.DeserializeObject<List<EmpresaEntidad>>(data) ?? new List<EmpresaEntidad>();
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
                // A malformed body throws inside DeserializeObject before respuesta is assigned,
                // so the empty list comes back with the parser's message.
                errorMsj = ex.InnerException?.Message ?? ex.Message;
            }

            return respuesta;
        }

        public static List<EmpresaEntidad> Listar2(string token, out string errorMsj, int idEmpresa)
        {
            // Same flow as Listar; only the route and the meaning of the id in the path differ.
            var urlRequest = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/empresa/leer/v2/{idEmpresa}";
            var respuesta = new List<EmpresaEntidad>();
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
                        respuesta = JsonConvert.DeserializeObject<List<EmpresaEntidad>>(data) ?? new List<EmpresaEntidad>();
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
