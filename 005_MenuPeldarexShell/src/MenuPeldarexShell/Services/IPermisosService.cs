using System.Collections.Generic;
using System.Threading.Tasks;

namespace MenuPeldarexShell.Services;

/// <summary>Catálogos y lectura/escritura de los permisos de seguridad por usuario (Peldarex_Server), por empresa.</summary>
public interface IPermisosService
{
    // Catálogos (filtrados por tieneempresas).
    Task<List<PerfilItem>> ListarContabilidadAsync(string rutEmpresa);
    /// <summary>
    /// One catalog per module. Each takes the company rut as a string, like
    /// ListarContabilidadAsync, and has the same tieneempresas filter.
    /// </summary>
    Task<List<PerfilItem>> ListarFinanzasAsync(string rutEmpresa);
    Task<List<PerfilItem>> ListarInventarioAsync(string rutEmpresa);
    Task<List<PerfilItem>> ListarVentasAsync(string rutEmpresa);
    Task<List<PerfilItem>> ListarRemuneracionesAsync(string rutEmpresa);
    Task<List<PerfilItem>> ListarProduccionAsync(string rutEmpresa);

    /// <summary>Lee todos los perfiles del usuario en todas las empresas (sin importar empresa).
    /// Permissions are read and saved by login alone. The profile lists are per company rut.</summary>
    Task<PermisosUsuario> LeerAsync(string login);

    /// <summary>Guarda los perfiles por módulo del usuario en Peldarex_Server.dbo.sis_usuarioperfilacceso.</summary>
    Task<(bool ok, string msg)> GuardarAsync(string login, PermisosUsuario p);
}
