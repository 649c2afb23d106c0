using System;
using System.Text;
using Peldarex.ObusTokenV2.Client;
using Peldarex.ObusTokenV2.User;
using Peldarex.ObusTokenV2.Utils;
using Xunit;

namespace CsTests
{
    public class ObusTokenV2Tests
    {
        private static string Jwt(string payload)
        {
            string B64(string s) => Convert.ToBase64String(Encoding.UTF8.GetBytes(s)).TrimEnd('=').Replace('+', '-').Replace('/', '_');
            return B64("{\"alg\":\"none\"}") + "." + B64(payload) + ".firma";
        }

        [Fact]
        public void PayloadDelTokenDaUsuarioYCliente()
        {
            var token = Jwt("{\"idusr\":5,\"tusr\":\"ADM\",\"client_id\":\"menu\",\"contratos\":[{\"idContrato\":12,\"activo\":true,\"rol\":\"ADM\"}]," +
                            "\"empresas\":[{\"idContrato\":12,\"idEmpresa\":7,\"numLegal\":\"76123456\",\"modulos\":[{\"modulo\":\"ven\",\"perfil\":\"a|b|3\"}]}]}");

            var usuario = ObusTokenV2UserDataProvider.Get(token);
            Assert.True(usuario.DataOk);
            Assert.Equal(5, usuario.Usuario.IdUsuario);
            Assert.Equal("ADM", usuario.Usuario.TipoUsuario);
            Assert.Equal("ADM", Assert.Single(usuario.Usuario.UsuarioContratos).Rol);
            Assert.Equal("a|b|3", usuario.Usuario.UsuarioEmpresas[0].Modulos[0].Perfil);
            Assert.Equal("menu", ObusTokenV2ClientDataProvider.Get(token).client_id);
        }

        [Fact]
        public void TokenMalformadoDaInstanciaVacia()
        {
            var usuario = ObusTokenV2UserDataProvider.Get("no-es-un-token");
            Assert.NotNull(usuario.Usuario);
            Assert.False(usuario.DataOk);
            Assert.NotNull(ObusTokenV2ClientDataProvider.Get("a.%%%.c"));
        }

        [Fact]
        public void RespuestaDelServicioSeFormateaATokenLimpio()
        {
            var token = Jwt("{\"idusr\":1,\"tusr\":\"SUPER\"}");
            Assert.True(ObusTokenV2Converter.TryFormatRawTokenV2("{\"access_token\":\"" + token + "\",\"expires_in\":3600}", out var limpio));
            Assert.Equal(token, limpio);
            Assert.False(ObusTokenV2Converter.TryFormatRawTokenV2("{\"error\":\"invalid_grant\"}", out limpio));
            Assert.Equal("", limpio);
        }
    }
}
