using CommunityToolkit.Mvvm.ComponentModel;

namespace MenuPeldarexShell.Models;

// Una empresa del contrato con su estado de asignación al usuario, para el panel de
// asignación del administrador. Observable vía CommunityToolkit para el binding por fila.
public sealed partial class EmpresaUsuarioItem : ObservableObject
{
    public long Rut { get; set; }
    public int IdEmpresa { get; set; }
    public string Dv { get; set; } = "";
    public string NombreFantasia { get; set; } = "";
    [ObservableProperty]
    private bool _asignada;
}
