using System;
using System.Data.SqlClient;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Threading;
using Peldarex.Api1;
using Peldarex.Api1.Autoservicio;
using Peldarex.ObusTokenV2.Utils;
using TestSupport;
using Xunit;

namespace CsTests
{
    /// <summary>
    /// El cliente Api1 contra un HttpListener local que responde según la ruta.
    /// </summary>
    public class Api1ClienteTests : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _base;

        public Api1ClienteTests()
        {
            var puerto = 20000 + new Random().Next(20000);
            _base = $"http://127.0.0.1:{puerto}";
            _listener.Prefixes.Add(_base + "/");
            _listener.Start();
            new Thread(Atender) { IsBackground = true }.Start();
            Settings1.Default.BaseUrlApi1 = _base;
        }

        private void Atender()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                var ruta = ctx.Request.Url.AbsolutePath;
                string cuerpo = null;
                if (ctx.Request.Headers["Authorization"] != "bearer tk")
                    ctx.Response.StatusCode = 401;
                else if (ruta == "/peldarex/autoservicio/contrato/leer/5")
                    cuerpo = "[{\"idContrato\":12,\"rutCliente\":76123456,\"descripcionContrato\":\"Norte\",\"activoContrato\":true}]";
                else if (ruta == "/peldarex/autoservicio/empresa/leer/v2/7")
                    cuerpo = "[{\"idContrato\":12,\"idEmpresa\":7,\"numeroLegal\":\"76123456\",\"dv\":\"K\",\"razonSocial\":\"ACME SpA\"}]";
                else if (ruta == "/peldarex/autoservicio/instancia/list1/12")
                    cuerpo = "{\"Contrato\":\"12\",\"Instancia\":\"srv&&&PELDAREX_76123456&&&usr&&&pwd\",\"Descripcion\":\"Norte\"}";
                else if (ruta == "/peldarex/autoservicio/instancia/list1/99")
                    ctx.Response.StatusCode = 204;
                else
                    ctx.Response.StatusCode = 500;
                if (cuerpo != null)
                {
                    var bytes = Encoding.UTF8.GetBytes(cuerpo);
                    ctx.Response.ContentType = "application/json";
                    ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                }
                ctx.Response.Close();
            }
        }

        public void Dispose() => _listener.Close();

        [Fact]
        public void LeeContratosEmpresasEInstancia()
        {
            var contratos = PeldarexContratos.Listar("tk", out var err1, 5);
            Assert.Equal("", err1);
            Assert.Equal(12, Assert.Single(contratos).IdContrato);
            Assert.Equal(76123456, contratos[0].RutCliente);

            var empresas = PeldarexEmpresas.Listar2("tk", out var err2, 7);
            Assert.Equal("", err2);
            Assert.Equal("ACME SpA", Assert.Single(empresas).RazonSocial);

            var instancia = PeldarexInstancias.ObtenerInstancia("tk", out var err3, 12);
            Assert.Equal("", err3);
            Assert.Equal("srv", instancia.DataSource);
            Assert.Equal("PELDAREX_76123456", instancia.InitialCatalog);
            Assert.Equal("pwd", instancia.Password);
        }

        [Fact]
        public void ErroresDelServidorQuedanEnErrorMsj()
        {
            var contratos = PeldarexContratos.Listar("otro", out var noAutorizado, 5);
            Assert.Empty(contratos);
            Assert.NotEqual("", noAutorizado);

            var empresas = PeldarexEmpresas.Listar("tk", out var errorServidor, 1);
            Assert.Empty(empresas);
            Assert.NotEqual("", errorServidor);

            PeldarexInstancias.ObtenerInstancia("tk", out var vacia, 99);
            Assert.NotEqual("", vacia);
        }

        [Fact]
        public void ListaUsuarioYTiposDeUsuarioDelStandIn()
        {
            var login = "api1_" + Guid.NewGuid().ToString("N").Substring(0, 8) + "@prueba.cl";
            int idUsuario;
            using (var cn = new SqlConnection(ServidorSqlPrueba.Compartido.CadenaConexion("AutoServicio")))
            using (var cmd = new SqlCommand("INSERT INTO UsuariosAutenticacion (loginUsuario, claveUsuario, idTipoUsuario) VALUES (@login, 'Clave-123', 2); " +
                                            "INSERT INTO Usuarios (idUsuario, nombreUsuario, correoAlternativoUsuario) VALUES (SCOPE_IDENTITY(), 'Ana', 'ana@otro.cl'); " +
                                            "SELECT idUsuario FROM UsuariosAutenticacion WHERE loginUsuario = @login", cn))
            {
                cmd.Parameters.AddWithValue("@login", login);
                cn.Open();
                idUsuario = (int)cmd.ExecuteScalar();
            }
            var web = ServidorWebPrueba.Compartido;
            Settings1.Default.BaseUrlApi1 = web.Url;
            string respuesta;
            using (var http = new HttpClient())
                respuesta = http.PostAsync(web.Url + "/oauth2/v2/token", new StringContent("{\"userId\":\"" + login + "\",\"userPassword\":\"Clave-123\"}", Encoding.UTF8, "application/json"))
                                .Result.Content.ReadAsStringAsync().Result;
            Assert.True(ObusTokenV2Converter.TryFormatRawTokenV2(respuesta, out var token));

            var usuario = PeldarexUsuario.Listar(token, out var err1, idUsuario);
            Assert.Equal("", err1);
            Assert.Equal(idUsuario, usuario.Id);
            Assert.Equal("Ana", usuario.Nombre);
            Assert.Equal("ana@otro.cl", usuario.Correo);
            Assert.Equal("Administrador", usuario.NombreTipoUsuario);
            PeldarexUsuario.Listar(token, out var ajeno, idUsuario + 1);
            Assert.NotEqual("", ajeno);

            var tipos = PeldarexTipoUsuario.Listar(token, out var err2);
            Assert.Equal("", err2);
            Assert.Contains(tipos, t => t.Id == 2 && t.Contractura == "ADM");
        }
    }
}
