Imports System.Windows.Forms
Imports Peldarex

''' <summary>
''' La sesión Obus abierta en los módulos: ADMIN de la barra superior, Cambiar empresa, Cerrar sesión y Cerrar en la
''' bandeja; la sesión es la fila del usuario y contrato en PELDAREX.dbo.ObusToken.
''' </summary>
Public Class SesionTests

    ''' <summary>
    ''' Un usuario Obus (empleado, o del tipo dado) con contrato y empresa propios, ya en los módulos con su sesión
    ''' registrada.
    ''' </summary>
    Private Shared Function MenuConSesion(ByRef login As String, ByRef idContrato As Integer, Optional tipoUsuario As Integer = 3) As FrmMenuPrincipal
        PrepararConfig(1)
        Dim rutEmpresa As Integer
        login = CrearContratoObus(False, idContrato, rutEmpresa, tipoUsuario)
        Dim f = NuevoMenu()
        Assert.Empty(IngresarObus(f, login, idContrato))
        Assert.Equal(1, Sesiones(login, idContrato))
        Return f
    End Function

    Private Shared Function Sesiones(login As String, idContrato As Integer) As Integer
        Return CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM ObusToken WHERE usuario = @p0 AND contrato = @p1", login, idContrato))
    End Function

    <Fact>
    Public Sub Admin_SoloAdmiteUnaSesionSuper()
        Using empleado = MenuConSesion("", 0)
            Assert.False(empleado.navAdmin.Visible)
        End Using
        Dim f = MenuConSesion("", 0, tipoUsuario:=1)
        Try
            Assert.True(f.navAdmin.Visible)

            Clic(f.navAdmin)
            Dim panel = f.Controls.OfType(Of paChallenge).Single()
            Assert.Contains("Modo Super Administrador activado", Mensajes(Sub() panel.btnAceptar.PerformClick()).Single())

            Assert.True(superAdmin)
            Assert.Empty(f.Controls.OfType(Of paChallenge))
        Finally
            superAdmin = False
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CambiarEmpresa_VuelveAElegirContratoYEmpresa()
        Dim login As String = "", idContrato As Integer
        Dim f = MenuConSesion(login, idContrato)
        Try
            ' El contrato y la empresa quedaron recordados; aun así se vuelve a elegir.
            Assert.Empty(Mensajes(Sub() f.btnCambiarEmpresa.PerformClick()))

            Assert.Same(f.PageSliderContratoEmpresa, f.PageSlider1.SelectedPage)
            Assert.Equal("", f.txtContratoEmpresaBuscar.Text)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CerrarSesion_BorraLaSesion()
        Dim login As String = "", idContrato As Integer
        Dim f = MenuConSesion(login, idContrato)
        Try
            Assert.Empty(Mensajes(Sub() f.btnCerrarSesion.PerformClick()))

            Assert.Same(f.PageLogin, f.PageSlider1.SelectedPage)
            Assert.Equal(0, Sesiones(login, idContrato))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Bandeja_Cerrar_CierraElMenuYBorraLaSesion()
        Dim login As String = "", idContrato As Integer
        Dim f = MenuConSesion(login, idContrato)
        Try
            f.ToolStripMenuCerrar.PerformClick()
            Application.DoEvents()

            Assert.True(f.IsDisposed)
            Assert.Equal(0, Sesiones(login, idContrato))
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
