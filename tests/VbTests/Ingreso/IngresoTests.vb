Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Peldarex

''' <summary>
''' La entrada al menú: página de conexión, ingreso tradicional y Obus, contrato y empresa, módulos.
''' </summary>
Public Class IngresoTests

    Private Shared ReadOnly azar As New Random()

    Private Shared Function NuevoRut() As Integer
        SyncLock azar
            Return azar.Next(10000000, 99999999)
        End SyncLock
    End Function

    ''' <summary>
    ''' Usuario tradicional con una empresa asignada y su base PELDAREX_rut.
    ''' </summary>
    Private Shared Function CrearUsuarioTradicional(rutCliente As String, clave As String, ByRef rutEmpresa As Integer) As String
        Dim login As String = "u" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
        rutEmpresa = NuevoRut()
        Ejecutar("PELDAREX", "INSERT INTO Usuarios (login, clave, rutcliente, admin, superADM, perfilVen) VALUES (@p0, @p1, @p2, 0, 0, 1)", login, clave, rutCliente)
        Ejecutar("PELDAREX", "INSERT INTO Empresas (rut, dv, empresa, rut_cliente) VALUES (@p0, @p1, @p2, @p3)", rutEmpresa, dv(rutEmpresa.ToString), "Empresa " & rutEmpresa, rutCliente)
        Ejecutar("PELDAREX", "INSERT INTO EmpresasUsr (rut, usuario) VALUES (@p0, @p1)", rutEmpresa, login)
        Ejecutar("master", "CREATE DATABASE PELDAREX_" & rutEmpresa)
        Return login
    End Function

    Private Shared Function Ingresar(f As FrmMenuPrincipal, login As String, clave As String) As List(Of String)
        f.LoginTxtUser.Text = login
        f.LoginTxtPassword.Text = clave
        Return Mensajes(Sub() f.LoginBtnIngresar.PerformClick())
    End Function

    <Fact>
    Public Sub Tradicional_ClaveCorrecta_ListaLasEmpresasDelUsuario()
        PrepararConfig(0, "7700")
        Dim rutEmpresa As Integer
        Dim login = CrearUsuarioTradicional("7700", "clave1", rutEmpresa)
        Dim f = NuevoMenu()
        Try
            Dim textos = Ingresar(f, login, "clave1")

            Assert.Empty(textos)
            Assert.Same(f.PageEmpresas, f.PageSlider1.SelectedPage)
            Assert.Equal(rutEmpresa, CInt(f.cmbEmpresas.SelectedValue))
            Assert.Equal(login, login_id)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Tradicional_ClaveErrada_SeRechazaYQuedaEnIngreso()
        PrepararConfig(0, "7700")
        Dim rutEmpresa As Integer
        Dim login = CrearUsuarioTradicional("7700", "clave1", rutEmpresa)
        Dim f = NuevoMenu()
        Try
            Dim textos = Ingresar(f, login, "otra")

            Assert.Contains(textos, Function(t) t.Contains("Usuario o Contraseña Incorrecta"))
            Assert.Same(f.PageLogin, f.PageSlider1.SelectedPage)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Conexion_Guardar_QuedaEnConfigIni()
        PrepararConfig()
        Dim f = NuevoMenu()
        Try
            Clic(f.navConectar)
            Assert.Same(f.PageConexion, f.PageSlider1.SelectedPage)
            f.ConexionCmbServidores.Text = Sql.Servidor
            f.ConexionTxtUsuario.Text = "sa"
            f.ConexionTxtPass.Text = "secreta"
            f.ConexionCmbRutConex.Text = "7611"

            Mensajes(Sub() f.ConexionBtnGuardar.PerformClick())

            Dim ini As New DorriRex.ConfigIni(dirini)
            Assert.Equal(Sql.Servidor, ini.LeeIni("CONEXION", "SERVIDOR", ""))
            Assert.Equal("sa", ini.LeeIni("CONEXION", "USER", ""))
            Assert.NotEqual("secreta", ini.LeeIni("CONEXION", "PASS", ""))
            Assert.Equal("secreta", Desencriptar(ini.LeeIni("CONEXION", "PASS", "")))
            Assert.Equal("7611", ini.LeeIni("CONEXION", "RUTCLIENTE", ""))
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
