// Parte del stand-in WebApis: lecturas de AutoServicio en el stand-in de SQL Server (TDS, System.Data.SqlClient,
// SQL con parámetros).
using System.Data;
using System.Data.SqlClient;

namespace WebApis;

public sealed record UsuarioAut(int IdUsuario, string Login, string Clave, string Tipo);

public sealed class Datos
{
    // Siglas de los módulos por código (idModulo / codModulo): las del shell (ModulosViewModel.CodigoModuloPorSigla) y las
    // que el menú VB pide además (EntradaSistemaPorObus: Aprobaciones 9, Servicios 11, Dashboard 12).
    private static readonly Dictionary<int, string> SiglaPorCodigo = new()
    {
        [1] = "ven", [2] = "inv", [3] = "fin", [4] = "pro", [5] = "rem", [6] = "con", [9] = "apro", [11] = "ser", [12] = "dash"
    };

    private readonly string _conexion;
    private readonly string _servidor, _usuario, _clave;

    public Datos(string servidor, string usuario, string clave)
    {
        _servidor = servidor;
        _usuario = usuario;
        _clave = clave;
        _conexion = $"Data Source={servidor};Initial Catalog=AutoServicio;User ID={usuario};Password={clave};Encrypt=false;Connect Timeout=10";
    }

    /// <summary>
    /// Filas de la consulta como diccionarios columna → valor (DBNull → null); las claves JSON son los nombres de columna.
    /// </summary>
    private List<Dictionary<string, object>> Consultar(string sql, params (string nombre, SqlDbType tipo, object valor)[] parametros)
    {
        var filas = new List<Dictionary<string, object>>();
        using var cn = new SqlConnection(_conexion);
        cn.Open();
        using var cmd = new SqlCommand(sql, cn) { CommandTimeout = 20 };
        foreach (var (nombre, tipo, valor) in parametros)
            cmd.Parameters.Add(nombre, tipo).Value = valor ?? DBNull.Value;
        using var rdr = cmd.ExecuteReader();
        while (rdr.Read())
        {
            var fila = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < rdr.FieldCount; i++)
                fila[rdr.GetName(i)] = rdr.IsDBNull(i) ? null : rdr.GetValue(i);
            filas.Add(fila);
        }
        return filas;
    }

    private static int Entero(object v) => v == null ? 0 : Convert.ToInt32(v);

    // La primera de las columnas nombradas que traiga la fila (los scripts del producto nombran algunas de dos maneras).
    private static object Columna(Dictionary<string, object> fila, params string[] nombres)
    {
        foreach (var n in nombres)
            if (fila.TryGetValue(n, out var v)) return v;
        return null;
    }

    /// <summary>
    /// El usuario por su login, con la sigla de su tipo (SUPER, ADM, EMP, COM) según SistemaUsuarioTipo. Null si no existe.
    /// </summary>
    public UsuarioAut UsuarioAutenticacion(string login)
    {
        var filas = Consultar(
            "SELECT ua.idUsuario, ua.loginUsuario, ua.claveUsuario, t.contracturaTipoUsuario " +
            "FROM AutoServicio.dbo.UsuariosAutenticacion ua " +
            "LEFT JOIN AutoServicio.dbo.SistemaUsuarioTipo t ON t.idTipoUsuario = ua.idTipoUsuario " +
            "WHERE ua.loginUsuario = @login",
            ("@login", SqlDbType.VarChar, login));
        if (filas.Count == 0) return null;
        var f = filas[0];
        return new UsuarioAut(Entero(f["idUsuario"]), f["loginUsuario"]?.ToString(), f["claveUsuario"]?.ToString() ?? "",
                              f["contracturaTipoUsuario"]?.ToString()?.Trim() ?? "");
    }

    public int CambiarClave(string login, string clave)
    {
        using var cn = new SqlConnection(_conexion);
        cn.Open();
        using var cmd = new SqlCommand("UPDATE AutoServicio.dbo.UsuariosAutenticacion SET claveUsuario = @clave WHERE loginUsuario = @login", cn);
        cmd.Parameters.Add("@clave", SqlDbType.VarChar).Value = clave;
        cmd.Parameters.Add("@login", SqlDbType.VarChar).Value = login;
        return cmd.ExecuteNonQuery();
    }

    /// <summary>
    /// Claim "contratos": los contratos del usuario, si está activo en cada uno y su rol: idRol 2 es administrador ("ADM"),
    /// cualquier otro valor usuario ("EMP"), la misma regla del shell (UsuariosService).
    /// </summary>
    public List<object> ContratosDelToken(int idUsuario) =>
        Consultar("SELECT idContrato, activoContrato, idRol FROM AutoServicio.dbo.UsuariosContratos WHERE idUsuario = @id",
                  ("@id", SqlDbType.Int, idUsuario))
        .Select(f => (object)new Dictionary<string, object>
        {
            ["idContrato"] = Entero(f["idContrato"]),
            ["activo"] = Entero(f["activoContrato"]) == 1,
            ["rol"] = Entero(f["idRol"]) == 2 ? "ADM" : "EMP"
        }).ToList();

    /// <summary>
    /// Claim "empresas": por cada (contrato, empresa) de UsuariosEmpresas, los módulos activos del usuario con su perfil
    /// "idModulo|sigla|idPerfil".
    /// </summary>
    public List<object> EmpresasDelToken(int idUsuario) =>
        Consultar("SELECT * FROM AutoServicio.dbo.UsuariosEmpresas WHERE idUsuario = @id", ("@id", SqlDbType.Int, idUsuario))
        .GroupBy(f => (Entero(f["idContrato"]), Entero(f["idEmpresa"])))
        .Select(g => (object)new Dictionary<string, object>
        {
            ["idContrato"] = g.Key.Item1,
            ["idEmpresa"] = g.Key.Item2,
            ["numLegal"] = Columna(g.First(), "numeroLegalEmpresa", "numeroLegal")?.ToString()?.Trim() ?? "",
            ["repLegal"] = g.Any(f => Entero(Columna(f, "representanteLegalEmpresa", "representanteLegal")) == 1),
            ["modulos"] = g.Where(f => Entero(f["activoModulo"]) == 1).Select(f =>
            {
                var codigo = Entero(f["idModulo"]);
                var sigla = SiglaPorCodigo.GetValueOrDefault(codigo, codigo.ToString());
                return new Dictionary<string, object> { ["modulo"] = sigla, ["perfil"] = $"{codigo}|{sigla}|{Entero(f["idPerfil"])}" };
            }).ToList()
        }).ToList();

    /// <summary>
    /// contrato/leer/{idUsuario}: los contratos del usuario (columnas de Contratos más idUsuario e idRol).
    /// </summary>
    public List<Dictionary<string, object>> ContratosDeUsuario(int idUsuario)
    {
        var lista = new List<Dictionary<string, object>>();
        foreach (var uc in Consultar("SELECT idContrato, idUsuario, idRol FROM AutoServicio.dbo.UsuariosContratos WHERE idUsuario = @id",
                                     ("@id", SqlDbType.Int, idUsuario)))
            foreach (var c in Contratos(Entero(uc["idContrato"])))
            {
                c["idUsuario"] = uc["idUsuario"];
                c["idRol"] = uc["idRol"];
                lista.Add(c);
            }
        return lista;
    }

    /// <summary>
    /// contrato/leer/v2/{idContrato}: un contrato, o todos con 0.
    /// </summary>
    public List<Dictionary<string, object>> Contratos(int idContrato) =>
        idContrato == 0
            ? Consultar("SELECT * FROM AutoServicio.dbo.Contratos")
            : Consultar("SELECT * FROM AutoServicio.dbo.Contratos WHERE idContrato = @id", ("@id", SqlDbType.Int, idContrato));

    /// <summary>
    /// empresa/leer/{idUsuario}: las empresas (ContratosEmpresas) a las que el usuario tiene acceso en UsuariosEmpresas.
    /// </summary>
    public List<Dictionary<string, object>> EmpresasDeUsuario(int idUsuario)
    {
        var lista = new List<Dictionary<string, object>>();
        var pares = Consultar("SELECT idContrato, idEmpresa FROM AutoServicio.dbo.UsuariosEmpresas WHERE idUsuario = @id",
                              ("@id", SqlDbType.Int, idUsuario))
            .Select(f => (Entero(f["idContrato"]), Entero(f["idEmpresa"]))).Distinct();
        foreach (var (idContrato, idEmpresa) in pares)
            lista.AddRange(Consultar("SELECT * FROM AutoServicio.dbo.ContratosEmpresas WHERE idContrato = @c AND idEmpresa = @e",
                                     ("@c", SqlDbType.Int, idContrato), ("@e", SqlDbType.Int, idEmpresa)));
        return lista;
    }

    /// <summary>
    /// empresa/leer/v2/{idEmpresa}: una empresa, o todas con 0.
    /// </summary>
    public List<Dictionary<string, object>> Empresas(int idEmpresa) =>
        idEmpresa == 0
            ? Consultar("SELECT * FROM AutoServicio.dbo.ContratosEmpresas")
            : Consultar("SELECT * FROM AutoServicio.dbo.ContratosEmpresas WHERE idEmpresa = @id", ("@id", SqlDbType.Int, idEmpresa));

    /// <summary>
    /// instancia/list1/{idContrato}: {Contrato, Instancia = "DataSource&&&InitialCatalog&&&User&&&Password", Descripcion}.
    /// La instancia de un contrato es el servidor que guarda sus datos: si el contrato está en AutoServicio y sus empresas
    /// en PELDAREX de este mismo servidor SQL, la respuesta es este servidor, catálogo PELDAREX, con el usuario y la clave
    /// de este stand-in. Null si no.
    /// </summary>
    public Dictionary<string, object> Instancia(int idContrato)
    {
        var contratos = Contratos(idContrato);
        if (idContrato == 0 || contratos.Count == 0) return null;
        if (Consultar("SELECT TOP 1 rut FROM PELDAREX.dbo.Empresas WHERE id_contrato = @id", ("@id", SqlDbType.Int, idContrato)).Count == 0)
            return null;
        return new Dictionary<string, object>
        {
            ["Contrato"] = idContrato.ToString(),
            ["Instancia"] = $"{_servidor}&&&PELDAREX&&&{_usuario}&&&{_clave}",
            ["Descripcion"] = Columna(contratos[0], "rutCliente")?.ToString() ?? idContrato.ToString()
        };
    }

    /// <summary>
    /// usuario/leer/{idUsuario}: el usuario (UsuariosAutenticacion con su ficha de Usuarios y el nombre de su tipo), con
    /// los nombres JSON de UsuarioEntidad.
    /// </summary>
    public List<Dictionary<string, object>> Usuario(int idUsuario) =>
        Consultar("SELECT ua.idUsuario, u.nombreUsuario, u.apellidoUsuario, u.direccionUsuario, u.idPais, u.fonoUsuario, " +
                  "u.correoAlternativoUsuario AS correoAlternativo, u.grupoIndexador, ua.idTipoUsuario, t.nombreTipoUsuario, " +
                  "ua.loginUsuario, ua.claveUsuario, u.idComuna, u.idRegion, u.identificacionNacionalUsuario, " +
                  "u.tipoIdentificacionNacionalUsuario " +
                  "FROM AutoServicio.dbo.UsuariosAutenticacion ua " +
                  "LEFT JOIN AutoServicio.dbo.Usuarios u ON u.idUsuario = ua.idUsuario " +
                  "LEFT JOIN AutoServicio.dbo.SistemaUsuarioTipo t ON t.idTipoUsuario = ua.idTipoUsuario " +
                  "WHERE ua.idUsuario = @id",
                  ("@id", SqlDbType.Int, idUsuario));

    /// <summary>
    /// sistema/listar_usuario_tipo: las filas de SistemaUsuarioTipo (nombres JSON de TipoUsuarioEntidad).
    /// </summary>
    public List<Dictionary<string, object>> TiposUsuario() =>
        Consultar("SELECT idTipoUsuario, nombreTipoUsuario, contracturaTipoUsuario, descripcionTipoUsuario " +
                  "FROM AutoServicio.dbo.SistemaUsuarioTipo");
}
