/*
 * Location catalogs: regions and countries are listed whole, communes only for one region id.
 */
using System.Collections.Generic;
using System.Threading.Tasks;

namespace MenuPeldarexShell.Services;

public interface IUbicacionService
{
    Task<List<UbicacionItem>> ListarRegionesAsync();
    Task<List<UbicacionItem>> ListarComunasPorRegionAsync(int idRegion);
    Task<List<UbicacionItem>> ListarPaisesAsync();
}
