/*
 * Contract with one asynchronous check that takes a motivo text and returns a bool.
 */
namespace MenuPeldarexShell.Services;

public interface IChallengeService
{
    Task<bool> PedirYValidarAsync(string motivo);
}
