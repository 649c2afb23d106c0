Imports System.Data.SqlClient
Imports DorriRex
Imports TestSupport

' Lotes y procedimientos de db/*.sql en el sustituto de SQL Server, por DorriRex Conexion.
Public Class ProcedimientosSqlTests
   Private Shared ReadOnly servidor As ServidorSqlPrueba = ServidorSqlPrueba.Compartido

   ' El lote de FrmMenuPrincipal.7.vb que guarda un factor de la grilla.
   Private Const UpsertFactor As String =
      "   IF NOT EXISTS (SELECT codigo FROM PELDAREX.DBO.remFactores WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo)" &
      "  BEGIN   INSERT INTO PELDAREX.DBO.remFactores  (periodo,mes,codigo,descripcion,tipodato,valor,loging,fecing,logmod,fecmod)" &
      "   VALUES  (@periodo,@mes,@codigo,@descripcion,@tipodato,@valor,@login,GETDATE(),@login,GETDATE())  END  ELSE  BEGIN" &
      "  UPDATE PELDAREX.DBO.remFactores  SET valor = @valor  ,logmod = @login  ,fecmod = GETDATE()" &
      "  WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo  END"

   Private Shared Function Factor(valor As String, login As String) As List(Of SqlParameter)
      Return New List(Of SqlParameter) From {
         New SqlParameter("@periodo", 2031), New SqlParameter("@mes", 3), New SqlParameter("@codigo", 7),
         New SqlParameter("@descripcion", "UF"), New SqlParameter("@valor", valor), New SqlParameter("@tipodato", 1),
         New SqlParameter("@login", login)}
   End Function

   <Fact>
   Public Sub UpsertDeFactorInsertaYLuegoActualiza()
      Dim cn As New Conexion(servidor.CadenaConexion("Peldarex"))
      Dim msj = ""
      cn.ObtenerObjeto(UpsertFactor, Factor("12,5", "ana"), CommandType.Text, msj)
      cn.ObtenerObjeto(UpsertFactor, Factor("13,75", "luis"), CommandType.Text, msj)
      Assert.Equal("", msj)
      Dim ds = cn.ConsultarSQL("SELECT valor, loging, logmod FROM remFactores WHERE periodo = 2031 AND mes = 3")
      Dim fila = Assert.Single(ds.Tables(0).Rows.Cast(Of DataRow))
      Assert.Equal("13,75", fila("valor"))
      Assert.Equal("ana", fila("loging"))
      Assert.Equal("luis", fila("logmod"))
   End Sub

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

   <Fact>
   Public Sub EmpresaCrearDevuelveElIdNuevo()
      Dim cn As New Conexion(servidor.CadenaConexion("AutoServicio"))
      Dim Crear = Function(rut As String)
                     Dim msj = ""
                     Dim id = cn.ObtenerObjeto("sp_empresaCrear", New List(Of SqlParameter) From {
                        New SqlParameter("@idContrato", 90), New SqlParameter("@numeroLegal", rut), New SqlParameter("@dv", "K"),
                        New SqlParameter("@razonSocial", "Empresa " & rut), New SqlParameter("@direccion", "Calle 1"),
                        New SqlParameter("@idComuna", 1), New SqlParameter("@idCiudad", DBNull.Value), New SqlParameter("@idRegion", 13),
                        New SqlParameter("@idPais", 1), New SqlParameter("@nombreFantasiaEmpresa", "E"), New SqlParameter("@giroEmpresa", "G"),
                        New SqlParameter("@emailEmpresa", "e@x.cl"), New SqlParameter("@fonoEmpresa", "1")}, CommandType.StoredProcedure, msj)
                     Assert.Equal("", msj)
                     Return Convert.ToInt32(id)
                  End Function
      Dim primero = Crear("76000001")
      Dim segundo = Crear("76000002")
      Assert.Equal(primero + 1, segundo)
      Assert.Equal("Empresa 76000002", cn.ObtenerValor("SELECT razonSocial FROM ContratosEmpresas WHERE idEmpresa = " & segundo))
   End Sub
End Class
