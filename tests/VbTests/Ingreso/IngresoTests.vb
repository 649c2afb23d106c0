Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Peldarex
Imports TestSupport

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
    Public Sub Obus_ContratoYEmpresa_AbreModulosYRegistraLaSesion()
        PrepararConfig(1)
        Dim idContrato, rutEmpresa As Integer
        Dim login = CrearContratoObus(False, idContrato, rutEmpresa)
        Dim f = NuevoMenu()
        Try
            Dim textos = IngresarObus(f, login)

            Assert.Empty(textos)
            Assert.Same(f.PageModulos, f.PageSlider1.SelectedPage)
            Assert.Equal(1, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM ObusToken WHERE usuario = @p0 AND contrato = @p1", login, idContrato)))
            Assert.Equal(idContrato.ToString, New DorriRex.ConfigIni(dirini).LeeIni("LOGIN", "ContratoRecordado", ""))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Obus_ContratoBloqueado_SeRechaza()
        PrepararConfig(1)
        Dim idContrato, rutEmpresa As Integer
        Dim login = CrearContratoObus(True, idContrato, rutEmpresa)
        Dim f = NuevoMenu()
        Try
            Dim textos = IngresarObus(f, login)

            Assert.Contains(textos, Function(t) t.Contains("Contrato bloqueado"))
            Assert.Same(f.PageSliderContratoEmpresa, f.PageSlider1.SelectedPage)
            Assert.Equal(0, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM ObusToken WHERE usuario = @p0", login)))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Obus_MosaicoVentas_ElModuloRecibeLosArgumentos()
        PrepararConfig(1)
        Dim idContrato, rutEmpresa As Integer
        Dim login = CrearContratoObus(False, idContrato, rutEmpresa)
        ' El módulo instalado: el sustituto con el nombre de Ventas, en la caché de sistemas instalados.
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "modulos-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(IngresoTests).Assembly.Location), "Modulo.exe"), IO.Path.Combine(carpeta, "Ventas y Distribucion.exe"))
        Dim anotados As String = IO.Path.Combine(carpeta, "args.txt")
        Environment.SetEnvironmentVariable("PELDAREX_MODULO_ARGS", anotados)
        MdlCacheSistemas.GuardarCache(New MdlCacheSistemas.CacheEntry With {.Ventas = carpeta & IO.Path.DirectorySeparatorChar})
        Dim f = NuevoMenu()
        Try
            Assert.Empty(IngresarObus(f, login))

            Dim textos = Mensajes(Sub() ClicItem(f.MetroTileItemVentas))

            Assert.Empty(textos)
            For i As Integer = 1 To 100
                If IO.File.Exists(anotados) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Dim linea As String = IO.File.ReadAllText(anotados).Trim
            Assert.Equal("Ventas y Distribucion.exe" & vbTab & "ven" & login & "&&&" & Sql.Servidor & "&&&sa&&&" & DorriRexCSharp.CifraSol.EncryptText("prueba"), linea)
        Finally
            f.Dispose()
            MdlCacheSistemas.InvalidarCache()
            Environment.SetEnvironmentVariable("PELDAREX_MODULO_ARGS", Nothing)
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
