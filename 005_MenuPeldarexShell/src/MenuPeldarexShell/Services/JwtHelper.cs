using System.Text.Json;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Helper para decodificar JWT sin verificar firma — lado cliente solo.
/// Aquí solo leemos el payload para sacar el idusr y el tipo de usuario.
///
/// IMPORTANTE: NO usar este helper para autorización del lado server.
/// Es solo para flujos del shell (decidir qué UI mostrar).
/// </summary>
public static class JwtHelper
{
    /// <summary>
    /// Decodifica el payload del JWT (base64url, parte 2 del token).
    /// Devuelve null si el formato no es válido.
    /// </summary>
    public static Dictionary<string, object?>? DecodificarPayload(string token)
    {
        try
        {
            var partes = token.Split('.');
            // A token without exactly three dot-separated parts gives null before any decoding.
            if (partes.Length != 3) return null;
            var b64 = partes[1];
            // base64url → base64 estándar
            b64 = b64.Replace('-', '+').Replace('_', '/');
            // Base64url drops padding; a length of 22 gets "==" to reach 24. A remainder of 1 is
            // never valid, so FromBase64String throws and null is returned.
            switch (b64.Length % 4)
            {
                case 2: b64 += "=="; break;
                case 3: b64 += "="; break;
            }
            var bytes = Convert.FromBase64String(b64);
            var json = System.Text.Encoding.UTF8.GetString(bytes);
            // Because values are typed as object, each claim arrives as a JsonElement.
            return JsonSerializer.Deserialize<Dictionary<string, object?>>(json);
        }
        catch
        {
            return null;
        }
    }

    /// <summary>
    /// Extrae el idusr del payload. Devuelve null si no se encuentra.
    /// </summary>
    public static int? ObtenerIdUsuario(string token)
    {
        var payload = DecodificarPayload(token);
        if (payload is null) return null;
        if (!payload.TryGetValue("idusr", out var v)) return null;
        // GetInt32 needs a number that fits in an int.
        if (v is JsonElement el && el.ValueKind == JsonValueKind.Number)
            return el.GetInt32();
        // A string claim such as "42" is parsed here; anything else gives null.
        if (int.TryParse(v?.ToString(), out var i)) return i;
        return null;
    }

    /// <summary>
    /// Extrae el tipo de usuario del payload (claim "tusr").
    /// </summary>
    public static string? ObtenerTipoUsuario(string token)
    {
        var payload = DecodificarPayload(token);
        if (payload is null) return null;
        return payload.TryGetValue("tusr", out var v) ? v?.ToString() : null;
    }

    /// <summary>
    /// True si el token corresponde a un usuario SUPER.
    /// </summary>
    public static bool EsSuperUsuario(string token)
    {
        var t = ObtenerTipoUsuario(token);
        // Matching ignores case, so "super" also counts; a missing claim gives false.
        return string.Equals(t, "SUPER", StringComparison.OrdinalIgnoreCase);
    }
}
