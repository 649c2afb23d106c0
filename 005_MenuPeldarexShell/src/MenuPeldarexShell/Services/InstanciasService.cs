/*
 * Wraps the admin instances REST endpoints for listing, creating, updating, deleting and checking
 * the connection, each sending the caller's token as a Bearer header over one shared HttpClient.
 * Every method catches exceptions and treats any non-success status as failure, so callers get
 * back only a bool or a list, never an error detail. Listing reads the JSON into a private DTO and
 * maps it to Instancia, filling missing values with defaults.
 */
using System.Net.Http;
using System.Net.Http.Json;
using System.Net.Http.Headers;
using System.Text.Json.Serialization;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

public sealed class InstanciasService : IInstanciasService
{
    const string BaseUrl = "https://erp-api.example";

    // HttpClient estático compartido
    static readonly HttpClient _http = CrearHttpClient();

    /// <summary>
    /// The twenty-second timeout applies to every call, and a timeout surfaces as an exception that
    /// each method's catch turns into false or an empty list. ConnectionClose = false asks the
    /// server to keep connections open for reuse.
    /// </summary>
    static HttpClient CrearHttpClient() =>
        new HttpClient
        {
            Timeout = TimeSpan.FromSeconds(20),
            DefaultRequestHeaders = { ConnectionClose = false }
        };

    public async Task<List<Instancia>> ListarAsync(string token)
    {
        try
        {
            using var req = new HttpRequestMessage(HttpMethod.Get, $"{BaseUrl}/app/admin/instancias");
            req.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);
            using var resp = await _http.SendAsync(req);
            // An empty list here stands both for no instances and for a rejected request, such as
            // an expired token.
            if (!resp.IsSuccessStatusCode) return new List<Instancia>();
            var data = await resp.Content.ReadFromJsonAsync<List<InstanciaDto>>();
            return MapToInstancias(data);
        }
        catch
        {
            return new List<Instancia>();
        }
    }

    public async Task<bool> CrearAsync(string token, Instancia instancia)
    {
        return await EnviarConCuerpo(token, HttpMethod.Post, $"{BaseUrl}/app/admin/instancias", instancia);
    }

    public async Task<bool> ActualizarAsync(string token, Instancia instancia)
    {
        // The contract id goes into both the URL and the serialized body, so it must be set before
        // this call.
        return await EnviarConCuerpo(token, HttpMethod.Put, $"{BaseUrl}/app/admin/instancias/{instancia.IdContrato}", instancia);
    }

    public async Task<bool> EliminarAsync(string token, int idContrato)
    {
        try
        {
            using var req = new HttpRequestMessage(HttpMethod.Delete, $"{BaseUrl}/app/admin/instancias/{idContrato}");
            req.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);
            using var resp = await _http.SendAsync(req);
            return resp.IsSuccessStatusCode;
        }
        catch { return false; }
    }

    public async Task<bool> ComprobarConexionAsync(string token, int idContrato)
    {
        try
        {
            using var req = new HttpRequestMessage(HttpMethod.Post, $"{BaseUrl}/app/admin/instancias/{idContrato}/comprobar");
            req.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);
            using var resp = await _http.SendAsync(req);
            return resp.IsSuccessStatusCode;
        }
        catch { return false; }
    }

    /// <summary>
    /// Shared by create and update. It serializes the whole Instancia as the JSON body, and any
    /// status outside 200–299 yields false.
    /// </summary>
    static async Task<bool> EnviarConCuerpo(string token, HttpMethod metodo, string url, Instancia inst)
    {
        try
        {
            using var req = new HttpRequestMessage(metodo, url)
            {
                Content = JsonContent.Create(inst)
            };
            req.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);
            using var resp = await _http.SendAsync(req);
            return resp.IsSuccessStatusCode;
        }
        catch { return false; }
    }

    /// <summary>
    /// A null payload, such as a response body holding the literal null, yields an empty list.
    /// Missing strings become "", and a missing estado becomes "OK".
    /// </summary>
    static List<Instancia> MapToInstancias(List<InstanciaDto>? data)
    {
        var lista = new List<Instancia>();
        if (data != null)
            foreach (var d in data)
                lista.Add(new Instancia
                {
                    IdContrato  = d.IdContrato,
                    RazonSocial = d.RazonSocial ?? "",
                    Servidor    = d.Servidor ?? "",
                    BaseDatos   = d.BaseDatos ?? "",
                    Usuario     = d.Usuario ?? "",
                    Activo      = d.Activo,
                    Estado      = d.Estado ?? "OK",
                });
        return lista;
    }

    sealed class InstanciaDto
    {
        [JsonPropertyName("idContrato")]
        public int IdContrato { get; set; }

        [JsonPropertyName("razonSocial")]
        public string? RazonSocial { get; set; }

        [JsonPropertyName("servidor")]
        public string? Servidor { get; set; }

        [JsonPropertyName("baseDatos")]
        public string? BaseDatos { get; set; }

        [JsonPropertyName("usuario")]
        public string? Usuario { get; set; }

        [JsonPropertyName("estado")]
        public string? Estado { get; set; }

        /// <summary>
        /// Defaults to true, so an item whose JSON lacks "activo" is listed as active.
        /// </summary>
        [JsonPropertyName("activo")]
        public bool Activo { get; set; } = true;
    }
}
