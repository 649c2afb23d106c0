namespace MenuPeldarexShell.Models;

public sealed class Contrato
{
    public int IdContrato { get; set; }
    public string RazonSocial { get; set; } = "";
    public string RutCliente { get; set; } = "";
    /// <summary>
    /// Display COMPLETO: "{idContrato} - {RazonSocial}". Si la razón social ya trae el id
    /// como prefijo, no doblamos.
    /// </summary>
    public string Display
    {
        get
        {
            var razon = (RazonSocial ?? "").Trim();
            var prefijo = $"{IdContrato} - ";
            return razon.StartsWith(prefijo, StringComparison.Ordinal)
                ? razon
                : $"{IdContrato} - {razon}";
        }
    }
}
