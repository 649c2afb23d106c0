/*
 * Supplies user avatars with a disk cache in front of the SQL session service. ObtenerAvatarAsync
 * reads a cached PNG under local application data first, deletes it if reading it fails, and on a
 * miss fetches the bytes through ISesionSqlService and writes them back to disk. Each cache file
 * is keyed by client rut and sanitized login through RutaCache. File and database errors are
 * logged as warnings, and the result is null rather than an exception.
 */
using System;
using System.IO;
using System.Threading.Tasks;
using System.Windows.Media.Imaging;

namespace MenuPeldarexShell.Services
{
    public sealed class AvatarCacheService : IAvatarCacheService
    {
        private readonly ISesionSqlService _sesionSql;
        private readonly ILoggerService _log;

        public AvatarCacheService(ISesionSqlService sesionSql, ILoggerService log)
        {
            _sesionSql = sesionSql;
            _log = log;
        }

        public async Task<BitmapImage> ObtenerAvatarAsync(string login, string rutCliente)
        {
            // A blank login returns null without touching the disk or the database.
            if (string.IsNullOrWhiteSpace(login)) return null;

            try
            {
                var ruta = RutaCache(login, rutCliente);
                if (File.Exists(ruta))
                {
                    try
                    {
                        var bytesCache = await File.ReadAllBytesAsync(ruta);
                        // The catch below handles read failures; decode failures come back as null
                        // from BytesABitmapImage instead.
                        return BytesABitmapImage(bytesCache);
                    }
                    catch (Exception ex)
                    {
                        _log.Warn("AvatarCache", $"Cache corrupto en {ruta}: {ex.Message}. Se elimina.");
                        try { File.Delete(ruta); } catch (Exception exDel) { _log.Warn("AvatarCache", "No se pudo borrar " + ruta + ": " + exDel.Message); }
                    }
                }

                // Reached on a cache miss or after an unreadable file was deleted.
                var bytes = await _sesionSql.ObtenerAvatarUsuarioAsync(login, rutCliente);
                if (bytes == null || bytes.Length == 0) return null;

                // A failed cache write is only logged, and the image is still returned from the
                // fetched bytes.
                try { await File.WriteAllBytesAsync(ruta, bytes); }
                catch (Exception ex) { _log.Warn("AvatarCache", "No se pudo escribir cache " + ruta + ": " + ex.Message); }

                return BytesABitmapImage(bytes);
            }
            catch (Exception ex)
            {
                _log.Warn("AvatarCache", "Error obteniendo avatar de " + login + ": " + ex.Message);
                return null;
            }
        }

        /// <summary>
        /// Overwrites the cache file for this login and rut, logging instead of throwing on
        /// failure.
        /// </summary>
        public void GuardarLocal(string login, string rutCliente, byte[] bytes)
        {
            try
            {
                File.WriteAllBytes(RutaCache(login, rutCliente), bytes);
            }
            catch (Exception ex)
            {
                _log.Warn("AvatarCache", "GuardarLocal falló para " + login + ": " + ex.Message);
            }
        }

        /// <summary>
        /// Deletes both the rut-specific file and the file built with an empty rut ("_login.png"),
        /// since either may exist for the same login.
        /// </summary>
        public void InvalidarCache(string login, string rutCliente)
        {
            try
            {
                var ruta = RutaCache(login, rutCliente);
                if (File.Exists(ruta)) File.Delete(ruta);
                var rutaSinRut = RutaCache(login, "");
                if (File.Exists(rutaSinRut)) File.Delete(rutaSinRut);
            }
            catch (Exception ex)
            {
                _log.Warn("AvatarCache", "InvalidarCache falló para " + login + ": " + ex.Message);
            }
        }

        /// <summary>
        /// Creates the directory on every call if needed; for example, rut "123" and login "a:b"
        /// give "123_a_b.png", and a null rut gives the prefix "0".
        /// </summary>
        private static string RutaCache(string login, string rutCliente)
        {
            var dir = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "Peldarex", "Menu_Principal", "avatars");
            if (!Directory.Exists(dir)) Directory.CreateDirectory(dir);

            var sanLogin = login;
            foreach (var c in Path.GetInvalidFileNameChars()) sanLogin = sanLogin.Replace(c, '_');
            return Path.Combine(dir, $"{rutCliente ?? "0"}_{sanLogin}.png");
        }

        private static BitmapImage BytesABitmapImage(byte[] bytes)
        {
            try
            {
                using var ms = new MemoryStream(bytes);
                var img = new BitmapImage();
                img.BeginInit();
                // OnLoad decodes the whole image during EndInit, which lets the using statement
                // dispose the stream right after.
                img.CacheOption = BitmapCacheOption.OnLoad;
                img.StreamSource = ms;
                img.EndInit();
                // Freezing makes the bitmap usable from other threads, since the async caller may
                // resume away from the UI thread.
                img.Freeze();
                return img;
            }
            catch { return null; }
        }
    }
}
