/*
 * Plain data carriers: backend version details, a login outcome with token or error text, and a
 * remembered login whose Vacio value is blank with remembering off.
 */
namespace MenuPeldarexShell.Services;

public sealed class VersionBackendInfo
{
    public string Version { get; set; } = "";
    public string Description { get; set; } = "";
    public string Filename { get; set; } = "";
    public string DownloadUrl { get; set; } = "";
    public string LegacyVersion { get; set; } = "";
}

public sealed record LoginResultado(bool Exito, string Token, string MensajeError);
public sealed record LoginRecordado(string Usuario, string Clave, bool Recordar)
{
    public static LoginRecordado Vacio => new("", "", false);
}
