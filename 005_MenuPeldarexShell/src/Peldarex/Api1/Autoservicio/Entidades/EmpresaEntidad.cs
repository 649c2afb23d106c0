using Newtonsoft.Json;

namespace Peldarex.Api1.Autoservicio.Entidades;

/// <summary>
/// Entidad de transporte para una empresa devuelta por los servicios REST de Peldarex.
/// </summary>
public sealed class EmpresaEntidad
{
    /// <summary>
    /// The attribute names fix the camelCase JSON keys, so renaming a property does not change the
    /// wire format.
    /// </summary>
    [JsonProperty("idContrato")]
    public int IdContrato { get; set; }

    [JsonProperty("idEmpresa")]
    public int IdEmpresa { get; set; }

    [JsonProperty("numeroLegal")]
    public string? NumeroLegal { get; set; }

    [JsonProperty("dv")]
    public string? Dv { get; set; }

    [JsonProperty("razonSocial")]
    public string? RazonSocial { get; set; }

    [JsonProperty("direccion")]
    public string? Direccion { get; set; }

    [JsonProperty("idComuna")]
    public int? IdComuna { get; set; }

    [JsonProperty("idRegion")]
    public int? IdRegion { get; set; }

    [JsonProperty("idPais")]
    public int? IdPais { get; set; }

    /// <summary>
    /// The C# name differs from the JSON key "nombreFantasiaEmpresa".
    /// </summary>
    [JsonProperty("nombreFantasiaEmpresa")]
    public string? NombreFantasia { get; set; }

    [JsonProperty("giroEmpresa")]
    public string? GiroEmpresa { get; set; }

    [JsonProperty("emailEmpresa")]
    public string? EmailEmpresa { get; set; }

    [JsonProperty("fonoEmpresa")]
    public string? FonoEmpresa { get; set; }

    /// <summary>
    /// Nombre visible en combo: "RUT - Razón Social". Si el RUT es nulo usa el ID;
    /// si la razón es vacía, se muestra solo el RUT o el ID.
    /// </summary>
    [JsonIgnore]
    public string NombreDescriptivo
    {
        get
        {
            // An empty but non-null NumeroLegal is kept rather than replaced by the ID. For
            // example, NumeroLegal null, IdEmpresa 7 and RazonSocial "ACME" give "7 - ACME".
            string etiqueta = NumeroLegal ?? IdEmpresa.ToString();
            if (!string.IsNullOrEmpty(RazonSocial))
                etiqueta += " - " + RazonSocial;
            return etiqueta;
        }
    }

    /// <summary>Valor de RUT garantizado no nulo (string vacío si llegó null).</summary>
    [JsonIgnore]
    public string NumeroLegalEfectivo => NumeroLegal ?? "";

    /// <summary>Valor de Razón Social garantizado no nulo (string vacío si llegó null).</summary>
    [JsonIgnore]
    public string RazonSocialEfectiva => RazonSocial ?? "";

    /// <summary>Nombre Fantasía garantizado no nulo.</summary>
    [JsonIgnore]
    public string NombreFantasiaEfectivo => NombreFantasia ?? "";

    /// <summary>
    /// Read-only aliases are marked ignored so serializing does not emit duplicate fields.
    /// </summary>
    [JsonIgnore] public string? Empresa => RazonSocial;
    [JsonIgnore] public string? Rut => NumeroLegal;
}
