/*
 * Runs an async operation up to maxIntentos times, waiting baseDelayMs doubled after each failure,
 * and stops at once on cancellation or an HTTP 4xx status.
 */
using System.Net.Http;

namespace MenuPeldarexShell.Services;

/// <summary>
/// Helper compartido para reintentar operaciones asíncronas con backoff exponencial.
/// </summary>
public static class HttpRetry
{
    /// <summary>
    /// With the defaults, failures wait 200 ms then 400 ms and the third failure rethrows the last
    /// exception; maxIntentos of 0 or less skips the loop and throws InvalidOperationException.
    /// </summary>
    public static async Task<T> ConBackoffAsync<T>(
        Func<CancellationToken, Task<T>> operacion,
        int maxIntentos = 3,
        int baseDelayMs = 200,
        CancellationToken ct = default)
    {
        Exception? ultimoError = null;
        for (int intento = 0; intento < maxIntentos; intento++)
        {
            try
            {
                return await operacion(ct);
            }
            catch (OperationCanceledException)
            {
                throw; // cancelación del UI: no reintentar
            }
            catch (HttpRequestException ex) when (EsErrorPermanente(ex))
            {
                throw; // 4xx: no insistir
            }
            catch (Exception ex)
            {
                ultimoError = ex;
                if (intento == maxIntentos - 1) break;
                // The delay observes ct, so cancelling during the wait throws out of this catch
                // block instead of retrying.
                await Task.Delay(baseDelayMs * (int)Math.Pow(2, intento), ct);
            }
        }
        throw ultimoError ?? new InvalidOperationException("Operación falló sin error capturado.");
    }

    private static bool EsErrorPermanente(HttpRequestException ex)
    {
        // Errors without a status code, such as connection failures, count as transient and are
        // retried.
        if (ex.StatusCode is null) return false;
        var code = (int)ex.StatusCode;
        return code >= 400 && code < 500;
    }
}
