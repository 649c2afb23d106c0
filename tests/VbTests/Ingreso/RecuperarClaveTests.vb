Imports Peldarex
Imports TestSupport

''' <summary>
''' Recuperar contraseña desde el ingreso: el servicio (sustituto de Api1) envía el código por correo, que aquí anota en
''' su archivo de correos; con el código y la nueva contraseña cambia la clave del usuario en AutoServicio.
''' </summary>
Public Class RecuperarClaveTests

    ''' <summary>
    ''' Un usuario de la plataforma con clave "vieja1" pide el código desde el ingreso del menú; deja su login y el código
    ''' de su correo.
    ''' </summary>
    Private Shared Function PedirCodigo(ByRef login As String, ByRef codigo As String) As FrmMenuPrincipal
        PrepararConfig()
        login = "r" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
        Ejecutar("AutoServicio", "INSERT INTO UsuariosAutenticacion (idTipoUsuario, loginUsuario, claveUsuario) VALUES (3, @p0, 'vieja1')", login)
        Dim f = NuevoMenu()
        f.LoginTxtUser.Text = login
        Clic(f.lblRecuperarContraseña)
        Assert.Same(f.PageRecuperaContraseña, f.PageSlider1.SelectedPage)
        Assert.Contains("Le hemos enviado un código", Mensajes(Sub() f.btnEnviarCorreoContraseña.PerformClick()).Single())
        Dim para As String = "Para: " & login & " "
        Dim correo As String = IO.File.ReadAllLines(ServidorWebPrueba.Compartido.Correos).Last(Function(l) l.StartsWith(para))
        codigo = correo.Substring(correo.LastIndexOf(" ") + 1)
        Return f
    End Function

    Private Shared Function CambiarClave(f As FrmMenuPrincipal, codigo As String) As List(Of String)
        f.txtCodigoRecuperacionPass.Text = codigo
        f.txtContraseñaRecuperacionPass.Text = "nueva123"
        f.txtContraseñaRecuperacionPass2.Text = "nueva123"
        Return Mensajes(Sub() f.btnAceptarRecuperacionPass.PerformClick())
    End Function

    Private Shared Function Clave(login As String) As String
        Return CStr(Valor("AutoServicio", "SELECT claveUsuario FROM UsuariosAutenticacion WHERE loginUsuario = @p0", login))
    End Function

    <Fact>
    Public Sub CodigoDelCorreo_CambiaLaClave()
        Dim login As String = "", codigo As String = ""
        Dim f = PedirCodigo(login, codigo)
        Try
            Assert.Contains("actualizada correctamente", CambiarClave(f, codigo).Single())

            Assert.Equal("nueva123", Clave(login))
            Assert.Same(f.PageLogin, f.PageSlider1.SelectedPage)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CodigoErrado_SeRechaza()
        Dim login As String = "", codigo As String = ""
        Dim f = PedirCodigo(login, codigo)
        Try
            Dim otro As String = ((CInt(codigo) + 1) Mod 1000000).ToString("D6")
            Assert.Contains("No fue posible actualizar la contraseña", CambiarClave(f, otro).Single())

            Assert.Equal("vieja1", Clave(login))
            Assert.Same(f.PageRecuperaContraseña, f.PageSlider1.SelectedPage)
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
