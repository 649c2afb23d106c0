namespace MenuPeldarexShell.Services;

/// <summary>
/// Info de conexión SQL de una instancia.
/// </summary>
public sealed record ConexionSqlInfo(
    string Servidor,      // "host:puerto"
    string Usuario,       // usuario SQL
    string PassCifrado,   // password cifrada
    string RutCliente     // rut de la empresa propietaria de la instancia
);
