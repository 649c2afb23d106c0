using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.Services;

// ============================================================
//   FÁBRICA COMPARTIDA DE CONEXIONES SQL
//
//   Todos los services que leen/escriben por SQL construyen el
//   `SqlConnection` con la misma cadena:
//       Data Source = SERVIDOR
//       Initial Catalog = Peldarex
//       Persist Security Info = True
//       User ID = LOGIN (crudo)
//       Password = PASSWORD PLANO (desencriptada de PassCifrado)
//       Connect Timeout = 10
//       Pooling = true, Min=1, Max=20
//       TrustServerCertificate = true
// ============================================================
public static class SqlConnectionFactory
{
    /// <summary>
    /// Devuelve una <see cref="SqlConnection"/> para el
    /// <see cref="ConexionSqlInfo"/> dado, desencriptando PassCifrado.
    /// </summary>
    public static SqlConnection Crear(ConexionSqlInfo conn, string baseDeDatos = "Peldarex", int timeoutSegundos = 10)
    {
        var pass = PeldarexEncryption.Desencriptar(conn.PassCifrado);
        return new SqlConnection(ConstruirConnectionString(conn.Servidor, conn.Usuario, pass, baseDeDatos, timeoutSegundos));
    }

    /// <summary>
    /// Variante que recibe la password ya desencriptada como string
    /// plano y el servidor/usuario/db por separado. Útil cuando un
    /// service necesita conectarse a una BD distinta de <c>Peldarex</c>
    /// (por ejemplo <c>AutoServicio</c>) reusando credenciales.
    /// </summary>
    public static SqlConnection CrearConPasswordPlano(string servidor, string usuario,
        string passwordPlano, string baseDeDatos, int timeoutSegundos = 10)
    {
        return new SqlConnection(ConstruirConnectionString(servidor, usuario, passwordPlano, baseDeDatos, timeoutSegundos));
    }

    private static string ConstruirConnectionString(string servidor, string usuario, string passPlano, string baseDeDatos, int timeoutSegundos)
    {
        return $"Data Source={servidor};Initial Catalog={baseDeDatos};" +
               $"Persist Security Info=True;User ID={usuario};Password={passPlano};" +
               $"Connect Timeout={timeoutSegundos};Pooling=true;Min Pool Size=1;Max Pool Size=20;" +
               $"TrustServerCertificate=true;Application Name=MenuPeldarexShell";
    }
}
