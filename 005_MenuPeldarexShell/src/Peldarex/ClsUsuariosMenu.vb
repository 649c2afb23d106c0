Imports System.Data.SqlClient

Namespace Peldarex
''' <summary>
''' Usuario del menú (PELDAREX.dbo.Usuarios): su clave, si es administrador y su perfil en cada
''' módulo (0 = sin acceso). Las consultas nombran PELDAREX.dbo, así que sirven con la conexión de
''' cualquier catálogo del servidor.
''' </summary>
Public Class ClsUsuariosMenu

    Private _strCon As String

    Public Property login As String = ""
    Public Property clave As String = ""
    Public Property rutcliente As String = ""
    ''' <summary>
    ''' Usuario que se está configurando (pestaña USUARIOS), leído por LeerUsuarioConfi.
    ''' </summary>
    Public Property loginConfi As String = ""
    Public Property idUsuario As Integer
    Public Property idContrato As Integer
    Public Property nombre As String = ""
    Public Property apellido As String = ""
    Public Property cargo As String = ""
    Public Property email As String = ""
    ''' <summary>
    ''' 0 = ni administrador ni editor.
    ''' </summary>
    Public Property admin As Integer
    Public Property superADM As Integer
    Public Property perfilCon As Integer
    Public Property perfilVen As Integer
    Public Property perfilInv As Integer
    Public Property perfilPro As Integer
    Public Property perfilRem As Integer
    Public Property perfilFin As Integer
    Public Property perfilSer As Integer
    Public Property perfilApro As Integer
    Public Property avatar As Image

    Sub New(ByVal strCon As String)
        _strCon = strCon
    End Sub

    ''' <summary>
    ''' Lee el usuario login (del cliente rutcliente cuando viene). Si clave viene, también debe
    ''' coincidir. False si no existe, no coincide o la consulta falla.
    ''' </summary>
    Function Leer() As Boolean
        Return LeerUsuario(login, clave)
    End Function

    ''' <summary>
    ''' Lee el usuario loginConfi, sin clave.
    ''' </summary>
    Function LeerUsuarioConfi() As Boolean
        Return LeerUsuario(loginConfi, "")
    End Function

    Private Function LeerUsuario(ByVal usuario As String, ByVal claveUsuario As String) As Boolean
        LeerUsuario = False
        If usuario = "" Then Exit Function
        Dim sql As String = "SELECT * FROM PELDAREX.dbo.Usuarios WHERE login = @login"
        If rutcliente <> "" Then sql &= " AND rutcliente = @rutcliente"
        If claveUsuario <> "" Then sql &= " AND clave = @clave"
        Try
            Using cn As New SqlConnection(_strCon)
                Dim cmd As New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@login", usuario)
                cmd.Parameters.AddWithValue("@rutcliente", rutcliente & "")
                cmd.Parameters.AddWithValue("@clave", claveUsuario & "")
                cn.Open()
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.Read Then
                        idUsuario = Numero(dr("idUsuario"))
                        idContrato = Numero(dr("idContrato"))
                        nombre = Texto(dr("nombre"))
                        apellido = Texto(dr("apellido"))
                        cargo = Texto(dr("cargo"))
                        email = Texto(dr("email"))
                        admin = Numero(dr("admin"))
                        superADM = Numero(dr("superADM"))
                        perfilCon = Numero(dr("perfilCon"))
                        perfilVen = Numero(dr("perfilVen"))
                        perfilInv = Numero(dr("perfilInv"))
                        perfilPro = Numero(dr("perfilPro"))
                        perfilRem = Numero(dr("perfilRem"))
                        perfilFin = Numero(dr("perfilFin"))
                        perfilSer = Numero(dr("perfilSer"))
                        perfilApro = Numero(dr("perfilApro"))
                        If IsDBNull(dr("avatar")) Then
                            avatar = Nothing
                        Else
                            avatar = Bytes2Image(CType(dr("avatar"), Byte()))
                        End If
                        LeerUsuario = True
                    End If
                End Using
            End Using
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "ClsUsuariosMenu.Leer"), ex.Message, False)
        End Try
    End Function

    ''' <summary>
    ''' Registra la sesión del usuario en el módulo antes de abrirlo: sp_AutSistemas (la tabla de
    ''' autorización, sistema = sigla + usuario sin '@' ni '.') y sp_UsrSesion (sigla, empresa, usuario
    ''' y proceso cifrado). False si alguno falla; entonces el módulo no se abre.
    ''' </summary>
    Function CreaTabla(ByVal empresaId As String, ByVal usuario As String, ByVal sistema As String, ByVal procId As String) As Boolean
        CreaTabla = False
        Try
            Dim usrid As String = (usuario & "").ToUpper.Replace("@", "").Replace(".", "")
            Using cn As New SqlConnection(_strCon)
                cn.Open()
                Dim cmd As New SqlCommand("EXEC PELDAREX.dbo.sp_AutSistemas @sistema, @rut, @login", cn)
                cmd.Parameters.AddWithValue("@sistema", sistema & usrid)
                cmd.Parameters.AddWithValue("@rut", empresaId & "")
                cmd.Parameters.AddWithValue("@login", usuario & "")
                cmd.ExecuteNonQuery()

                cmd = New SqlCommand("EXEC PELDAREX.dbo.sp_UsrSesion @sigla, @rut, @login, @procId", cn)
                cmd.Parameters.AddWithValue("@sigla", sistema & "")
                cmd.Parameters.AddWithValue("@rut", empresaId & "")
                cmd.Parameters.AddWithValue("@login", usuario & "")
                cmd.Parameters.AddWithValue("@procId", procId & "")
                cmd.ExecuteNonQuery()
            End Using
            CreaTabla = True
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "ClsUsuariosMenu.CreaTabla"), ex.Message, False)
        End Try
    End Function

End Class
End Namespace
