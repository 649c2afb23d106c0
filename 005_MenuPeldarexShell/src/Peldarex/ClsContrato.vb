' Answers yes/no access questions for a numeric contract id. Each check reads one flag from
' Contratos, ContratosEmpresas, UsuariosContratos, UsuariosEmpresas or ContratosModulos through a
' DorriRex.Conexion built in the constructor. Each check returns False for idContrato = 0 without
' querying; otherwise it reads the first matching row and returns True when the flag is non-zero,
' while a missing row or null flag gives False. The checks share no state and can be called in any
' order, and none of them uses the Contrato property or _isondatabase.
Imports System.Data.SqlClient
Namespace Peldarex
Public Class ClsContrato

    Private _bd As DorriRex.Conexion
    Private _isondatabase As Boolean
    Private _contrato As String

    Public Sub New(strCon As String)
        _bd = New DorriRex.Conexion(strCon)
    End Sub

    Public Property Contrato() As String
        Get
            Return _contrato
        End Get
        Set(value As String)
            _contrato = value
        End Set
    End Property

    ''' <summary>
    ''' For example, activoContrato 1 gives True, while 0, NULL or no row give False.
    ''' </summary>
    Public Function ValidarContrato(ByVal idContrato As Integer) As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader
        Dim activo As Integer

        strSQL = ""
        ' The ids are integers, so only digits and a sign are formatted into the statement.
        strSQL = String.Format("select activoContrato from Contratos  where idContrato={0}", idContrato)

        ' The zero test runs after the text is built but before any query, so id 0 never reaches
        ' the database.
        If idContrato = 0 Then
            Return False
        End If

        readerQuery = _bd.obtenerDatos(strSQL)
        If readerQuery.Read Then
            If Not IsDBNull(readerQuery("activoContrato")) Then activo = readerQuery("activoContrato")
            If activo = 0 Then
                readerQuery.Close()
                Return False
            Else
                readerQuery.Close()
                Return True
            End If
        Else

            readerQuery.Close()
            Return False
        End If

    End Function


    ''' <summary>
    ''' True means bloqueoComercial is non-zero. A null flag or missing contract reads as not
    ''' blocked.
    ''' </summary>
    Public Function ValidarBloqueoComercial(ByVal idContrato As Integer) As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader
        Dim activo As Integer

        strSQL = ""
        strSQL = String.Format("select bloqueoComercial from Contratos  where idContrato={0}", idContrato)

        If idContrato = 0 Then
            Return False
        End If

        readerQuery = _bd.obtenerDatos(strSQL)
        If readerQuery.Read Then
            If Not IsDBNull(readerQuery("bloqueoComercial")) Then activo = readerQuery("bloqueoComercial")
            If activo = 0 Then
                readerQuery.Close()
                Return False
            Else
                readerQuery.Close()
                Return True
            End If
        Else

            readerQuery.Close()
            Return False
        End If

    End Function


    ''' <summary>
    ''' Only idContrato is tested for zero, so idEmpresa 0 is still queried and normally finds no
    ''' row.
    ''' </summary>
    Public Function ValidarActivoEmpresa(ByVal idContrato As Integer, ByVal idEmpresa As Integer) As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader
        Dim activo As Integer

        strSQL = ""
        strSQL = String.Format("select activo from ContratosEmpresas  where idContrato={0} AND idEmpresa={1}", idContrato, idEmpresa)


        If idContrato = 0 Then
            Return False
        End If

        readerQuery = _bd.obtenerDatos(strSQL)
        If readerQuery.Read Then
            If Not IsDBNull(readerQuery("activo")) Then activo = readerQuery("activo")
            If activo = 0 Then
                readerQuery.Close()
                Return False
            Else
                readerQuery.Close()
                Return True
            End If
        Else

            readerQuery.Close()
            Return False
        End If


    End Function

    ''' <summary>
    ''' Checks the user's link to the contract; idUsuario 0 is not rejected early.
    ''' </summary>
    Public Function ValidarActivoUsuarioContrato(ByVal idUsuario As Integer, ByVal idContrato As Integer) As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader
        Dim activo As Integer

        strSQL = ""
        strSQL = String.Format("select activoContrato from UsuariosContratos where idUsuario={0} AND idContrato={1}", idUsuario, idContrato)


        If idContrato = 0 Then
            Return False
        End If

        readerQuery = _bd.obtenerDatos(strSQL)
        If readerQuery.Read Then
            If Not IsDBNull(readerQuery("activoContrato")) Then activo = readerQuery("activoContrato")
            If activo = 0 Then
                readerQuery.Close()
                Return False
            Else
                readerQuery.Close()
                Return True
            End If
        Else
            readerQuery.Close()
            Return False
        End If

    End Function

    ''' <summary>
    ''' All four ids must match one UsuariosEmpresas row; the activoModulo flag of the first match
    ''' decides the result.
    ''' </summary>
    Public Function ValidarActivoModuloUsuario(ByVal idUsuario As Integer, ByVal idContrato As Integer, ByVal idEmpresa As Integer, ByVal modulo As Integer) As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader
        Dim activo As Integer

        strSQL = ""
        strSQL = String.Format("select activoModulo from UsuariosEmpresas where idUsuario={0} AND idContrato={1} AND idEmpresa={2} AND idModulo ={3}", idUsuario, idContrato, idEmpresa, modulo)


        If idContrato = 0 Then
            Return False
        End If

        readerQuery = _bd.obtenerDatos(strSQL)
        If readerQuery.Read Then
            If Not IsDBNull(readerQuery("activoModulo")) Then activo = readerQuery("activoModulo")
            If activo = 0 Then
                readerQuery.Close()
                Return False
            Else
                readerQuery.Close()
                Return True
            End If
        Else
            readerQuery.Close()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Checks existence only: any ContratosModulos row for the pair gives True, whatever its
    ''' columns hold.
    ''' </summary>
    Public Function ValidarModuloContrato(ByVal idContrato As Integer, ByVal codModulo As Integer) As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader

        strSQL = ""
        strSQL = String.Format("select codModulo from ContratosModulos where idContrato={0} AND codModulo={1}", idContrato, codModulo)

        If idContrato = 0 Then
            Return False
        End If

        readerQuery = _bd.obtenerDatos(strSQL)
        If readerQuery.Read Then

            readerQuery.Close()
            Return True
        Else

            readerQuery.Close()
            Return False
        End If

    End Function


End Class
End Namespace
