Namespace Peldarex
''' <summary>
''' Apunta la conexión global StrCon al catálogo pedido en el servidor de la sesión (mi_Servidor,
''' user, pass), con MdlVariables.BuildConnString.
''' </summary>
Public Class ClsConexion

    Public Sub BDD_(ByVal catalogo As String)
        StrCon = BuildConnString(catalogo)
    End Sub

End Class
End Namespace
