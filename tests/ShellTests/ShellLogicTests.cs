using System.Text;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.ViewModels;
using Microsoft.Data.SqlClient;
using NSubstitute;
using TestSupport;
using Xunit;

// ConfigServiceTests cambia HOME del proceso: nada corre en paralelo.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ShellTests;

public class RolesTests
{
    [Fact]
    public async Task RecargarEmpresas_SuperSinAdmin_VeTodasAunqueHayaRestriccion()
    {
        // ResolverRolesAsync entrega (esAdmin, esSuper). Un super que no es admin ve todas las
        // empresas aunque el contrato restrinja a los admin; con el orden cambiado vería solo las suyas.
        var sql = Substitute.For<ISesionSqlService>();
        sql.ResolverRolesAsync("ana", 7).Returns((esAdmin: false, esSuper: true));
        sql.ListarEmpresasUsuarioAsync("ana", Arg.Any<bool>(), Arg.Any<int>(), 7)
           .Returns(new List<Empresa> { new() { IdEmpresa = 1, RazonSocial = "Uno" } });
        var config = Substitute.For<IConfigService>();
        config.VisibilidadEmpresasPorUsuarioHabilitada().Returns(true);
        var sesion = new SesionUsuario { Login = "ana" };

        var ok = await new EmpresasSesionService(sql, config, sesion, Substitute.For<ILoggerService>()).RecargarAsync(7);

        Assert.True(ok);
        await sql.Received(1).ListarEmpresasUsuarioAsync("ana", true, 0, 7);
    }
}

public class PerfilUsuarioTests
{
    [Theory]
    [InlineData("Contabilidad")]
    [InlineData("Rinde Online")]
    public async Task SinConexionOModuloSinPerfil_NoDaAcceso(string modulo)
    {
        // La puerta de perfil por módulo no se abre cuando no puede leer el perfil.
        var config = Substitute.For<IConfigService>();
        config.LeerConexionSql().Returns((ConexionSqlInfo?)null);
        var svc = new PerfilUsuarioService(config, Substitute.For<ILoggerService>());
        Assert.False(await svc.TienePerfilModuloAsync("ana", 76377910, modulo));
    }
}

public class JwtHelperTests
{
    private static string Token(string payloadJson)
    {
        var b64 = Convert.ToBase64String(Encoding.UTF8.GetBytes(payloadJson)).TrimEnd('=').Replace('+', '-').Replace('/', '_');
        return $"eyJhbGciOiJIUzI1NiJ9.{b64}.firma";
    }

    [Fact]
    public void LeeIdusrYTusr()
    {
        var t = Token("{\"idusr\":42,\"tusr\":\"SUPER\"}");
        Assert.Equal(42, JwtHelper.ObtenerIdUsuario(t));
        Assert.True(JwtHelper.EsSuperUsuario(t));
    }

    [Fact]
    public void TokenSinTusrSuper_NoEsSuper()
    {
        Assert.False(JwtHelper.EsSuperUsuario(Token("{\"idusr\":\"42\",\"tusr\":\"ADM\"}")));
        Assert.Null(JwtHelper.ObtenerIdUsuario("no-es-un-jwt"));
    }
}

public class RutChilenoTests
{
    [Theory]
    [InlineData("12.345.678-5", true)]
    [InlineData("12345678-4", false)]
    [InlineData("10000013-k", true)]
    [InlineData("", false)]
    public void EsValido(string rut, bool esperado) => Assert.Equal(esperado, RutChileno.EsValido(rut));

    [Fact]
    public void Formatear_PonePuntosYGuion() => Assert.Equal("76.377.910-6", RutChileno.Formatear("763779106"));
}

public class VisibilidadEmpresasTests
{
    [Theory]
    [InlineData(false, true, false, true, true)]   // super del contrato: siempre todas
    [InlineData(false, false, true, true, true)]   // super Peldarex: siempre todas
    [InlineData(true, false, false, false, true)]  // admin sin restricción: todas
    [InlineData(true, false, false, true, false)]  // admin con restricción: solo las asignadas
    [InlineData(false, false, false, false, false)] // usuario: solo las asignadas
    public void VerTodas(bool admin, bool super, bool superPeldarex, bool restriccion, bool esperado)
        => Assert.Equal(esperado, VisibilidadEmpresas.VerTodas(admin, super, superPeldarex, restriccion));
}

public class ValidacionContratoTests
{
    [Theory]
    [InlineData("2.0.7.41", "2.0.7.40", true)]
    [InlineData("2.1", "2.0.9.9", true)]
    [InlineData("2.0.7.40", "2.0.7.40", false)]
    [InlineData("", "2.0.7.40", false)]
    public void RequiereActualizacionMenu(string servidor, string local, bool esperado)
        => Assert.Equal(esperado, ValidacionContratoService.RequiereActualizacionMenu(servidor, local));

    [Theory]
    [InlineData("76377910", true, true)]
    [InlineData("76377910", false, false)]
    [InlineData("  ", true, false)]
    public void ExigirMatchPorRut(string numeroLegal, bool habilitada, bool esperado)
        => Assert.Equal(esperado, ValidacionContratoService.ExigirMatchPorRut(numeroLegal, habilitada));
}

public class PeldarexEncryptionTests
{
    [Fact]
    public void IdaYVuelta()
    {
        var cifrado = PeldarexEncryption.Encriptar("clave ñandú 123");
        Assert.NotEqual("clave ñandú 123", cifrado);
        Assert.Equal("clave ñandú 123", PeldarexEncryption.Desencriptar(cifrado));
    }

    [Fact]
    public void TextoNoCifrado_DevuelveVacio() => Assert.Equal("", PeldarexEncryption.Desencriptar("no base64!"));
}

public sealed class ConfigServiceTests : IDisposable
{
    private readonly string _home = Directory.CreateTempSubdirectory("shelltests").FullName;
    private readonly string? _homeAnterior = Environment.GetEnvironmentVariable("HOME");

    public ConfigServiceTests()
    {
        // MyDocuments sale de $HOME/Documents, y solo si la carpeta existe.
        Environment.SetEnvironmentVariable("HOME", _home);
        Directory.CreateDirectory(Path.Combine(_home, "Documents"));
        Assert.StartsWith(_home, RutaIni());
    }

    public void Dispose()
    {
        Environment.SetEnvironmentVariable("HOME", _homeAnterior);
        Directory.Delete(_home, true);
    }

    private static string RutaIni() => Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Peldarex", "Menu_Principal", "config.ini");

    [Fact]
    public void GuardaYLeeSeleccionYConexion()
    {
        var cfg = new ConfigService();
        cfg.GuardarSeleccionRecordada(12, 76377910, "Empresa Uno");
        cfg.GuardarConexionSql("127.0.0.1,14330", "sa", "secreta", "76377910");

        var otra = new ConfigService();
        Assert.Equal(new SeleccionRecordada(12, 76377910, "Empresa Uno"), otra.LeerSeleccionRecordada());
        var con = otra.LeerConexionSql()!;
        Assert.Equal("127.0.0.1,14330", con.Servidor);
        Assert.Equal("secreta", PeldarexEncryption.Desencriptar(con.PassCifrado));
        Assert.DoesNotContain("secreta", File.ReadAllText(RutaIni()));
    }

    [Fact]
    public void FlagsDeValidacion_EncendidosSalvoHabilitadoCero()
    {
        var cfg = new ConfigService();
        Assert.True(cfg.ValidacionVersionMenuHabilitada());
        Directory.CreateDirectory(Path.GetDirectoryName(RutaIni())!);
        File.WriteAllText(RutaIni(), "; comentario\n[VALIDARVERSIONMENU]\nHABILITADO = 0\n[VALIDARPARAMETROS]\nHABILITADO=1\n");
        Assert.False(cfg.ValidacionVersionMenuHabilitada());
        Assert.True(cfg.ValidacionParametrosContratoHabilitada());
    }

    [Fact]
    public void LoginRecordado_SoloConRecordar()
    {
        var cfg = new ConfigService();
        cfg.GuardarLogin("ana@ejemplo.cl", "clave1", recordar: true);
        Assert.Equal(new LoginRecordado("ana@ejemplo.cl", "clave1", true), cfg.LeerLoginRecordado());
        cfg.LimpiarLogin();
        Assert.Equal(LoginRecordado.Vacio, cfg.LeerLoginRecordado());
    }
}

public class FactoresPersistenciaTests
{
    [Fact]
    public async Task Tramo_SeGuardaYSeLeeDeVuelta()
    {
        var config = Substitute.For<IConfigService>();
        // El stand-in de SQL Server no habla TLS: Encrypt=false va junto al servidor de la configuración.
        config.LeerConexionSql().Returns(new ConexionSqlInfo(ServidorSqlPrueba.Compartido.Servidor + ";Encrypt=false", "sa", "", "0"));
        var log = Substitute.For<ILoggerService>();

        var (ok, mensaje) = await new PersistenciaService(config, log).GuardarFactorAsync(3, "TRAMO 3", 0, "MARZO", 2031, "TRAMOS", hasta: 30.5m, factor: 0.08m, rebaja: 1.74m);

        Assert.True(ok, mensaje);
        var tramo = Assert.Single(await new FactoresService(config, log).ListarAsync("MARZO", 2031, "TRAMOS"));
        Assert.Equal((3, 30.5m, 0.08m, 1.74m), (tramo.Codigo, tramo.Hasta, tramo.Factor, tramo.Rebaja));
    }

    [Fact]
    public void MesCambiadoDuranteUnaCarga_LaGrillaQuedaSoloConElUltimo()
    {
        // Cada cambio de mes recarga sin esperar la carga anterior; la de MAYO termina después de la de JUNIO.
        SynchronizationContext.SetSynchronizationContext(null);
        var factores = Substitute.For<IFactoresService>();
        var mayo = new TaskCompletionSource<List<FactorRow>>();
        var junio = new TaskCompletionSource<List<FactorRow>>();
        factores.ListarAsync("MAYO", Arg.Any<int>(), "FACTORES").Returns(mayo.Task);
        factores.ListarAsync("JUNIO", Arg.Any<int>(), "FACTORES").Returns(junio.Task);
        var vm = new TabFactoresViewModel(factores, Substitute.For<IPersistenciaService>(), Substitute.For<IBalloonService>(), Substitute.For<ILoggerService>());

        vm.Mes = "JUNIO";
        junio.SetResult(new List<FactorRow> { new() { Codigo = 6 } });
        mayo.SetResult(new List<FactorRow> { new() { Codigo = 5 } });

        Assert.Equal(6, Assert.Single(vm.Factores).Codigo);
    }
}

public class UsuariosTests
{
    [Fact]
    public async Task UsuarioElegidoDeLaLista_CargaSuRutYDv()
    {
        // Guardar escribe el RUT y DV del formulario sobre el usuario: al elegirlo deben quedar los suyos.
        var config = Substitute.For<IConfigService>();
        config.LeerConexionSql().Returns(new ConexionSqlInfo(ServidorSqlPrueba.Compartido.Servidor + ";Encrypt=false", "sa", "", "0"));
        using var sql = new SqlConnection(ServidorSqlPrueba.Compartido.CadenaConexion("PELDAREX") + ";Encrypt=false");
        await sql.OpenAsync();
        await new SqlCommand("INSERT INTO Usuarios (login, nombre, rut, dv, activo, rutcliente) VALUES ('rosa@pampa.cl', 'ROSA', 12345678, '5', 1, 7731)", sql).ExecuteNonQueryAsync();
        var usuarios = new UsuariosService(config, Substitute.For<ILoggerService>(), Substitute.For<IAuthService>());
        var rosa = Assert.Single(await usuarios.ListarPorContratoAsync(0, 7731, false, "ana@pampa.cl"));
        var vm = new TabUsuariosViewModel(Substitute.For<IPersistenciaService>(), Substitute.For<IBalloonService>(), Substitute.For<ILoggerService>(),
            usuarios, Substitute.For<IParametrosUsuarioService>(), new SesionUsuario { Login = "ana@pampa.cl" }, Substitute.For<IServiceProvider>());

        vm.SeleccionarUsuarioCommand.Execute(rosa);

        Assert.Equal(("12345678", "5"), (vm.Rut, vm.Dv));
    }
}

public class EmpresaPersistenciaTests
{
    [Fact]
    public async Task EmpresaEditada_ElEspejoGuardaElCodigoDelPaisElegido()
    {
        // PELDAREX.dbo.Empresas guarda el país como código (el menú VB lo lee como número): Argentina es 54 en
        // SistemaPaises. Con el nombre sin resolver, toda empresa quedaba con 56.
        var servidor = ServidorSqlPrueba.Compartido.Servidor + ";Encrypt=false";
        var config = Substitute.For<IConfigService>();
        config.LeerConexionSql().Returns(new ConexionSqlInfo(servidor, "sa", "", "0"));
        config.LeerConexionAdmin().Returns(new ConexionSqlInfo(servidor, "sa", "", ""));
        using var sql = new SqlConnection(ServidorSqlPrueba.Compartido.CadenaConexion("AutoServicio") + ";Encrypt=false");
        await sql.OpenAsync();
        await new SqlCommand("INSERT INTO ContratosEmpresas (idContrato, numeroLegal, activo) VALUES (931, '76444444', 1)", sql).ExecuteNonQueryAsync();

        var (ok, mensaje, _) = await new PersistenciaService(config, Substitute.For<ILoggerService>()).GuardarEmpresaCompletaAsync(
            931, 1, "76444444", "4", "PAMPA SA", "PAMPA", "COMERCIO", "CALLE 1", "SANTIAGO", "13", "1", "Argentina", "a@pampa.cl", esNuevo: false);

        Assert.True(ok, mensaje);
        Assert.Equal("54", await new SqlCommand("SELECT pais FROM PELDAREX.dbo.Empresas WHERE rut = 76444444", sql).ExecuteScalarAsync());
    }
}
