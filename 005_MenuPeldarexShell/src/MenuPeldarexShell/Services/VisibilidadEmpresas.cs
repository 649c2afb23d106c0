namespace MenuPeldarexShell.Services;

// Pura: resuelve si el selector debe mostrar TODAS las empresas del contrato o sólo las
// asignadas al usuario.
//
// Tabla de verdad:
//   - Super Peldarex / Super Contrato → siempre todas.
//   - Administrador → todas SALVO que el contrato tenga activa la restricción.
//   - Usuario normal → sólo las asignadas.
public static class VisibilidadEmpresas
{
    public static bool VerTodas(bool esAdmin, bool esSuper, bool esSuperPeldarex, bool restriccionHabilitada)
        => esSuper || esSuperPeldarex || (esAdmin && !restriccionHabilitada);
}
