using System.Windows.Media.Imaging;

namespace MenuPeldarexShell.Services;

public interface IAvatarCacheService
{
    // Devuelve el avatar del usuario, desde el cache local o descargándolo.
    // Devuelve null si no se pudo obtener.
    Task<BitmapImage?> ObtenerAvatarAsync(string login, string rutCliente);

    // Escribe los bytes recibidos en el cache local (sobreescribe el archivo anterior).
    void GuardarLocal(string login, string rutCliente, byte[] bytes);

    // Invalida el cache local del usuario.
    void InvalidarCache(string login, string rutCliente);
}
