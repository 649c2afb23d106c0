namespace MenuPeldarexShell.Services;

/// <summary>
/// Estado de progreso de la creación de instancias.
/// </summary>
public sealed class EtapaCreacion
{
    /// <summary>Etapa actual (1-based).</summary>
    public int Actual { get; set; }

    /// <summary>Total de etapas.</summary>
    public int Total { get; set; }

    /// <summary>Etiqueta corta de la fase. Vacía si el evento no trae etiqueta.</summary>
    public string Etapa { get; set; } = "";

    /// <summary>Mensaje detallado. Útil para logs/consola.</summary>
    public string Mensaje { get; set; } = "";
}
