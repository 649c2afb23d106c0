/*
 * Plain data row for one user of a contract, with no logic; ActivoTexto starts as "Activo".
 */
namespace MenuPeldarexShell.Models;

public sealed class UsuarioItem
{
    public long RutCliente { get; set; }
    public string Login { get; set; } = "";
    public string Nombre { get; set; } = "";
    public string Cargo { get; set; } = "";
    public string Rut { get; set; } = "";
    public string Dv { get; set; } = "";
    public int IdUsuario { get; set; }
    public int IdContrato { get; set; }
    /// <summary>
    /// Admin and SuperAdm are held as ints rather than bools.
    /// </summary>
    public int Admin { get; set; }
    public int SuperAdm { get; set; }
    public string ActivoTexto { get; set; } = "Activo";
}
