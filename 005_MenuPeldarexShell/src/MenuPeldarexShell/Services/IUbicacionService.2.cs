using System.Collections.Generic;
using System.Threading.Tasks;

namespace MenuPeldarexShell.Services
{
    public record UbicacionItem(int Id, string Nombre);

    public interface IUbicacionService
    {
        Task<List<UbicacionItem>> ListarRegionesAsync();
        /// <summary>
        /// Comunas are per region; pass an Id from ListarRegionesAsync.
        /// </summary>
        Task<List<UbicacionItem>> ListarComunasPorRegionAsync(int idRegion);
        Task<List<UbicacionItem>> ListarPaisesAsync();
    }
}
