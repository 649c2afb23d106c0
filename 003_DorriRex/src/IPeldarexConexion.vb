Imports System.Data.SqlClient

''' <summary>
''' Operaciones de acceso a SQL Server que ofrece una conexión de Peldarex (la implementa Conexion).
''' </summary>
Public Interface IPeldarexConexion
   Sub EjecutaQuery(ByVal sql As String)
   Function EjecutarSQL(ByVal sql As String, Optional ByVal Nuevo As Boolean = False, Optional ByVal MostrarMsg As Boolean = True) As Boolean
   Function ObtenerDatos(ByVal sql As String, Optional ByVal TimeOut As Int32 = 40) As SqlDataReader
   Function ConsultarSQL(ByVal sqlQuery As Object) As DataSet
   Function ObtenerValor(ByVal sql As String) As String
   Function ObtenerObjeto(ByVal sql As String) As Object
   Function EjecutarProcedimiento(ByVal sql As String, ByVal Parametros As List(Of SqlParameter)) As Boolean
   Sub CerrarBD()
End Interface
