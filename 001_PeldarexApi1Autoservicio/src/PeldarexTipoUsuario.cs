/*
 * Fetches the list of user types from the remote API with a blocking, bearer-authenticated GET. It
 * returns the deserialized list and reports failures through errorMsj.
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
    public class PeldarexTipoUsuario
    {
        public static List<TipoUsuarioEntidad> Listar(string token, out string errorMsj)
        {
            var urlRequest = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/sistema/listar_usuario_tipo";
            var respuesta = new List<TipoUsuarioEntidad>();
            errorMsj = "";

            try
            {
                // HttpClientHandler is the inner handler under LoggingHandler here, and the route
                // takes no id.
                using (var httpClient = new HttpClient(new LoggingHandler(new HttpClientHandler())))
                {
                    httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    var response = httpClient.GetAsync(urlRequest).GetAwaiter().GetResult();

                    if (response == null)
                        throw new Exception("Error. No se pudo conectar con el servidor.");

                    // Only 200 is success. 401 and every other status are thrown as exceptions
                    // with fixed messages and reported through errorMsj.
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        var data = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                        respuesta = JsonConvert.DeserializeObject<List<TipoUsuarioEntidad>>(data) ?? new List<TipoUsuarioEntidad>();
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
                // An empty errorMsj signals success. On failure the empty list created above is
                // returned.
                errorMsj = ex.InnerException?.Message ?? ex.Message;
            }

            return respuesta;
        }
    }
}
