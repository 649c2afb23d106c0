Imports System.Data.SqlClient
Imports DorriRex
Imports TestSupport

' Procedimientos de db/*.sql llamados por DorriRex Conexion: como primera palabra del lote con literales y por RPC con
' parámetros con nombre. El lote de factores y sp_empresaCrear se prueban por el código del menú (ConfiguracionTests).
Public Class ProcedimientosSqlTests
   Private Shared ReadOnly servidor As ServidorSqlPrueba = ServidorSqlPrueba.Compartido

   <Fact>
   Public Sub ProcedimientoConLiteralesYConParametrosConNombre()
      Dim cn As New Conexion(servidor.CadenaConexion("Peldarex"))
      Assert.True(cn.EjecutarSQL("INSERT INTO remFactores (periodo, mes, codigo, descripcion, tipodato, valor) VALUES (2032, 5, 1, 'UTM', 1, '64000')"))
      Dim porTexto = cn.ConsultarSQL("PELDAREX.DBO.sp_remFactoresCarga 5, 2032").Tables(0)
      Assert.Equal("UTM", Assert.Single(porTexto.Rows.Cast(Of DataRow))("descripcion"))
      Dim msj = ""
      Dim porNombre = cn.ObtenerObjeto("sp_remFactoresCarga",
                                       New List(Of SqlParameter) From {New SqlParameter("@periodo", 2032), New SqlParameter("@mes", 5)},
                                       CommandType.StoredProcedure, msj)
      Assert.Equal(1, porNombre)
   End Sub
End Class
