Namespace Peldarex
''' <summary>
''' Holds six per-login codes kept in priParametrosUsuario, in the columns sucursal, vendedor,
''' bodega, analisisventa, unineg and cobrador.
''' </summary>
Public Class Usuarios
    ''' <summary>
    ''' These fields start as Nothing. EscaparComillas sends any unset one as an empty string
    ''' literal.
    ''' </summary>
    Private _codsuc As String
    Private _codvendedor As String
    Private _codbodega As String
    Private _codanaventa As String
    Private _codunineg As String
    Private _codcobrador As String

    Private _bd As DorriRex.Conexion
    ''' <summary>
    ''' This flag is set only by LeerParametroUsuario and read only by ActualizaParametrosUsuario.
    ''' </summary>
    Private _isondatabase As Boolean

    Public Sub New(ByVal strCon As String)
        _bd = New DorriRex.Conexion(strCon)
    End Sub

    Property codsuc() As String
        Get
            Return _codsuc
        End Get
        Set(ByVal value As String)
            _codsuc = value
        End Set
    End Property

    Property codvendedor() As String
        Get
            Return _codvendedor
        End Get
        Set(ByVal value As String)
            _codvendedor = value
        End Set
    End Property
    Property codbodega() As String
        Get
            Return _codbodega
        End Get
        Set(ByVal value As String)
            _codbodega = value
        End Set
    End Property
    Property codanaventa() As String
        Get
            Return _codanaventa
        End Get
        Set(ByVal value As String)
            _codanaventa = value
        End Set
    End Property
    Property codunineg() As String
        Get
            Return _codunineg
        End Get
        Set(ByVal value As String)
            _codunineg = value
        End Set
    End Property

    Property codcobrador() As String
        Get
            Return _codcobrador
        End Get
        Set(ByVal value As String)
            _codcobrador = value
        End Set
    End Property

    ''' <summary>
    ''' Doubles single quotes so each value stays inside its quoted literal. Nothing becomes an
    ''' empty string.
    ''' </summary>
    Private Shared Function EscaparComillas(ByVal valor As String) As String
        If valor Is Nothing Then Return ""
        Return valor.Replace("'", "''")
    End Function

    Function LeerParametroUsuario(usuario As String) As Boolean
        ' The SQL text is built before the empty check but run only for a non-empty login. With an
        ' empty login the function returns False and _isondatabase keeps its earlier value.
        Dim strsql As String = " SELECT * FROM priParametrosUsuario WHERE login='" & EscaparComillas(usuario) & "'"

        If usuario <> "" Then 'En pruebas o ensambles puede que el usuario sea vacio, en esos casos que salga de la función, evitando error. Esto es un parche 
            Dim rs As SqlClient.SqlDataReader
            rs = _bd.obtenerDatos(strsql)
            ' A matching row only sets the flag. None of the row's codes are copied into the
            ' fields.
            If rs.Read Then
                _isondatabase = True
                LeerParametroUsuario = True
            Else
                _isondatabase = False
                LeerParametroUsuario = False
            End If
            rs.Close()
        End If

    End Function

    Function ActualizaParametrosUsuario(usuario As String) As Boolean
        Dim sql As String

        ' This relies on an earlier LeerParametroUsuario for the same login. A successful INSERT
        ' does not set the flag, so read again before saving a second time.
        If _isondatabase = True Then
            sql = " UPDATE priParametrosUsuario "
            sql += " SET  sucursal = '" & EscaparComillas(_codsuc) & "'"
            sql += " ,vendedor = '" & EscaparComillas(_codvendedor) & "'"
            sql += " ,bodega = '" & EscaparComillas(_codbodega) & "'"
            sql += " ,analisisventa = '" & EscaparComillas(_codanaventa) & "'"
            sql += " ,unineg = '" & EscaparComillas(_codunineg) & "'"
            sql += " ,cobrador = '" & EscaparComillas(_codcobrador) & "'"
            sql += " WHERE   login  = '" & EscaparComillas(usuario) & "'"
        Else
            sql = " INSERT INTO priParametrosUsuario(login"
            sql += "                     ,sucursal"
            sql += "                     ,vendedor"
            sql += "                     ,bodega"
            sql += "                     ,analisisventa"
            sql += "                     ,unineg"
            sql += "                     ,cobrador"
            sql += ")"
            sql += " VALUES (  '" & EscaparComillas(usuario) & "'"
            sql += " ,  '" & EscaparComillas(_codsuc) & "'"
            sql += " , '" & EscaparComillas(_codvendedor) & "'"
            sql += " ,  '" & EscaparComillas(_codbodega) & "'"
            sql += " ,  '" & EscaparComillas(_codanaventa) & "'"
            sql += " ,  '" & EscaparComillas(_codunineg) & "'"
            sql += " ,  '" & EscaparComillas(_codcobrador) & "'"
            sql += " )"
        End If

        ' The result mirrors EjecutarSQL directly; the flag is not touched here.
        If _bd.EjecutarSQL(sql) Then
            Return True
        Else
            Return False
        End If
    End Function

    Function GuardaParametroUsuario(usuario As String) As Boolean
        ' A single stored-procedure call that takes the login followed by the six codes as
        ' positional arguments. Their order must match the procedure's parameters. It does not
        ' consult _isondatabase.
        Dim sql As String = "priParametrosUsuarios_updsert '" & EscaparComillas(usuario) & "'"
        sql += ", '" & EscaparComillas(_codsuc) & "'"
        sql += ", '" & EscaparComillas(_codvendedor) & "'"
        sql += ", '" & EscaparComillas(_codbodega) & "'"
        sql += ", '" & EscaparComillas(_codanaventa) & "'"
        sql += ", '" & EscaparComillas(_codunineg) & "'"
        sql += ", '" & EscaparComillas(_codcobrador) & "'"

        If _bd.EjecutarSQL(sql) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
End Namespace
