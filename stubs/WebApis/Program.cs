// Stand-in de los servicios web que el menú llama y que aquí no existen:
//  - el servicio de ingreso OBUS (OAuth2): POST /oauth2/v2/client_credentials/get_token (ClsObusAuthentication del menú VB),
//    POST /oauth2/v2/token (el shell WPF, ApiEndpoints.ObusTokenLogin) y POST /oauth2/v2/logout. Revisa usuario y clave
//    contra AutoServicio.dbo.UsuariosAutenticacion y entrega un token JWT (HS256, clave aleatoria por proceso) cuyo payload
//    lleva lo que leen Peldarex.ObusTokenV2 y JwtHelper: idusr, tusr, client_id, contratos, empresas (con sus módulos).
//  - la Api1 Autoservicio (prefijo /peldarex/autoservicio): contrato/leer, empresa/leer, usuario/leer,
//    sistema/listar_usuario_tipo, instancia/list1 y usuariorecuperacion/crear|editar, respondidas con los datos
//    AutoServicio del stand-in de SQL Server.
// Un solo servidor HTTP en 127.0.0.1. Uso:
//   dotnet WebApis.dll --puerto 18080 --sql 127.0.0.1,14330 [--usuario sa] [--clave x] [--correos archivo]
// --correos: archivo donde se anotan los correos de recuperación (código enviado), en lugar de un servidor de correo.
using System.Net;
using System.Text;
using System.Text.Json;

namespace WebApis;

public static class Program
{
    public static int Main(string[] args)
    {
        var opciones = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        for (int i = 0; i + 1 < args.Length; i += 2)
            opciones[args[i].TrimStart('-')] = args[i + 1];

        if (!opciones.TryGetValue("puerto", out var puertoTxt) || !int.TryParse(puertoTxt, out var puerto) ||
            !opciones.TryGetValue("sql", out var servidorSql))
        {
            Console.Error.WriteLine("Uso: WebApis --puerto N --sql host,puerto [--usuario u] [--clave c] [--correos archivo]");
            return 2;
        }

        var datos = new Datos(servidorSql, opciones.GetValueOrDefault("usuario", "sa"), opciones.GetValueOrDefault("clave", ""));
        var servicio = new Servicio(datos, new Tokens(), opciones.GetValueOrDefault("correos", ""));

        var listener = new HttpListener();
        listener.Prefixes.Add($"http://127.0.0.1:{puerto}/");
        listener.Start();
        Console.WriteLine($"WebApis escuchando en http://127.0.0.1:{puerto}/ (SQL {servidorSql})");

        while (listener.IsListening)
        {
            var ctx = listener.GetContext();
            _ = Task.Run(() => servicio.Atender(ctx));
        }
        return 0;
    }
}

/// <summary>
/// Respuesta de una ruta: código HTTP y cuerpo (null = sin cuerpo).
/// </summary>
public sealed record Respuesta(int Estado, object Cuerpo = null)
{
    public static Respuesta SinContenido => new(204);
    public static Respuesta NoAutorizado => new(401, new { error = "No autorizado." });
    public static Respuesta Prohibido => new(403, new { error = "Sin acceso." });
}

public sealed class Servicio
{
    private const string Prefijo = "/peldarex/autoservicio/";
    private readonly Datos _datos;
    private readonly Tokens _tokens;
    private readonly string _archivoCorreos;
    private readonly Dictionary<string, (string codigo, DateTime vence)> _codigos = new(StringComparer.OrdinalIgnoreCase);

    public Servicio(Datos datos, Tokens tokens, string archivoCorreos)
    {
        _datos = datos;
        _tokens = tokens;
        _archivoCorreos = archivoCorreos;
    }

    public void Atender(HttpListenerContext ctx)
    {
        Respuesta r;
        var metodo = ctx.Request.HttpMethod.ToUpperInvariant();
        var ruta = ctx.Request.Url.AbsolutePath.TrimEnd('/');
        try
        {
            string cuerpo;
            using (var lector = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                cuerpo = lector.ReadToEnd();
            r = Rutear(metodo, ruta, cuerpo, ctx.Request.Headers["Authorization"]);
        }
        catch (Exception ex)
        {
            Console.Error.WriteLine($"{metodo} {ruta}: {ex.Message}");
            r = new Respuesta(500, new { error = ex.Message });
        }

        Console.WriteLine($"{metodo} {ruta} -> {r.Estado}");
        try
        {
            ctx.Response.StatusCode = r.Estado;
            if (r.Cuerpo != null)
            {
                var bytes = r.Cuerpo is string s ? Encoding.UTF8.GetBytes(s) : JsonSerializer.SerializeToUtf8Bytes(r.Cuerpo);
                ctx.Response.ContentType = r.Cuerpo is string ? "text/plain; charset=utf-8" : "application/json; charset=utf-8";
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            }
            ctx.Response.Close();
        }
        catch (Exception ex)
        {
            Console.Error.WriteLine($"{metodo} {ruta}: {ex.Message}");
        }
    }

    private Respuesta Rutear(string metodo, string ruta, string cuerpo, string autorizacion)
    {
        if (metodo == "POST" && (ruta == "/oauth2/v2/client_credentials/get_token" || ruta == "/oauth2/v2/token"))
            return Ingresar(cuerpo);
        if (metodo == "POST" && ruta == "/oauth2/v2/logout")
            return Salir(autorizacion, cuerpo);
        if (metodo == "POST" && ruta == Prefijo + "usuariorecuperacion/crear")
            return RecuperacionCrear(cuerpo);
        if (metodo == "POST" && ruta == Prefijo + "usuariorecuperacion/editar")
            return RecuperacionEditar(cuerpo);

        if (metodo != "GET" || !ruta.StartsWith(Prefijo, StringComparison.Ordinal))
            return new Respuesta(404, new { error = "Ruta no encontrada." });

        if (ruta == Prefijo + "sistema/listar_usuario_tipo")
            return _tokens.Validar(autorizacion) == null ? Respuesta.NoAutorizado : Lista(_datos.TiposUsuario());

        // Rutas con token: leer/{id}, leer/v2/{id}, list1/{id}.
        var partes = ruta.Substring(Prefijo.Length).Split('/');
        if (!int.TryParse(partes[^1], out var id))
            return new Respuesta(404, new { error = "Ruta no encontrada." });
        var recurso = string.Join("/", partes[..^1]);

        var sesion = _tokens.Validar(autorizacion);
        if (sesion == null) return Respuesta.NoAutorizado;
        bool esSuper = sesion.Tipo == "SUPER";

        switch (recurso)
        {
            case "contrato/leer":
                if (!esSuper && id != sesion.IdUsuario) return Respuesta.Prohibido;
                return Lista(_datos.ContratosDeUsuario(id));
            case "usuario/leer":
                if (!esSuper && id != sesion.IdUsuario) return Respuesta.Prohibido;
                return Lista(_datos.Usuario(id));
            case "contrato/leer/v2":
                if (!esSuper) return Respuesta.Prohibido;
                return Lista(_datos.Contratos(id));
            case "empresa/leer":
                if (!esSuper && id != sesion.IdUsuario) return Respuesta.Prohibido;
                return Lista(_datos.EmpresasDeUsuario(id));
            case "empresa/leer/v2":
                if (!esSuper) return Respuesta.Prohibido;
                return Lista(_datos.Empresas(id));
            case "instancia/list1":
                if (!esSuper && !_datos.ContratosDeUsuario(sesion.IdUsuario).Any(c => Convert.ToInt32(c["idContrato"]) == id))
                    return Respuesta.Prohibido;
                var instancia = _datos.Instancia(id);
                return instancia == null ? Respuesta.SinContenido : new Respuesta(200, instancia);
        }
        return new Respuesta(404, new { error = "Ruta no encontrada." });
    }

    // Sin filas: 204, que el cliente lee como "ninguno".
    private static Respuesta Lista(List<Dictionary<string, object>> filas) =>
        filas.Count == 0 ? Respuesta.SinContenido : new Respuesta(200, filas);

    private static string Texto(JsonElement obj, string nombre)
    {
        foreach (var p in obj.EnumerateObject())
            if (string.Equals(p.Name, nombre, StringComparison.OrdinalIgnoreCase))
                return p.Value.ValueKind == JsonValueKind.String ? p.Value.GetString() : p.Value.ToString();
        return "";
    }

    private static JsonElement Json(string cuerpo)
    {
        using var doc = JsonDocument.Parse(string.IsNullOrWhiteSpace(cuerpo) ? "{}" : cuerpo);
        return doc.RootElement.Clone();
    }

    /// <summary>
    /// Cuerpo {clientId, clientSecret, userId, userPassword}. Clave correcta: 200 {access_token, token_type, expires_in};
    /// si no: 401 {error: invalid_grant}.
    /// </summary>
    private Respuesta Ingresar(string cuerpo)
    {
        var json = Json(cuerpo);
        var login = Texto(json, "userId");
        var clave = Texto(json, "userPassword");
        var usuario = string.IsNullOrEmpty(login) ? null : _datos.UsuarioAutenticacion(login);
        if (usuario == null || usuario.Clave != clave)
            return new Respuesta(401, new { error = "invalid_grant", error_description = "Usuario o clave incorrectos." });

        var payload = new Dictionary<string, object>
        {
            ["sub"] = usuario.Login,
            ["idusr"] = usuario.IdUsuario,
            ["tusr"] = usuario.Tipo,
            ["client_id"] = Texto(json, "clientId"),
            ["contratos"] = _datos.ContratosDelToken(usuario.IdUsuario),
            ["empresas"] = _datos.EmpresasDelToken(usuario.IdUsuario),
        };
        var token = _tokens.Emitir(payload);
        return new Respuesta(200, new { access_token = token, token_type = "Bearer", expires_in = (int)Tokens.Duracion.TotalSeconds });
    }

    /// <summary>
    /// Invalida el token (cabecera Authorization, o {"token": ...} en el cuerpo). 200 si era válido, 401 si no.
    /// </summary>
    private Respuesta Salir(string autorizacion, string cuerpo)
    {
        var token = string.IsNullOrEmpty(autorizacion) ? Texto(Json(cuerpo), "token") : autorizacion;
        return _tokens.Revocar(token) ? new Respuesta(200, new { ok = true }) : Respuesta.NoAutorizado;
    }

    /// <summary>
    /// {"Usuario": correo}: si el usuario existe, genera un código de 6 dígitos (15 minutos) y lo "envía" anotándolo en el
    /// archivo de correos y en la consola. Usuario desconocido: 404.
    /// </summary>
    private Respuesta RecuperacionCrear(string cuerpo)
    {
        var login = Texto(Json(cuerpo), "Usuario");
        var usuario = string.IsNullOrEmpty(login) ? null : _datos.UsuarioAutenticacion(login);
        if (usuario == null) return new Respuesta(404, new { error = "Usuario no encontrado." });

        var codigo = System.Security.Cryptography.RandomNumberGenerator.GetInt32(0, 1000000).ToString("D6");
        lock (_codigos) _codigos[usuario.Login] = (codigo, DateTime.UtcNow.AddMinutes(15));
        var correo = $"Para: {usuario.Login} | Código de recuperación: {codigo}";
        Console.WriteLine(correo);
        if (!string.IsNullOrEmpty(_archivoCorreos))
            lock (_codigos) File.AppendAllText(_archivoCorreos, correo + Environment.NewLine);
        return new Respuesta(200, "1");
    }

    /// <summary>
    /// {"Usuario", "Codigo", "Password"}: con el código vigente cambia claveUsuario; código errado o vencido: 400.
    /// </summary>
    private Respuesta RecuperacionEditar(string cuerpo)
    {
        var json = Json(cuerpo);
        var login = Texto(json, "Usuario");
        var codigo = Texto(json, "Codigo");
        var clave = Texto(json, "Password");
        lock (_codigos)
        {
            if (string.IsNullOrEmpty(clave) || !_codigos.TryGetValue(login, out var c) || c.codigo != codigo || c.vence < DateTime.UtcNow)
                return new Respuesta(400, new { error = "Código inválido o vencido." });
            _codigos.Remove(login);
        }
        return _datos.CambiarClave(login, clave) > 0 ? new Respuesta(200, "1") : new Respuesta(404, new { error = "Usuario no encontrado." });
    }
}
