/*
 * Encrypts strings with Triple DES in CBC mode with PKCS7 padding and decrypts them back, carrying
 * ciphertext as Base64 text. Both methods share one fixed key and IV, so only text produced by
 * Encriptar, or with the same key and IV, decrypts. Each returns an empty string on null or empty
 * input and on any failure.
 */
namespace MenuPeldarexShell.Services;

public static class PeldarexEncryption
{
    private static readonly byte[] _iv = System.Text.Encoding.ASCII.GetBytes("CHANGEIV");
    private static readonly byte[] _key = Convert.FromBase64String("UkVQTEFDRV9XSVRIXzI0X0JZVEVfS0VZ");

    public static string Encriptar(string texto)
    {
        if (string.IsNullOrEmpty(texto)) return "";
        try
        {
            using var tdes = System.Security.Cryptography.TripleDES.Create();
            tdes.Key = _key;
            tdes.IV = _iv;
            tdes.Mode = System.Security.Cryptography.CipherMode.CBC;
            tdes.Padding = System.Security.Cryptography.PaddingMode.PKCS7;

            byte[] bytes = System.Text.Encoding.UTF8.GetBytes(texto);
            using var enc = tdes.CreateEncryptor();
            // PKCS7 pads up to whole 8-byte blocks, adding a full block when already aligned: 5
            // UTF-8 bytes give 8 cipher bytes, 8 give 16.
            byte[] cifrado = enc.TransformFinalBlock(bytes, 0, bytes.Length);
            return Convert.ToBase64String(cifrado);
        }
        catch { return ""; }
    }

    public static string Desencriptar(string cifrado)
    {
        if (string.IsNullOrEmpty(cifrado)) return "";
        // Base64 decodes 4 characters to at most 3 bytes, so the string length always covers the
        // output: 24 characters need at most 18 bytes.
        Span<byte> buffer = new byte[cifrado.Length];
        if (!Convert.TryFromBase64String(cifrado, buffer, out int written)) return "";
        try
        {
            using var tdes = System.Security.Cryptography.TripleDES.Create();
            tdes.Key = _key;
            tdes.IV = _iv;
            tdes.Mode = System.Security.Cryptography.CipherMode.CBC;
            tdes.Padding = System.Security.Cryptography.PaddingMode.PKCS7;

            using var dec = tdes.CreateDecryptor();
            // Only the first `written` bytes hold decoded data; the rest of the buffer stays zero
            // and is skipped.
            byte[] clear = dec.TransformFinalBlock(buffer.ToArray(), 0, written);
            return System.Text.Encoding.UTF8.GetString(clear);
        }
        catch { return ""; }
    }
}
