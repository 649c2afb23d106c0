Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Peldarex
Imports TestSupport

''' <summary>
''' La entrada al menú: página de conexión, ingreso tradicional y Obus, contrato y empresa, módulos.
''' </summary>
Public Class IngresoTests

    ''' <summary>
    ''' Usuario tradicional con su contrato en AutoServicio (activo en él; el contrato con bloqueo comercial si se
    ''' pide), perfil de Ventas y una empresa asignada.
    ''' </summary>
    Private Shared Function CrearUsuarioTradicional(rutCliente As String, clave As String, ByRef rutEmpresa As Integer, Optional bloqueado As Boolean = False) As String
        Dim login As String = "u" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
        Dim idContrato As Integer = Numero(10000000, 99999999)
        Ejecutar("AutoServicio", "INSERT INTO Contratos (idContrato, rutCliente, activoContrato, bloqueoComercial) VALUES (@p0, @p1, 1, @p2)", idContrato, rutCliente, If(bloqueado, 1, 0))
        Dim idUsuario As Integer = Valor("AutoServicio", "INSERT INTO UsuariosAutenticacion (loginUsuario, claveUsuario, idTipoUsuario) VALUES (@p0, @p1, 3); SELECT CAST(SCOPE_IDENTITY() AS int)", login, clave)
        Ejecutar("AutoServicio", "INSERT INTO UsuariosContratos (idUsuario, idContrato, idRol, activoContrato) VALUES (@p0, @p1, 3, 1)", idUsuario, idContrato)
        Ejecutar("PELDAREX", "INSERT INTO Usuarios (login, clave, rutcliente, admin, superADM, perfilVen, idUsuario, idContrato) VALUES (@p0, @p1, @p2, 0, 0, 1, @p3, @p4)",
                 login, clave, rutCliente, idUsuario, idContrato)
        rutEmpresa = AsignarEmpresa(login, rutCliente)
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

    ''' <summary>
    ''' Una clave errada, o un contrato con bloqueo comercial (las revisiones de contrato del ingreso Obus sobre el
    ''' contrato del usuario), se rechazan con su mensaje.
    ''' </summary>
    <Theory>
    <InlineData("otra", False, "Usuario o Contraseña Incorrecta")>
    <InlineData("clave1", True, "Contrato con bloqueo comercial")>
    Public Sub Tradicional_ClaveErradaOContratoBloqueado_SeRechazaYQuedaEnIngreso(clave As String, bloqueado As Boolean, mensaje As String)
        PrepararConfig(0, "7700")
        Dim rutEmpresa As Integer
        Dim login = CrearUsuarioTradicional("7700", "clave1", rutEmpresa, bloqueado)
        Dim f = NuevoMenu()
        Try
            Dim textos = Ingresar(f, login, clave)

            Assert.Contains(textos, Function(t) t.Contains(mensaje))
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

    ''' <summary>
    ''' La línea que anotó el módulo iniciado: su nombre y sus argumentos.
    ''' </summary>
    Private Shared Function ArgumentosDelModulo() As String
        Dim anotados As String = Environment.GetEnvironmentVariable("PELDAREX_MODULO_ARGS")
        Assert.True(Esperar(Function() IO.File.Exists(anotados), 10))
        Return IO.File.ReadAllText(anotados).Trim
    End Function

    ''' <summary>
    ''' El mosaico de un módulo instalado (Ventas; Servicios, que el diseñador dejaba deshabilitado) inicia el
    ''' módulo con los argumentos del ingreso.
    ''' </summary>
    <Theory>
    <InlineData("Ventas", "Ventas y Distribucion", 1, "ven")>
    <InlineData("Servicios", "Servicios", 11, "ser")>
    Public Sub Obus_Mosaico_ElModuloRecibeLosArgumentos(mosaico As String, nombre As String, modulo As Integer, sigla As String)
        PrepararConfig(1)
        Dim idContrato, rutEmpresa As Integer
        Dim login = CrearContratoObus(False, idContrato, rutEmpresa, modulo:=modulo)
        Dim instalados As New MdlCacheSistemas.CacheEntry
        CallByName(instalados, mosaico, CallType.Set, InstalarModulo(nombre))
        MdlCacheSistemas.GuardarCache(instalados)
        Dim f = NuevoMenu()
        Try
            Assert.Empty(IngresarObus(f, login))

            Dim textos = Mensajes(Sub() ClicItem(Campo(f, "_MetroTileItem" & mosaico)))

            Assert.Empty(textos)
            Assert.Equal(nombre & ".exe" & vbTab & sigla & login & "&&&" & Sql.Servidor & "&&&sa&&&" & DorriRexCSharp.CifraSol.EncryptText("prueba"), ArgumentosDelModulo())
        Finally
            f.Dispose()
            DesinstalarModulos()
        End Try
    End Sub

    <Fact>
    Public Sub Tradicional_EnterEnLaEmpresa_Entra()
        PrepararConfig(0, "7700")
        Dim rutEmpresa As Integer
        Dim login = CrearUsuarioTradicional("7700", "clave1", rutEmpresa)
        Dim f = NuevoMenu()
        Try
            Assert.Empty(Ingresar(f, login, "clave1"))

            Assert.Empty(Mensajes(Sub() Tecla(f.txtEmpresaUsuario, ChrW(Keys.Enter))))

            Assert.Same(f.PageModulos, f.PageSlider1.SelectedPage)
            Assert.Equal(rutEmpresa.ToString, rutempresaUsuario)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Tradicional_OtraEmpresaQueLaRecordada_SeRegistraLaElegida()
        PrepararConfig(0, "7700")
        Dim recordada As Integer
        Dim login = CrearUsuarioTradicional("7700", "clave1", recordada)
        Dim elegida As Integer = AsignarEmpresa(login, "7700")
        IO.File.AppendAllText(dirini, "[LOGIN]" & vbLf & "EmpresaRecordada=" & recordada & vbLf)
        MdlCacheSistemas.GuardarCache(New MdlCacheSistemas.CacheEntry With {.Ventas = InstalarModulo("Ventas y Distribucion")})
        Dim f = NuevoMenu()
        Try
            Assert.Empty(Ingresar(f, login, "clave1"))
            Assert.Equal(recordada, CInt(f.cmbEmpresas.SelectedValue))
            ' Lo que deja la búsqueda de empresas (txtEmpresaUsuario_ButtonCustomClick) al elegir la otra.
            f.cmbEmpresas.SelectedValue = elegida
            f.txtEmpresaUsuario.Text = "Empresa " & elegida

            Assert.Empty(Mensajes(Sub() f.btnIngresarCliente.PerformClick()))
            Assert.Empty(Mensajes(Sub() ClicItem(f.MetroTileItemVentas)))

            Assert.Equal(elegida, CInt(Valor("PELDAREX", "SELECT rutempresa FROM AutSistemas WHERE login = @p0", login)))
            Assert.Equal(elegida.ToString, New DorriRex.ConfigIni(dirini).LeeIni("LOGIN", "EmpresaRecordada", ""))
        Finally
            f.Dispose()
            DesinstalarModulos()
        End Try
    End Sub

    <Fact>
    Public Sub Sensor_MensajeRemoto_SeMuestraUnaVez()
        PrepararConfig(0, "7700")
        IO.File.AppendAllText(dirini, "[SENSORBD]" & vbLf & "ESTADO=1" & vbLf & "TIEMPO=1" & vbLf)
        Dim rutEmpresa As Integer
        Dim login = CrearUsuarioTradicional("7700", "clave1", rutEmpresa)
        Dim f = NuevoMenu()
        ' La sesión del módulo abierto: su fila [Log] y su conexión a la base de la empresa.
        Using cn As New SqlConnection(Sql.CadenaConexion("PELDAREX_" & rutEmpresa))
            cn.Open()
            Try
                Assert.Empty(Ingresar(f, login, "clave1"))
                Assert.Empty(Mensajes(Sub() f.btnIngresarCliente.PerformClick()))
                Insertar_Log(True)

                ' Otro equipo deja un mensaje.
                Ejecutar("PELDAREX", "UPDATE [Log] SET estado = 2, msg = 'Reinicie a las 18:00' WHERE login_id = @p0 AND hostprocess = @p1", login, Process.GetCurrentProcess().Id)

                Assert.True(Esperar(Function() Application.OpenForms.OfType(Of BalloonInfo).Any()))
                Assert.Contains("Reinicie a las 18:00", Application.OpenForms.OfType(Of BalloonInfo).Single().LabelX2.Text)
                Assert.False(Esperar(Function() Application.OpenForms.OfType(Of BalloonInfo).Count() > 1, 3))
            Finally
                For Each aviso In Application.OpenForms.OfType(Of BalloonInfo).ToList()
                    aviso.Dispose()
                Next
                f.Dispose()
            End Try
        End Using
    End Sub

End Class
