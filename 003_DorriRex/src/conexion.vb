Imports System.Data.SqlClient

''' <summary>
''' Wraps one SqlConnection; each method opens it when closed, and most close it again before
''' returning.
''' </summary>
Public Class Conexion
   Implements IDisposable
   Implements IPeldarexConexion

   Private conBD As SqlConnection
   Private disposedValue As Boolean
   Private sentencia As String = ""

   ''' <summary>
   ''' A constructor failure is reported through msj instead of thrown, leaving conBD as Nothing.
   ''' </summary>
   Public Sub New(ByVal strCon As String, Optional ByRef msj As String = "")
      Try
         conBD = New SqlConnection(strCon)
      Catch ex As Exception
         msj = ex.Message
      End Try
   End Sub

   ''' <summary>
   ''' Unlike EjecutarSQL, this leaves the connection open, so callers must call CerrarBD or
   ''' Dispose. Exceptions are passed on to the caller.
   ''' </summary>
   Public Sub EjecutaQuery(ByVal sql As String) Implements IPeldarexConexion.EjecutaQuery
      Try
         If conBD.State = ConnectionState.Closed Then
            conBD.Open()
         End If
         Dim cmd As New SqlCommand(sql, conBD)
         cmd.CommandTimeout = 90
         cmd.ExecuteNonQuery()
         ' The SQL is echoed to debug output only when a debugger is attached.
         If Debugger.IsAttached Then
            Debug.Print(sql)
         End If
      Catch ex As Exception
         Throw
      End Try

   End Sub
   ''' <summary>
   ''' Returns False on any exception. The Finally block closes the connection even if it was
   ''' already open before the call.
   ''' </summary>
   Public Function EjecutarSQL(ByVal sql As String, Optional ByVal Nuevo As Boolean = False, Optional ByVal MostrarMsg As Boolean = True) As Boolean Implements IPeldarexConexion.EjecutarSQL

      Try
         If conBD.State = ConnectionState.Closed Then
            conBD.Open()
         End If
         Dim cmd As New SqlCommand(sql, conBD)
         cmd.CommandTimeout = 90
         cmd.ExecuteNonQuery()
         Return True
      Catch ex As Exception
         Return False
      Finally
         If conBD.State = ConnectionState.Open Then
            conBD.Close()
         End If
      End Try

   End Function

   ''' <summary>
   ''' The connection is left open because the reader still needs it. The caller must close the
   ''' reader and then call CerrarBD. Returns Nothing on failure.
   ''' </summary>
   Public Function ObtenerDatos(ByVal sql As String, Optional ByVal TimeOut As Int32 = 40) As SqlDataReader Implements IPeldarexConexion.ObtenerDatos
      Dim row As SqlDataReader = Nothing

      Try
         If conBD.State = ConnectionState.Closed Then
            conBD.Open()
         End If

         Using cmd As New SqlCommand(sql, conBD)
            cmd.CommandTimeout = TimeOut
            row = cmd.ExecuteReader()
         End Using
      Catch ex As Exception
      Finally
      End Try

      Return row

   End Function

   ''' <summary>
   ''' On failure this returns an empty DataSet with no tables. On success the rows are in the table
   ''' "TablaConsultada".
   ''' </summary>
   Public Function ConsultarSQL(ByVal sqlQuery) As DataSet Implements IPeldarexConexion.ConsultarSQL
      Dim DS As DataSet = New DataSet()
      Try
         If conBD.State = ConnectionState.Closed Then
            conBD.Open()
         End If
         Dim DA As SqlDataAdapter
         DA = New SqlDataAdapter(sqlQuery, conBD)
         DA.Fill(DS, "TablaConsultada")
      Catch ex As Exception
      Finally
         If conBD.State = ConnectionState.Open Then
            conBD.Close()
         End If
      End Try
      Return DS

   End Function
   ''' <summary>
   ''' Returns "" on failure. The connection is closed before returning.
   ''' </summary>
   Public Function ObtenerValor(ByVal sql As String) As String Implements IPeldarexConexion.ObtenerValor
      Dim Valor As String = ""

      Try
         If conBD.State = ConnectionState.Closed Then
            conBD.Open()
         End If
         Dim cmd As New SqlCommand(sql, conBD)

         ' The first column of the first row is converted to String. No rows gives Nothing.
         Valor = cmd.ExecuteScalar
      Catch ex As Exception
      Finally
         If conBD.State = ConnectionState.Open Then
            conBD.Close()
         End If
      End Try

      Return Valor

   End Function

   ''' <summary>
   ''' Use tipo to run text or a stored procedure. Errors set msj and return Nothing.
   ''' </summary>
   Public Function ObtenerObjeto(ByVal sql As String, ByVal Parametros As List(Of SqlParameter), _
                                 ByVal tipo As System.Data.CommandType, Optional ByRef msj As String = "") As Object
      Dim Valor As Object = Nothing

      Try
         If conBD.State = ConnectionState.Closed Then
            conBD.Open()
         End If
         Dim cmd As New SqlCommand(sql, conBD)
         cmd.CommandType = tipo

         ' The parameters are attached to this command, so the same SqlParameter objects cannot be
         ' added to another command.
         For Each parametro As SqlParameter In Parametros
            cmd.Parameters.Add(parametro)
         Next
         Valor = cmd.ExecuteScalar
      Catch ex As Exception
         msj = ex.Message
      Finally
         If conBD.State = ConnectionState.Open Then
            conBD.Close()
         End If
      End Try

      Return Valor

   End Function
   Public Function ObtenerObjeto(ByVal sql As String) As Object Implements IPeldarexConexion.ObtenerObjeto
      Dim Valor As Object = Nothing

      Try
         If conBD.State = ConnectionState.Closed Then
            conBD.Open()
         End If
         Dim cmd As New SqlCommand(sql, conBD)

         Valor = cmd.ExecuteScalar
      Catch ex As Exception
         Throw
      Finally
         If conBD.State = ConnectionState.Open Then
            conBD.Close()
         End If
      End Try

      Return Valor

   End Function
   ''' <summary>
   ''' Returns True only when ExecuteNonQuery completes without an exception.
   ''' </summary>
   Public Function EjecutarProcedimiento(ByVal sql As String, ByVal Parametros As List(Of SqlParameter)) As Boolean Implements IPeldarexConexion.EjecutarProcedimiento
      Dim ok As Boolean = False
      Try
         If conBD.State = ConnectionState.Closed Then
            conBD.Open()
         End If
         Dim cmd As New SqlCommand(sql, conBD)
         cmd.CommandType = CommandType.StoredProcedure
         For Each parametro As SqlParameter In Parametros
            cmd.Parameters.Add(parametro)
         Next
         cmd.ExecuteNonQuery()
         ok = True
      Catch ex As Exception
      Finally
         If conBD.State = ConnectionState.Open Then
            conBD.Close()
         End If
      End Try
      Return ok
   End Function
   ''' <summary>
   ''' Guarda la sentencia que ObtenerDataset ejecuta después.
   ''' </summary>
   Public Sub SetSentencia(ByVal sql As String)
      sentencia = sql
   End Sub

   ''' <summary>
   ''' Ejecuta la sentencia de SetSentencia con ConsultarSQL: nunca Nothing; ante un error, un
   ''' DataSet sin tablas.
   ''' </summary>
   Public Function ObtenerDataset() As DataSet
      Return ConsultarSQL(sentencia)
   End Function

   Public Sub CerrarBD() Implements IPeldarexConexion.CerrarBD
      If conBD.State = ConnectionState.Open Then
         conBD.Close()
      End If
   End Sub


   ' IDisposable
   Protected Overridable Sub Dispose(disposing As Boolean)
      ' disposedValue makes repeated Dispose calls do nothing.
      If Not Me.disposedValue Then
         If disposing Then
            If Not conBD Is Nothing Then
               If (conBD.State = ConnectionState.Open) Then
                  conBD.Close()
               End If
               conBD.Dispose()
            End If
         End If
         Me.disposedValue = True
      End If
   End Sub

   ' This code added by Visual Basic to correctly implement the disposable pattern.
   Public Sub Dispose() Implements IDisposable.Dispose
      ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub
End Class
