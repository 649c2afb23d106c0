namespace MenuPeldarexShell.Services;

/// <summary>
/// Una fila de factores: rut, valor, rango desde/hasta, factor y rebaja.
/// </summary>
public sealed class FactorRow
{
    public int Codigo { get; set; }
    public string Descripcion { get; set; } = "";
    public string Rut { get; set; } = "";
    public string Dv { get; set; } = "";
    public decimal Valor { get; set; }
    /// <summary>
    /// Desde and Hasta are the range bounds from the class summary; no ordering between them is
    /// enforced here.
    /// </summary>
    public decimal Desde { get; set; }
    public decimal Hasta { get; set; }
    public decimal Factor { get; set; }
    public decimal Rebaja { get; set; }
    public int CodPrevired { get; set; }
}
