Imports System.Data.SqlClient

Namespace Peldarex
''' <summary>
''' Empresa de un contrato en la base de autoservicio (AutoServicio.ContratosEmpresas) y el cupo de
''' empresas que el contrato permite (ContratosDetallesErp.maxEmpresas).
''' </summary>
Public Class ClsEmpresasAdmin

    Private _bd As DorriRex.Conexion

    Public Property NumeroLegal As String
    Public Property Dv As String
    Public Property RazonSocial As String
    Public Property NombreFantasia As String
    Public Property GiroEmpresa As String
    Public Property Direccion As String
    Public Property IdCiudad As Integer
    Public Property IdRegion As Integer
    Public Property IdComuna As Integer
    Public Property IdPais As Integer
    Public Property FonoEmpresa As String
    Public Property EmailEmpresa As String
    Public Property Activo As Integer
    Public Property IdContrato As Integer

    Sub New(ByVal strCon As String)
        _bd = New DorriRex.Conexion(strCon)
    End Sub

    ''' <summary>
    ''' Empresas activas del contrato IdContrato. Ante un error entrega Integer.MaxValue, y entonces
    ''' no se puede crear ninguna (el cupo no se abre sin haber contado).
    ''' </summary>
    Public Function LeerCantidadEmpresas() As Integer
        Dim parametros As New List(Of SqlParameter)
        parametros.Add(New SqlParameter("@idContrato", IdContrato))
        Dim valor = _bd.ObtenerObjeto("SELECT COUNT(idEmpresa) FROM ContratosEmpresas WHERE activo = 1 AND idContrato = @idContrato", parametros, CommandType.Text)
        If IsNothing(valor) OrElse IsDBNull(valor) Then Return Integer.MaxValue
        Return CInt(valor)
    End Function

    ''' <summary>
    ''' Máximo de empresas que permite el contrato IdContrato. Sin fila o ante un error entrega 0, y
    ''' entonces no se puede crear ninguna.
    ''' </summary>
    Public Function LimiteCantidadEmpresas() As Integer
        Dim parametros As New List(Of SqlParameter)
        parametros.Add(New SqlParameter("@idContrato", IdContrato))
        Dim valor = _bd.ObtenerObjeto("SELECT maxEmpresas FROM ContratosDetallesErp WHERE idContrato = @idContrato", parametros, CommandType.Text)
        If IsNothing(valor) OrElse IsDBNull(valor) Then Return 0
        Return CInt(valor)
    End Function

End Class
End Namespace
