/*
 * Plain data for one contract instance (server, database and user), with Activo defaulting to true
 * and Estado to "OK".
 */
namespace MenuPeldarexShell.Models;

public sealed class Instancia
{
    public int IdContrato { get; set; }
    public string RazonSocial { get; set; } = "";
    public string Servidor { get; set; } = "";
    public string BaseDatos { get; set; } = "";
    public string Usuario { get; set; } = "";
    public bool Activo { get; set; } = true;
    public string Estado { get; set; } = "OK";
}
