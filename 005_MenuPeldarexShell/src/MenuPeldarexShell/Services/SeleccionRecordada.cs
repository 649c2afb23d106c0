namespace MenuPeldarexShell.Services;

/// <summary>
/// Selección de empresa recordada. Permite saltar el paso de selección inicial
/// mientras haya una empresa elegida.
/// </summary>
public sealed record SeleccionRecordada(
    int IdContrato,
    long RutEmpresa,
    string NombreEmpresa
)
{
    public static SeleccionRecordada Vacia => new(0, 0, "");
    /// <summary>
    /// Only RutEmpresa decides; Vacia has rut 0, so it reports no selection.
    /// </summary>
    public bool TieneSeleccion => RutEmpresa > 0;
}
