/*
 * Fetches one user by id from the remote API. The reply is read as a list, only its first element
 * is returned, and failures are reported through errorMsj.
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
    public class PeldarexUsuario
    {
        public static UsuarioEntidad Listar(string token, out string errorMsj, int idUsuario)
        {
            var urlRequest = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/usuario/leer/{idUsuario}";
            var respuesta = new List<UsuarioEntidad>();
            // This default is returned when the call fails or the list comes back empty, so in
            // those cases callers get a new UsuarioEntidad instead of null.
            UsuarioEntidad retorno = new UsuarioEntidad();
            errorMsj = "";

            try
            {
                using (var httpClient = new HttpClient(new LoggingHandler(new HttpClientHandler())))
                {
                    httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    var response = httpClient.GetAsync(urlRequest).GetAwaiter().GetResult();

                    if (response == null)
                        throw new Exception("Error. No se pudo conectar con el servidor.");

                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        var data = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                        // The body has to be a JSON array even for a single user. A bare object
                        // makes DeserializeObject throw, and the failure is reported through
                        // errorMsj.
                        respuesta = JsonConvert.DeserializeObject<List<UsuarioEntidad>>(data) ?? new List<UsuarioEntidad>();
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

            // Elements beyond the first are ignored.
            if (respuesta.Count > 0)
                retorno = respuesta[0];

            return retorno;
        }
    }
}
