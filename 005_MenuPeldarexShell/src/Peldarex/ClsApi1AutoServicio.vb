Imports Peldarex.Api1.Autoservicio
Imports Peldarex.Api1.Autoservicio.Entidades

Namespace Peldarex
''' <summary>
''' Caché de lo que la Api1 de autoservicio entrega para el usuario autenticado: sus contratos y sus
''' empresas. Un super usuario lee las rutas v2 con id 0 (todos los contratos y empresas).
''' </summary>
Public Class ClsApi1AutoServicio

    Public Enum Api1LimpiarModalidad
        Todo
    End Enum

    Private _contratos As New List(Of ContratoEntidad)
    Private _empresas As New List(Of EmpresaEntidad)

    Public ReadOnly Property Contratos As List(Of ContratoEntidad)
        Get
            Return _contratos
        End Get
    End Property

    Public ReadOnly Property Empresas As List(Of EmpresaEntidad)
        Get
            Return _empresas
        End Get
    End Property

    Public Sub Limpiar(modo As Api1LimpiarModalidad)
        Select Case modo
            Case Api1LimpiarModalidad.Todo
                _contratos = New List(Of ContratoEntidad)
                _empresas = New List(Of EmpresaEntidad)
        End Select
    End Sub

    ''' <summary>
    ''' Lee los contratos y las empresas del usuario (rutas v1 por idUsuario). False con errorMsg
    ''' cuando la Api1 falla; la caché queda vacía.
    ''' </summary>
    Public Function Actualizar(token As String, idUsuario As Integer, ByRef errorMsg As String) As Boolean
        Limpiar(Api1LimpiarModalidad.Todo)
        errorMsg = ""
        _contratos = PeldarexContratos.Listar(token, errorMsg, idUsuario)
        If errorMsg <> "" Then Return False
        _empresas = PeldarexEmpresas.Listar(token, errorMsg, idUsuario)
        If errorMsg <> "" Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Como Actualizar, con las rutas v2 y id 0, que para un super usuario entregan todos los
    ''' contratos y empresas.
    ''' </summary>
    Public Function ActualizarComoSuperUsuario(token As String, idUsuario As Integer, ByRef errorMsg As String) As Boolean
        Limpiar(Api1LimpiarModalidad.Todo)
        errorMsg = ""
        _contratos = PeldarexContratos.Listar2(token, errorMsg, 0)
        If errorMsg <> "" Then Return False
        _empresas = PeldarexEmpresas.Listar2(token, errorMsg, 0)
        If errorMsg <> "" Then Return False
        Return True
    End Function

End Class
End Namespace
