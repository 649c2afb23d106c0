using DorriRexCSharp;
using IxmeRex;
using Xunit;

namespace IxmeRexTests
{
    public class ArgumentosTests
    {
        [Fact]
        public void ArranqueDeTresCamposDaModuloVersionYTipo()
        {
            // Lo que envia el menu VB: sigla, version de la BD e INS
            string[] argumento = ClsMetodos.LeerArgumentos("CON&&&1.0.0.5&&&INS");

            Assert.Equal(new[] { "CON", "1.0.0.5", "INS" }, argumento);
        }

        [Fact]
        public void ArranqueDeCuatroCamposDaLaConexionConLaClaveDesencriptada()
        {
            var miBD = new ClsConexion();
            string claveCifrada = CifraSol.EncryptText("Clave#2026");

            miBD.CargarArgumentos(ClsMetodos.LeerArgumentos("76123456-7&&&127.0.0.1&&&sa&&&" + claveCifrada));

            Assert.Equal("76123456-7", miBD.rutempresa);
            Assert.Equal("127.0.0.1", miBD.mi_Servidor);
            Assert.Equal("sa", miBD.usuario);
            Assert.Equal("Clave#2026", miBD.pass);
        }
    }
}
