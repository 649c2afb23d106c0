/*
 * Reads companies for a user, or a single company by id at the v2 route. Both public methods only
 * build the URL and delegate to Get. Get performs a blocking GET with a bearer token and an
 * eight-second timeout. A 200 reply is deserialized through EmpresaEntidad's JsonProperty names,
 * and a 204 reply yields an empty list. Other statuses and errors are caught, and their message
 * returns through errorMsj. Both routes update the shared UltimoJson preview.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using Peldarex.Api1.Autoservicio.Entidades;

namespace Peldarex.Api1.Autoservicio;

public static class PeldarexEmpresas
{
    public static List<EmpresaEntidad> Listar(string token, out string errorMsj, int idUsuario)
    {
        var paht = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/empresa/leer/{idUsuario}";
        return Get(paht, token, out errorMsj);
    }

    public static List<EmpresaEntidad> Listar2(string token, out string errorMsj, int idEmpresa)
    {
        var paht = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/empresa/leer/v2/{idEmpresa}";
        return Get(paht, token, out errorMsj);
    }

    /// <summary>
    /// A 401 reply or any other non-OK, non-204 reply throws inside the try. The catch turns it
    /// into errorMsj, and the result stays empty.
    /// </summary>
    private static List<EmpresaEntidad> Get(string requestUri, string token, out string errorMsj)
    {
        var lista = new List<EmpresaEntidad>();
        errorMsj = "";

        try
        {
            using (var cliente = new HttpClient())
            {
                cliente.Timeout = TimeSpan.FromSeconds(8);
                cliente.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                var response = cliente.GetAsync(requestUri).GetAwaiter().GetResult();

                if (response.StatusCode == HttpStatusCode.OK)
                {
                    string respuestaStr = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                    // Keeps at most 500 characters plus "...", so a 900-character reply is stored
                    // as 503 characters.
                    UltimoJson = respuestaStr.Length > 500 ? respuestaStr.Substring(0, 500) + "..." : respuestaStr;

                    // A reply of JSON null yields an empty list rather than null. A single object
                    // instead of an array throws and is reported through errorMsj.
                    lista = JsonConvert.DeserializeObject<List<EmpresaEntidad>>(respuestaStr)
                            ?? new List<EmpresaEntidad>();
                }
                else if (response.StatusCode == HttpStatusCode.NoContent)
                {
                    // Sin registros.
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
            // The inner message is used when present, so wrapped errors report their underlying
            // cause.
            errorMsj = ex.InnerException?.Message ?? ex.Message;
        }

        return lista;
    }

    // ReSharper disable once InconsistentNaming
    public static string UltimoJson { get; private set; } = "";
}
