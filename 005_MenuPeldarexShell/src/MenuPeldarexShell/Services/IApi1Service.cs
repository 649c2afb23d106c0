using MenuPeldarexShell.Models;

namespace MenuPeldarexShell.Services;

public interface IApi1Service
{
    // Devuelve las empresas del contrato.
    Task<List<Empresa>> ListarEmpresasAsync(string token, int idUsuario, bool esSuper);

    // Lista los contratos del usuario.
    Task<List<Contrato>> ListarContratosAsync(string token, int idUsuario);

    // null si no hubo request. Lo lee el caller cuando la respuesta viene vacía
    // o corta, para decidir entre "sesión inválida" / "sin contratos" / "servicio caído".
    string? UltimoEstadoHttp { get; }

    // Empresas de un contrato dado.
    Task<List<Empresa>> ListarEmpresasPorContratoAsync(string token, int idContrato);

    // Pide por correo un código para recuperar la contraseña de un usuario.
    Task<(bool ok, string mensaje)> SolicitarRecuperarPasswordAsync(string correo);

    // Aplica la nueva contraseña usando el código recibido por correo.
    Task<(bool ok, string mensaje)> ConfirmarRecuperarPasswordAsync(string correo, string codigo, string nuevaPassword);
}
