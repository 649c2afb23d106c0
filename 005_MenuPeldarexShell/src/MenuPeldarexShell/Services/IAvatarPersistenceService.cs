/*
 * Contract for storing a user's avatar bytes by login, reporting a bool asynchronously.
 */
namespace MenuPeldarexShell.Services;

public interface IAvatarPersistenceService
{
    Task<bool> GuardarAsync(string login, byte[] bytes);
}
