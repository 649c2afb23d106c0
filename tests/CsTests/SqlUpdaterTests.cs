using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using Peldarex.SqlUpdater;
using TestSupport;
using Xunit;

namespace CsTests
{
    // 002 SqlUpdater contra el sustituto de SQL Server (stubs/SqlServer).
    public class SqlUpdaterTests
    {
        private class PaqueteContador : ISqlUpdaterQueryWithHalfInitialCatalog
        {
            public Type SqlUpdaterType => typeof(ISqlUpdaterQueryWithHalfInitialCatalog);
            public PackageManifest Manifest => new PackageManifest("ven", "SUMA_CONTADOR", "agrega una fila al contador", "v1.0.1", new DateTime(2026, 12, 1, 9, 0, 0), "pruebas");
            public string HalfInitialCatalog => "PELDAREX_";
            public string GetQuery() => "INSERT INTO dbo.Contador (n, categoria) VALUES (1, 'CATEGORIA')\r\nGO\r\nUPDATE dbo.Contador SET n = n + 1";
        }

        private static object Valor(ServidorSqlPrueba servidor, string sql)
        {
            using (var cn = new SqlConnection(servidor.CadenaConexion()))
            using (var cmd = new SqlCommand(sql, cn))
            {
                cn.Open();
                return cmd.ExecuteScalar();
            }
        }

        [Fact]
        public void PaqueteCorreUnaVezYQuedaRegistrado()
        {
            var servidor = ServidorSqlPrueba.Compartido;
            const int numeroLegal = 71000001;
            Valor(servidor, "CREATE DATABASE PELDAREX_71000001");
            Valor(servidor, "CREATE TABLE PELDAREX_71000001.dbo.Contador (n int, categoria varchar(20))");
            var conexion = new MsSqlConnectionStringData(servidor.Servidor, "master", "sa", "prueba");
            var paquetes = new List<ISqlUpdaterQuery> { new PaqueteContador() };

            new SqlUpdater(paquetes, numeroLegal, conexion).UpdateQueries();
            new SqlUpdater(paquetes, numeroLegal, conexion).UpdateQueries();

            Assert.Equal(1, Valor(servidor, "SELECT COUNT(*) FROM PELDAREX_71000001.dbo.Contador"));
            Assert.Equal(2, Valor(servidor, "SELECT n FROM PELDAREX_71000001.dbo.Contador WHERE categoria = 'CATEGORIA'"));
            Assert.Equal("v1.0.1", Valor(servidor, "SELECT paqueteVersion FROM master.dbo.PeldarexControlActualizacion " +
                                                     "WHERE modulo = 'ven' AND baseDatos = 'PELDAREX_71000001' AND paqueteNombre = 'SUMA_CONTADOR'"));
        }
    }
}
