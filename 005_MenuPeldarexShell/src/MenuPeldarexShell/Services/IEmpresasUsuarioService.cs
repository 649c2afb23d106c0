using System.Collections.Generic;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

// Asignación de empresas por usuario.
public interface IEmpresasUsuarioService
{
    // Todas las empresas del contrato con su estado de asignación al usuario <login>.
    Task<List<EmpresaUsuarioItem>> ListarEmpresasDelContratoAsync(long rutCliente, string login);

    // Reemplaza las asignaciones del usuario por las marcadas.
    Task<(bool ok, string mensaje)> GuardarAsignacionesAsync(
        string login, long rutCliente, int idUsuario, int idContrato,
        IReadOnlyList<EmpresaUsuarioItem> empresas);

    // Conjunto de módulos ACTIVOS de UN usuario para UNA empresa.
    Task<HashSet<int>> LeerModulosActivosUsuarioAsync(int idUsuario, int idEmpresa);
}
