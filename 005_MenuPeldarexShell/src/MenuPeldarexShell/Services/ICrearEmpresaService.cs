using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

public interface ICrearEmpresaService
{
    // True si BD<rut> ya existe en el servidor local.
    Task<bool> BdExisteAsync(long rutEmpresa);

    // Borra una BD<rut>. Tolera inexistente.
    Task EliminarBdAsync(long rutEmpresa);

    // Fase 1 — creación de la BD y copia del esquema desde bdOrigen, con reporte de progreso.
    Task<(bool ok, string msg)> CrearYCopiarEsquemaAsync(
        string bdOrigen, long rutEmpresa,
        IProgress<EtapaCreacion> progreso,
        CancellationToken ct = default);

    // Fase 2 — inicialización del sistema nuevo.
    Task<(bool ok, string msg)> InicializarSistemaAsync(
        string bdOrigen, long rutEmpresa);

    // Paso 3 — actualiza Sucursal + Contacto de la BD de la empresa.
    Task<(bool ok, string msg)> ActualizarInfoBdAsync(
        long rutEmpresa, string sucursal, string contacto);

    // Lista de BDs origen disponibles.
    Task<List<BdOrigenItem>> ListarBdsOrigenAsync();
}
