// Parte del stand-in WebApis: tokens JWT (HS256) que emite el ingreso OBUS y que exigen las rutas Api1.
using System.Security.Cryptography;
using System.Text;
using System.Text.Json;

namespace WebApis;

/// <summary>
/// Datos del token válido que trae una petición.
/// </summary>
public sealed record Sesion(int IdUsuario, string Tipo, string Id);

public sealed class Tokens
{
    public static readonly TimeSpan Duracion = TimeSpan.FromHours(8);

    // La clave vive solo en este proceso: un token de otra ejecución no vale.
    private readonly byte[] _clave = RandomNumberGenerator.GetBytes(32);
    private readonly HashSet<string> _revocados = new();

    public string Emitir(Dictionary<string, object> payload)
    {
        var ahora = DateTimeOffset.UtcNow;
        payload["jti"] = Guid.NewGuid().ToString("N");
        payload["iat"] = ahora.ToUnixTimeSeconds();
        payload["exp"] = ahora.Add(Duracion).ToUnixTimeSeconds();
        var cabecera = B64(JsonSerializer.SerializeToUtf8Bytes(new { alg = "HS256", typ = "JWT" }));
        var cuerpo = B64(JsonSerializer.SerializeToUtf8Bytes(payload));
        return cabecera + "." + cuerpo + "." + Firmar(cabecera + "." + cuerpo);
    }

    /// <summary>
    /// Acepta "Bearer xxx" (sin distinguir mayúsculas) o el token solo. Null si la firma no calza, venció o fue revocado.
    /// </summary>
    public Sesion Validar(string autorizacion)
    {
        try
        {
            var token = (autorizacion ?? "").Trim();
            if (token.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase)) token = token.Substring(7).Trim();
            var partes = token.Split('.');
            if (partes.Length != 3) return null;
            if (!CryptographicOperations.FixedTimeEquals(Encoding.ASCII.GetBytes(Firmar(partes[0] + "." + partes[1])), Encoding.ASCII.GetBytes(partes[2])))
                return null;
            using var doc = JsonDocument.Parse(DeB64(partes[1]));
            var p = doc.RootElement;
            if (p.GetProperty("exp").GetInt64() < DateTimeOffset.UtcNow.ToUnixTimeSeconds()) return null;
            var id = p.GetProperty("jti").GetString();
            lock (_revocados)
                if (_revocados.Contains(id)) return null;
            return new Sesion(p.GetProperty("idusr").GetInt32(), p.GetProperty("tusr").GetString(), id);
        }
        catch
        {
            return null;
        }
    }

    public bool Revocar(string autorizacion)
    {
        var sesion = Validar(autorizacion);
        if (sesion == null) return false;
        lock (_revocados) _revocados.Add(sesion.Id);
        return true;
    }

    private string Firmar(string texto) => B64(HMACSHA256.HashData(_clave, Encoding.ASCII.GetBytes(texto)));

    private static string B64(byte[] bytes) => Convert.ToBase64String(bytes).TrimEnd('=').Replace('+', '-').Replace('/', '_');

    private static byte[] DeB64(string texto)
    {
        var b64 = texto.Replace('-', '+').Replace('_', '/');
        switch (b64.Length % 4)
        {
            case 2: b64 += "=="; break;
            case 3: b64 += "="; break;
        }
        return Convert.FromBase64String(b64);
    }
}
