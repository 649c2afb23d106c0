namespace MenuPeldarexShell.Services;

/// <summary>
/// Datos adicionales de una empresa: el teléfono, el código de actividad,
/// el código postal y los datos del representante legal.
/// </summary>
public sealed class EmpresaDatosExtra
{
    /// <summary>
    /// The names match the trailing fields of EmpresaCompleta; every field starts as an empty
    /// string.
    /// </summary>
    public string Fono { get; set; } = "";
    public string CodigoActividad { get; set; } = "";
    public string CodigoPostal { get; set; } = "";
    public string NumLegal { get; set; } = "";
    public string NombreRep { get; set; } = "";
    public string RutRep { get; set; } = "";
    public string DvRep { get; set; } = "";
}
