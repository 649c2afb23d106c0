Imports System.Data.SqlClient
Imports Peldarex
Imports TestSupport

''' <summary>
''' ClsObusAuthentication contra el stand-in del ingreso OBUS (stubs/WebApis), que revisa la clave en
''' AutoServicio.dbo.UsuariosAutenticacion del stand-in de SQL Server. [OBUS] URL apunta a 127.0.0.1.
''' </summary>
Public Class ClsObusAuthenticationTests

    <Fact>
    Public Sub ObtieneTokenConLaClaveCorrectaYNingunoConOtra()
        Dim login = "obus_" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@prueba.cl"
        Dim idUsuario As Integer
        Using cn As New SqlConnection(ServidorSqlPrueba.Compartido.CadenaConexion("AutoServicio"))
            cn.Open()
            Using cmd As New SqlCommand("INSERT INTO UsuariosAutenticacion (loginUsuario, claveUsuario, idTipoUsuario) VALUES (@login, @clave, 2); SELECT CAST(SCOPE_IDENTITY() AS int)", cn)
                cmd.Parameters.AddWithValue("@login", login)
                cmd.Parameters.AddWithValue("@clave", "Clave-123")
                idUsuario = cmd.ExecuteScalar()
            End Using
        End Using
        MdlVariables.UrlObus = ServidorWebPrueba.Compartido.Url
        Dim obus As New ClsObusAuthentication

        Assert.True(obus.Login(obus.ObtenerTokenAsync(login, "Clave-123").Result).Result)
        Assert.Equal(idUsuario, obus.UsuarioAutenticado.Usuario.IdUsuario)
        Assert.NotEqual("", obus.Token)
        ' Un usuario que no es SUPER solo elige empresas suyas: esta no tiene ninguna.
        Assert.Throws(Of Exception)(Sub() obus.SeleccionarEmpresa(999001, 555001, "76111111"))

        Assert.False(obus.Login(obus.ObtenerTokenAsync(login, "otra").Result).Result)
        Assert.Equal("", obus.Token)
    End Sub

End Class
