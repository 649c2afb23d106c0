Imports System.Data.SqlClient
Imports DorriRex
Imports TestSupport

' DorriRex Conexion contra el sustituto de SQL Server (stubs/SqlServer) con el esquema de db/*.sql.
Public Class ConexionTests
   Private Shared ReadOnly servidor As ServidorSqlPrueba = ServidorSqlPrueba.Compartido

   Private Shared Function BaseNueva() As String
      Dim nombre = "PRUEBA_" & Guid.NewGuid().ToString("N").Substring(0, 8)
      Dim cn As New Conexion(servidor.CadenaConexion())
      Assert.True(cn.EjecutarSQL("CREATE DATABASE " & nombre))
      Return nombre
   End Function

   <Fact>
   Public Sub EjecutaSentenciaYLeeValor()
      Dim cn As New Conexion(servidor.CadenaConexion(BaseNueva()))
      Assert.True(cn.EjecutarSQL("CREATE TABLE Clientes (rut int, nombre varchar(50))"))
      Assert.True(cn.EjecutarSQL("INSERT INTO Clientes (rut, nombre) VALUES (76123456, 'Ana')"))
      Assert.Equal("Ana", cn.ObtenerValor("SELECT nombre FROM dbo.Clientes WHERE rut = 76123456"))
      cn.CerrarBD()
   End Sub

   <Fact>
   Public Sub ConsultarSQLDevuelveLasFilasEnTablaConsultada()
      Dim cn As New Conexion(servidor.CadenaConexion(BaseNueva()))
      Assert.True(cn.EjecutarSQL("CREATE TABLE Clientes (rut int, nombre varchar(50)) " &
                                 "INSERT INTO Clientes VALUES (1, 'Ana') INSERT INTO Clientes VALUES (2, 'Luis')"))
      Dim ds = cn.ConsultarSQL("SELECT rut, nombre FROM Clientes ORDER BY rut")
      Dim tabla = ds.Tables("TablaConsultada")
      Assert.Equal(2, tabla.Rows.Count)
      Assert.Equal(2, tabla.Rows(1)("rut"))
      Assert.Equal("Luis", tabla.Rows(1)("nombre"))
   End Sub

   <Fact>
   Public Sub SentenciaQueFallaDevuelveFalseYVacio()
      Dim cn As New Conexion(servidor.CadenaConexion("PELDAREX"))
      Assert.False(cn.EjecutarSQL("UPDATE TablaQueNoExiste SET a = 1"))
      Assert.Equal(0, cn.ConsultarSQL("SELECT * FROM TablaQueNoExiste").Tables.Count)
      Assert.Equal("", cn.ObtenerValor("SELECT x FROM TablaQueNoExiste"))
   End Sub
End Class
