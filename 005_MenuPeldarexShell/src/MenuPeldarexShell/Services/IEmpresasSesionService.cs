namespace MenuPeldarexShell.Services;

// Recarga la lista de empresas de la sesión en memoria + persistencia local cuando se
// crea una empresa nueva (CU-MENU-012).
public interface IEmpresasSesionService
{
    // true: lista recibida + cache actualizado. false: el caller debe informar al
    // usuario que la empresa se creó en el servidor pero el shell no pudo recargarla.
    Task<bool> RecargarAsync(int idContrato);
}
