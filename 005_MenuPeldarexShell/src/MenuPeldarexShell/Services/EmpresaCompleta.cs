/*
 * Holds a company's commercial data, legal representative and location as plain strings, each
 * starting empty except the country, so no property is null unless a caller assigns null.
 */
namespace MenuPeldarexShell.Services;

/// <summary>
/// Empresa completa: datos comerciales, representante legal y regionalización.
/// </summary>
public sealed class EmpresaCompleta
{
    public string Rut { get; set; } = "";
    public string Dv { get; set; } = "";
    public string Empresa { get; set; } = "";
    public string NombreFantasia { get; set; } = "";
    public string Giro { get; set; } = "";
    public string Direccion { get; set; } = "";
    public string Ciudad { get; set; } = "";
    public string Region { get; set; } = "";
    public string Comuna { get; set; } = "";
    /// <summary>
    /// Defaults to "Chile" when the source gives no country.
    /// </summary>
    public string Pais { get; set; } = "Chile";
    public string Email { get; set; } = "";
    /// <summary>
    /// Fono through DvRep are the same seven fields that EmpresaDatosExtra carries.
    /// </summary>
    public string Fono { get; set; } = "";
    public string CodigoActividad { get; set; } = "";
    public string CodigoPostal { get; set; } = "";
    public string NumLegal { get; set; } = "";
    public string NombreRep { get; set; } = "";
    public string RutRep { get; set; } = "";
    public string DvRep { get; set; } = "";
}
