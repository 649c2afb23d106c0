Imports System.Data
Imports System.Data.SqlClient
Imports DorriRex
Imports TestSupport

''' <summary>
''' El esquema y los procedimientos de db/*.sql, cargados por el sustituto de SQL Server, a través de
''' la clase Conexion de DorriRex y con el SQL que envía el menú.
''' </summary>
Public Class EsquemaDbTests

    ' El lote de guardaFactores (FrmMenuPrincipal.7.vb), tal como lo arma el menú.
    Private Const UpsertFactor As String =
        "   IF NOT EXISTS (SELECT codigo FROM PELDAREX.DBO.remFactores WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo)" &
        "  BEGIN   INSERT INTO PELDAREX.DBO.remFactores  (periodo,mes,codigo,descripcion,tipodato,valor,loging,fecing,logmod,fecmod)" &
        "   VALUES  (@periodo,@mes,@codigo,@descripcion,@tipodato,@valor,@login,GETDATE(),@login,GETDATE())  END  ELSE  BEGIN" &
        "  UPDATE PELDAREX.DBO.remFactores  SET valor = @valor  ,logmod = @login  ,fecmod = GETDATE()" &
        "  WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo  END"

    Private Shared Function Conectar(catalogo As String) As Conexion
        Return New Conexion(ServidorSqlPrueba.Compartido.CadenaConexion(catalogo))
    End Function

    Private Shared Function GuardarFactor(valor As String, login As String) As String
        Dim msj As String = ""
        Dim parametros As New List(Of SqlParameter) From {
            New SqlParameter("@periodo", 2031), New SqlParameter("@mes", 3), New SqlParameter("@codigo", 7),
            New SqlParameter("@descripcion", "UF"), New SqlParameter("@valor", valor),
            New SqlParameter("@tipodato", 1), New SqlParameter("@login", login)}
        Conectar("Peldarex").ObtenerObjeto(UpsertFactor, parametros, CommandType.Text, msj)
        Return msj
    End Function

    <Fact>
    Public Sub ElLoteDeFactoresInsertaYLuegoActualiza_YElCargadorLoDevuelve()
        Assert.Equal("", GuardarFactor("38,5", "ana"))
        Assert.Equal("", GuardarFactor("39,1", "bea"))

        Dim ds = Conectar("Peldarex").ConsultarSQL("PELDAREX.DBO.sp_remFactoresCarga  3, 2031")
        Dim filas = ds.Tables("TablaConsultada").Rows
        Assert.Equal(1, filas.Count)
        Assert.Equal("39,1", filas(0)("valor"))
        Assert.Equal("UF", filas(0)("descripcion"))
        Assert.Equal("ana", Conectar("Peldarex").ObtenerValor("SELECT loging FROM remFactores WHERE periodo = 2031 AND codigo = 7"))
        Assert.Equal("bea", Conectar("Peldarex").ObtenerValor("SELECT logmod FROM remFactores WHERE periodo = 2031 AND codigo = 7"))
    End Sub

    <Fact>
    Public Sub EmpresaCrearConParametrosConNombreDevuelveElIdNuevo()
        Dim crear = Function(rut As String)
                        Dim parametros As New List(Of SqlParameter) From {
                            New SqlParameter("@idContrato", 9101), New SqlParameter("@numeroLegal", rut),
                            New SqlParameter("@dv", "K"), New SqlParameter("@razonSocial", "EMPRESA " & rut),
                            New SqlParameter("@direccion", "CALLE 1"), New SqlParameter("@idComuna", 13101),
                            New SqlParameter("@idCiudad", DBNull.Value), New SqlParameter("@idRegion", 13),
                            New SqlParameter("@idPais", 56), New SqlParameter("@nombreFantasiaEmpresa", "FANTASIA"),
                            New SqlParameter("@giroEmpresa", "GIRO"), New SqlParameter("@emailEmpresa", "a@b.cl"),
                            New SqlParameter("@fonoEmpresa", "123")}
                        Return Convert.ToInt32(Conectar("AutoServicio").ObtenerObjeto("sp_empresaCrear", parametros, CommandType.StoredProcedure))
                    End Function

        Dim primero = crear("76000001")
        Dim segundo = crear("76000002")

        Assert.True(primero > 0)
        Assert.NotEqual(primero, segundo)
        Assert.Equal("EMPRESA 76000002", Conectar("AutoServicio").ObtenerValor("SELECT razonSocial FROM ContratosEmpresas WHERE idEmpresa = " & segundo))
        Assert.Equal("2", Conectar("AutoServicio").ObtenerValor("SELECT COUNT(idEmpresa) FROM ContratosEmpresas WHERE activo = 1 AND idContrato = 9101"))
    End Sub

End Class
