/*
 * Reads the connection instance for a contract and turns it into InstanciaEntidad objects. Listar
 * differs from the contract and company readers in two ways. It treats 204 as an error, and it
 * accepts a single JSON object as well as an array. ObtenerInstancia calls Listar and returns the
 * first entry. On failure or an empty list it returns a fresh empty object with an explanatory
 * errorMsj, rather than null. Callers should check errorMsj or DatosOk before using the connection
 * parts.
 */
using Newtonsoft.Json;
using Peldarex.Api1.Autoservicio.Entidades;
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;

namespace Peldarex.Api1.Autoservicio
{
    public static class PeldarexInstancias
    {
        public static List<InstanciaEntidad> Listar(string token, out string errorMsj, int idContrato)
        {
            var paht = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/instancia/list1/{idContrato}";

            var lista = new List<InstanciaEntidad>();
            errorMsj = "";

            try
            {
                using (var cliente = new HttpClient())
                {
                    cliente.Timeout = TimeSpan.FromSeconds(8);
                    cliente.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    var response = cliente.GetAsync(paht).GetAwaiter().GetResult();

                    if (response == null)
                        throw new ObusServerException("Error. No se pudo conectar con el servidor.", 0);

                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        string respuestaStr = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                        // The preview is taken before any bracket wrapping, so it shows the reply
                        // as received.
                        UltimoJson = respuestaStr.Length > 500 ? respuestaStr.Substring(0, 500) + "..." : respuestaStr;

                        // A reply such as {"Contrato":"7",...} becomes [{"Contrato":"7",...}], so
                        // it deserializes as a one-item list instead of throwing.
                        if (respuestaStr.TrimStart().StartsWith("{"))
                            respuestaStr = "[" + respuestaStr + "]";
                        
                        // Each Instancia value passes through the entity's setter, which splits it
                        // into the four connection parts.
                        lista = JsonConvert.DeserializeObject<List<InstanciaEntidad>>(respuestaStr)
                                ?? new List<InstanciaEntidad>();
                    }
                    else if (response.StatusCode == HttpStatusCode.Unauthorized)
                    {
                        throw new ObusUnauthorizedException();
                    }
                    else if (response.StatusCode == HttpStatusCode.NoContent)
                    {
                        // Thrown so that an empty reply reaches the caller as an errorMsj message,
                        // not as a silent empty list.
                        throw new ObusServerException("Instancia no encontrada o vacía.", (int)response.StatusCode);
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

        public static InstanciaEntidad? ObtenerInstancia(string token, out string errorMsj, int idContrato)
        {
            errorMsj = "";
            var listaDb = PeldarexInstancias.Listar(token, out errorMsj, idContrato);

            // A Listar failure keeps its own message. A successful but empty reply such as "[]"
            // gets the registration message.
            if (!string.IsNullOrEmpty(errorMsj) || listaDb.Count < 1)
            {
                if (string.IsNullOrEmpty(errorMsj))
                    errorMsj = "Estimado usuario, la instancia " +
                               "de su empresa no se encuentra registrada en API1.";

                // The new object has null Contrato and Descripcion, so its DatosOk() returns
                // false.
                return new InstanciaEntidad();
            }

            // Additional entries in the reply are ignored.
            return listaDb[0];
        }

        public static string UltimoJson { get; private set; } = "";
    }
}
