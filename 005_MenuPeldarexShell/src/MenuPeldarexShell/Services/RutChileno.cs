namespace MenuPeldarexShell.Services;

/// <summary>
/// Validación y formateo del RUT chileno.
/// </summary>
public static class RutChileno
{
    /// <summary>Calcula el dígito verificador (módulo 11) para un RUT sin DV.</summary>
    public static string CalcularDv(long rutSinDv)
    {
        if (rutSinDv <= 0) return "";
        long rut = rutSinDv;
        int suma = 0, multiplicador = 2;
        while (rut > 0)
        {
            suma += (int)(rut % 10) * multiplicador;
            rut /= 10;
            multiplicador = multiplicador == 7 ? 2 : multiplicador + 1;
        }
        int resid = 11 - (suma % 11);
        return resid == 10 ? "K" : resid == 11 ? "0" : resid.ToString();
    }

    /// <summary>Valida un RUT con guion y DV, ej: "12345678-9", "9.999.999-9" o "12345678K".</summary>
    public static bool EsValido(string rutConDv)
    {
        if (string.IsNullOrWhiteSpace(rutConDv)) return false;
        string limpio = new(rutConDv.Where(c => char.IsLetterOrDigit(c)).ToArray());
        limpio = limpio.ToUpperInvariant();
        if (limpio.Length < 2) return false;
        string dv = limpio[^1..];
        if (!long.TryParse(limpio[..^1], out long rut)) return false;
        return CalcularDv(rut) == dv;
    }

    /// <summary>Formatea con puntos y guion: 11222333-4 → 11.222.333-4. Si es inválido devuelve el original.</summary>
    public static string Formatear(string rutConDv)
    {
        if (!EsValido(rutConDv)) return rutConDv ?? "";
        string limpio = new(rutConDv.Where(c => char.IsLetterOrDigit(c)).ToArray());
        limpio = limpio.ToUpperInvariant();
        string dv = limpio[^1..];
        string numero = limpio[..^1];

        string puntos = "";
        for (int i = 0; i < numero.Length; i++)
        {
            if (i > 0 && (numero.Length - i) % 3 == 0) puntos += ".";
            puntos += numero[i];
        }
        return $"{puntos}-{dv}";
    }
}
