using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text.Json;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Ingreso y cierre de sesión contra el gateway OBUS (rutas en <see cref="ApiEndpoints"/>).
/// El cuerpo del ingreso es el mismo que arma el menú VB (ClsObusAuthentication.ObtenerTokenAsync):
/// clientId, clientSecret, userId y userPassword en JSON. La respuesta puede traer el JWT solo,
/// entre comillas, con prefijo "Bearer " o dentro de un objeto con "access_token" / "token".
/// </summary>
public sealed class ObusAuthService : IAuthService
{
    // Credenciales del cliente OBUS: las mismas que usa el menú VB (valores del dueño).
    private const string ClientId = "YOUR_CLIENT_ID";
    private const string ClientSecret = "YOUR_CLIENT_SECRET";

    private static readonly HttpClient _http = new HttpClient
    {
        Timeout = TimeSpan.FromSeconds(15),
        DefaultRequestHeaders = { ConnectionClose = false }
    };

    private readonly ILoggerService _log;

    public ObusAuthService(ILoggerService log)
    {
        _log = log;
    }

    public async Task<LoginResultado> IngresarAsync(string usuario, string clave)
    {
        if (string.IsNullOrWhiteSpace(usuario) || string.IsNullOrEmpty(clave))
            return new LoginResultado(false, "", "Ingresa usuario y contraseña.");
        try
        {
            var payload = JsonSerializer.Serialize(new
            {
                clientId = ClientId,
                clientSecret = ClientSecret,
                userId = usuario.Trim(),
                userPassword = clave
            });
            using var req = new HttpRequestMessage(HttpMethod.Post, ApiEndpoints.ObusTokenLogin)
            {
                Content = new StringContent(payload, System.Text.Encoding.UTF8, "application/json")
            };
            using var resp = await _http.SendAsync(req);
            var body = await resp.Content.ReadAsStringAsync();

            if (resp.StatusCode == HttpStatusCode.Unauthorized || resp.StatusCode == HttpStatusCode.Forbidden)
                return new LoginResultado(false, "", "Usuario o contraseña incorrectos.");
            if (!resp.IsSuccessStatusCode)
            {
                _log.Warn("ObusAuth", $"Ingreso rechazado por OBUS ({(int)resp.StatusCode}).");
                return new LoginResultado(false, "", $"No fue posible iniciar sesión. ({(int)resp.StatusCode})");
            }

            var token = ExtraerToken(body);
            if (string.IsNullOrEmpty(token))
            {
                _log.Warn("ObusAuth", "La respuesta de OBUS no trae un token válido.");
                return new LoginResultado(false, "", "Usuario o contraseña incorrectos.");
            }
            return new LoginResultado(true, token, "");
        }
        catch (Exception ex)
        {
            _log.Error("ObusAuth", "No se pudo contactar el servicio de autenticación.", ex);
            return new LoginResultado(false, "", "No fue posible contactar el servicio de autenticación. " + ex.Message);
        }
    }

    public async Task<bool> LogoutAsync(string token)
    {
        if (string.IsNullOrEmpty(token)) return false;
        try
        {
            using var req = new HttpRequestMessage(HttpMethod.Post, ApiEndpoints.ObusLogout);
            req.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);
            using var resp = await _http.SendAsync(req);
            if (!resp.IsSuccessStatusCode)
                _log.Warn("ObusAuth", $"Logout rechazado por OBUS ({(int)resp.StatusCode}).");
            return resp.IsSuccessStatusCode;
        }
        catch (Exception ex)
        {
            _log.Warn("ObusAuth", "Logout sin respuesta: " + ex.Message);
            return false;
        }
    }

    /// <summary>
    /// Token limpio desde el cuerpo de la respuesta; vacío si no es un JWT legible.
    /// </summary>
    internal static string ExtraerToken(string? body)
    {
        try
        {
            var texto = (body ?? "").Trim();
            if (texto.StartsWith('{'))
            {
                using var doc = JsonDocument.Parse(texto);
                texto = doc.RootElement.TryGetProperty("access_token", out var at) && at.ValueKind == JsonValueKind.String
                    ? at.GetString() ?? ""
                    : doc.RootElement.TryGetProperty("token", out var t) && t.ValueKind == JsonValueKind.String
                        ? t.GetString() ?? ""
                        : "";
            }
            else if (texto.StartsWith('"'))
            {
                texto = JsonSerializer.Deserialize<string>(texto) ?? "";
            }
            texto = texto.Trim();
            if (texto.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase))
                texto = texto[7..].Trim();
            return JwtHelper.DecodificarPayload(texto) is null ? "" : texto;
        }
        catch
        {
            return "";
        }
    }
}
