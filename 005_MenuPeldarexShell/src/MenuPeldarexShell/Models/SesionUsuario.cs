namespace MenuPeldarexShell.Models;

public sealed class SesionUsuario
{
    public string? Token { get; set; }
    public string Login { get; set; } = "";
    public string NombreCompleto { get; set; } = "";
    public string Cargo { get; set; } = "";
    // Jerarquía de roles: Super Peldarex > Super Contrato > Administrador > Usuario normal.
    public bool EsSuperContrato { get; set; }
    public bool EsAdmin { get; set; }
    public bool EsSuperPeldarex { get; set; }
    public bool EsSuperAdmin => EsSuperPeldarex || EsSuperContrato;
    public List<Contrato> Contratos { get; set; } = new();
    public Contrato? ContratoSeleccionado { get; set; }
    public List<Empresa> Empresas { get; set; } = new();
    public Empresa? EmpresaSeleccionada { get; set; }

    // Aplica los roles del contrato seleccionado. Ambos flags sólo se pueden SUBIR.
    public void AplicarRolesContrato(bool admin, bool superContrato)
    {
        EsSuperContrato = EsSuperContrato || superContrato;
        EsAdmin = EsAdmin || EsSuperContrato || EsSuperPeldarex || admin;
    }

    // Limpia los roles elevados. Se usa al cambiar de contrato
    // para no arrastrar el super capturado de un contrato anterior.
    public void LimpiarRoles()
    {
        EsSuperPeldarex = false;
        EsSuperContrato = false;
        EsAdmin = false;
    }
}
