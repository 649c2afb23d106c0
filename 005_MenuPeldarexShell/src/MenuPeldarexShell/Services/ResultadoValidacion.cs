namespace MenuPeldarexShell.Services;

/// <summary>
/// Resultado de validar un menú.
///
/// Tres casos posibles:
///   1. Ok=true                              → menú íntegro, mostrar normal.
///   2. ActualizacionEnCurso=true            → el menú se está actualizando;
///                                             pedir al usuario que reintente.
///   3. Ok=false, MensajeCanonico=&lt;msg&gt;        → validación rechazada con mensaje.
/// </summary>
public sealed record ResultadoValidacion(
    bool Ok,
    string? MensajeCanonico
)
{
    public bool ActualizacionEnCurso { get; init; }

    public static ResultadoValidacion Aceptado => new(true, null);
    public static ResultadoValidacion Rechazado(string msg) => new(false, msg);
    /// <summary>
    /// Ok stays false here, so checking only Ok treats an update in progress as a rejection; test
    /// ActualizacionEnCurso first.
    /// </summary>
    public static ResultadoValidacion ActualizandoMenu() =>
        new(false, null) { ActualizacionEnCurso = true };
}
