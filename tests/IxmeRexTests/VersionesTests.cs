using System.Collections.Generic;
using IxmeRex;
using Xunit;

namespace IxmeRexTests
{
    public class VersionesTests
    {
        [Fact]
        public void AlertaSoloCuandoLaVersionInstaladaDifiereDeLaBD()
        {
            Assert.True(ClsMetodos.VersionesDistintas("1.0.0.5", "1.0.0.4"));
            Assert.False(ClsMetodos.VersionesDistintas("1.0.0.5", "1.0.0.5"));
        }

        [Fact]
        public void SinVersionInstaladaLeidaNoHayAlerta()
        {
            Assert.False(ClsMetodos.VersionesDistintas("1.0.0.5", ""));
            Assert.False(ClsMetodos.VersionesDistintas("1.0.0.5", null));
        }

        [Fact]
        public void ModuloSinVersionLeidaQuedaNoInstalado()
        {
            var versiones = new Dictionary<string, string> { { "FIN", "2.1.0.3" } };

            Assert.Equal("N/Inst.", ClsMetodos.LeerClaveDiccionario("CON", ref versiones, "N/Inst."));
            Assert.Equal("2.1.0.3", ClsMetodos.LeerClaveDiccionario("FIN", ref versiones));
        }
    }
}
