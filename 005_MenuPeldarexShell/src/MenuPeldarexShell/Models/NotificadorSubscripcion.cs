namespace MenuPeldarexShell.Models;

/// <summary>
/// Una suscripción al notificador de actualizaciones (vía correo) de una empresa.
/// </summary>
public sealed class NotificadorSubscripcion
{
    public string Email { get; set; } = "";
    public string Nombre { get; set; } = "";
    public long Rut { get; set; }
    public string RazonSocial { get; set; } = "";
    public bool Activo { get; set; } = true;
    public short Hora { get; set; }
    public DateTime UltimoEnvio { get; set; }
}
