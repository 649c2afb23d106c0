Imports System.Windows.Forms
Imports DorriRex
Imports Peldarex

''' <summary>
''' La página de conexión (CONECTAR): Guardar, Comprobar, Conectar y Olvidar, contra el sustituto de SQL Server.
''' </summary>
Public Class ConexionPaginaTests

    ''' <summary>
    ''' El menú en la página de conexión con el servidor, usuario y clave del sustituto escritos.
    ''' </summary>
    Private Shared Function AbrirConexion() As FrmMenuPrincipal
        Dim f = NuevoMenu()
        Clic(f.navConectar)
        Assert.Same(f.PageConexion, f.PageSlider1.SelectedPage)
        f.ConexionCmbServidores.Text = Sql.Servidor
        f.ConexionTxtUsuario.Text = "sa"
        f.ConexionTxtPass.Text = "prueba"
        Return f
    End Function

    <Fact>
    Public Sub Guardar_QuedaEnConfigIni()
        PrepararConfig()
        Dim f = AbrirConexion()
        Try
            f.ConexionTxtPass.Text = "secreta"
            f.ConexionCmbRutConex.Text = "7611"

            Mensajes(Sub() f.ConexionBtnGuardar.PerformClick())

            Dim ini As New ConfigIni(dirini)
            Assert.Equal(Sql.Servidor, ini.LeeIni("CONEXION", "SERVIDOR", ""))
            Assert.Equal("sa", ini.LeeIni("CONEXION", "USER", ""))
            Assert.NotEqual("secreta", ini.LeeIni("CONEXION", "PASS", ""))
            Assert.Equal("secreta", Desencriptar(ini.LeeIni("CONEXION", "PASS", "")))
            Assert.Equal("7611", ini.LeeIni("CONEXION", "RUTCLIENTE", ""))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Comprobar_LlenaLosRutDeCliente()
        PrepararConfig()
        Dim rutCliente As Integer = Numero(1000000, 9999999)
        Dim rutEmpresa As Integer = Numero(10000000, 99999999)
        Ejecutar("PELDAREX", "INSERT INTO Empresas (rut, dv, empresa, rut_cliente) VALUES (@p0, @p1, 'Empresa', @p2)", rutEmpresa, dv(rutEmpresa.ToString), rutCliente)
        Dim f = AbrirConexion()
        Try
            Assert.Contains("Conexión Exitosa", Mensajes(Sub() f.ConexionBtnComprobarBD.PerformClick()).Single())

            Assert.Contains(rutCliente.ToString, f.ConexionCmbRutConex.Items.Cast(Of Object).Select(Function(x) x.ToString))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Conectar_UsaElServidorEscritoSinGrabarlo()
        PrepararConfig()
        ' El servidor grabado no responde: solo el escrito permite conectar.
        Dim ini As New ConfigIni(dirini)
        ini.GrabaIni("CONEXION", "SERVIDOR", "127.0.0.1,1")
        Dim f = AbrirConexion()
        Try
            Assert.Empty(Mensajes(Sub() f.ConexionBtnConectarConfig.PerformClick()))

            Assert.Same(f.PageLogin, f.PageSlider1.SelectedPage)
            Assert.Equal(Sql.Servidor, mi_Servidor)
            Assert.Equal("127.0.0.1,1", ini.LeeIni("CONEXION", "SERVIDOR", ""))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Olvidar_LimpiaConexionEnConfigIni()
        PrepararConfig(0, "7611")
        Dim f = NuevoMenu()
        Try
            Clic(f.navConectar)

            Mensajes(Sub() f.ConexionBtnLimpiar.PerformClick(), DialogResult.Yes)

            Dim ini As New ConfigIni(dirini)
            For Each llave In {"SERVIDOR", "USER", "PASS", "RUTCLIENTE"}
                Assert.Equal("", ini.LeeIni("CONEXION", llave, ""))
            Next
            Assert.Equal("", f.ConexionCmbServidores.Text)
            Assert.Equal("", mi_Servidor)
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
