namespace MenuPeldarexShell.Services;

public interface IFactoresService
{
    // Lista el reporte de factores del mes indicado.
    Task<List<FactorRow>> ListarAsync(string mes, int periodo, string tipo);
}
