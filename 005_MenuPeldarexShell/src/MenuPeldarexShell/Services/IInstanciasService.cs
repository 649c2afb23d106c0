using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

public interface IInstanciasService
{
    Task<List<Instancia>> ListarAsync(string token);
    Task<bool> CrearAsync(string token, Instancia instancia);
    Task<bool> ActualizarAsync(string token, Instancia instancia);
    Task<bool> EliminarAsync(string token, int idContrato);

    // Prueba en vivo si las credenciales de la instancia conectan al servidor.
    Task<bool> ComprobarConexionAsync(string token, int idContrato);
}
