/*
 * Subscriptions are listed by a long connection rut and inserted as whole objects; deleting and
 * toggling active identify one subscription by email, a short hour and rut together.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

/// <summary>Lectura/escritura de las suscripciones del Notificador Recaudo (Peldarex_Web_Cobranza).</summary>
public interface INotificadorRecaudoService
{
    Task<List<NotificadorSubscripcion>> ListarAsync(long rutConexion);
    Task<bool> InsertarAsync(NotificadorSubscripcion s);
    Task<bool> EliminarAsync(string email, short hora, long rut);
    Task<bool> ToggleActivoAsync(string email, short hora, long rut);
}
