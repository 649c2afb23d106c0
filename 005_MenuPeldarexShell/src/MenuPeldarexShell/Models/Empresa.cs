/*
 * Holds one company's data and builds its display tax ID from NumeroLegal and Dv.
 */
using System.Globalization;

namespace MenuPeldarexShell.Models;

public sealed class Empresa
{
    public int IdEmpresa { get; set; }
    public string RazonSocial { get; set; } = "";
    public string NombreFantasia { get; set; } = "";
    public long RutCliente { get; set; }
    public string NumeroLegal { get; set; } = "";
    public string Dv { get; set; } = "";
    public int IdContrato { get; set; }
    public bool RepresentanteLegal { get; set; }

    public string RutFormateado
    {
        get
        {
            if (string.IsNullOrEmpty(NumeroLegal)) return "";
            // A non-numeric NumeroLegal gets no digit grouping and is joined to Dv as it is.
            if (!long.TryParse(NumeroLegal, out var n))
                return string.IsNullOrEmpty(Dv) ? NumeroLegal : NumeroLegal + "-" + Dv;
            // The es-CL culture groups thousands with dots, so NumeroLegal "12345678" with Dv "9"
            // gives "12.345.678-9".
            var fmt = n.ToString("N0", new CultureInfo("es-CL"));
            return string.IsNullOrEmpty(Dv) ? fmt : fmt + "-" + Dv;
        }
    }
}
