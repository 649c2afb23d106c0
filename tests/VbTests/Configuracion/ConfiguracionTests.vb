Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports Peldarex

''' <summary>
''' Lo que hay tras el ingreso: pestañas de configuración, conexiones, tickets y el sensor de sesión.
''' Cada prueba entra como lo hace el programa (ingreso tradicional y empresa) con filas propias.
''' </summary>
Public Class ConfiguracionTests

    Private Shared Sub Evento(c As Object, metodo As String, args As EventArgs)
        Dim t As Type = c.GetType()
        Dim m As MethodInfo = Nothing
        While m Is Nothing AndAlso t IsNot Nothing
            m = t.GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            t = t.BaseType
        End While
        m.Invoke(c, {args})
    End Sub

    <Fact>
    Public Sub UsuarioNuevo_SeGrabaYSeLeeDeVuelta()
        Dim a = CrearAdmin(1, 5)
        Dim f = Entrar(a)
        Try
            f.TabControl1.SelectedTab = f.TabItemUsuarios
            Dim login = "n" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
            f.txtUsuarioNuevo.Text = login
            Evento(f.txtUsuarioNuevo, "OnLeave", EventArgs.Empty)
            Assert.True(usuarioNuevo)
            f.txtNomUsuarioNuevo.Text = "Rosa"
            f.txtApeUsuarioNuevo.Text = "Pérez"
            f.txtRutUsuarioNuevo.Value = 12345678
            f.txtCargoUsuarioNuevo.Text = "Contadora"
            f.txtEmailUsuarioNuevo.Text = "rosa@otra.cl"
            f.txtContraseñaUsuarioNuevo.Text = "nueva1"
            f.txtContraseñaUsuarioNuevoRep.Text = "nueva1"
            f.txtContraseñaUsuarioAdmin.Text = a.Clave
            f.RdbEditor.Checked = True
            f.chkUsuarioActivo.Checked = True

            Dim textos = Mensajes(Sub() f.btnGuardarUsuarioNuevo.PerformClick())

            Assert.Equal(1, textos.Count)
            Assert.Contains("Datos Guardados Correctamente", textos(0))
            Assert.Equal("", f.txtNomUsuarioNuevo.Text)
            Assert.Equal("nueva1", Valor("AutoServicio", "SELECT claveUsuario FROM UsuariosAutenticacion WHERE loginUsuario = @p0", login))

            f.txtUsuarioNuevo.Text = login
            Evento(f.txtUsuarioNuevo, "OnLeave", EventArgs.Empty)
            Assert.False(usuarioNuevo)
            Assert.False(f.txtUsuarioNuevo.Enabled)
            Assert.Equal("Rosa", f.txtNomUsuarioNuevo.Text)
            Assert.Equal("Contadora", f.txtCargoUsuarioNuevo.Text)
            Assert.Equal(12345678, f.txtRutUsuarioNuevo.Value)
            Assert.True(f.RdbEditor.Checked)
            Assert.Equal(a.IdContrato, f.txtIdContratoUsuario.Value)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UsuarioNuevo_ConElCupoLlenoNoSeCrea()
        Dim a = CrearAdmin(1, 1)
        Dim f = Entrar(a)
        Try
            f.TabControl1.SelectedTab = f.TabItemUsuarios
            Dim login = "n" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
            f.txtUsuarioNuevo.Text = login
            Evento(f.txtUsuarioNuevo, "OnLeave", EventArgs.Empty)
            f.txtNomUsuarioNuevo.Text = "Rosa"
            f.txtRutUsuarioNuevo.Value = 12345678
            f.txtCargoUsuarioNuevo.Text = "Contadora"
            f.txtEmailUsuarioNuevo.Text = "rosa@otra.cl"
            f.txtContraseñaUsuarioNuevo.Text = "nueva1"
            f.txtContraseñaUsuarioNuevoRep.Text = "nueva1"
            f.txtContraseñaUsuarioAdmin.Text = a.Clave

            Dim textos = Mensajes(Sub() f.btnGuardarUsuarioNuevo.PerformClick())

            Assert.Contains(textos, Function(t) t.Contains("limite de cantidad de usuarios"))
            Assert.Equal(0, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM Usuarios WHERE login = @p0", login)))
            Assert.Equal(0, CInt(Valor("AutoServicio", "SELECT COUNT(*) FROM UsuariosAutenticacion WHERE loginUsuario = @p0", login)))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UsuarioDesactivado_SeRechazaAlIngresar()
        Dim a = CrearAdmin(1, 5)
        Dim login = "n" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
        Dim idUsuario As Integer = Valor("AutoServicio", "INSERT INTO UsuariosAutenticacion (loginUsuario, claveUsuario, idTipoUsuario) VALUES (@p0, 'clave1', 2); SELECT CAST(SCOPE_IDENTITY() AS int)", login)
        Ejecutar("AutoServicio", "INSERT INTO UsuariosContratos (idUsuario, idContrato, idRol, activoContrato) VALUES (@p0, @p1, 1, 1)", idUsuario, a.IdContrato)
        Ejecutar("PELDAREX", "INSERT INTO Usuarios (login, clave, nombre, rut, cargo, email, activo, rutcliente, admin, superADM, idUsuario, idContrato) " &
                 "VALUES (@p0, 'clave1', 'Rosa', 12345678, 'Contadora', 'rosa@otra.cl', 1, @p1, 0, 0, @p2, @p3)", login, a.RutCliente, idUsuario, a.IdContrato)
        Dim f = Entrar(a)
        Try
            f.TabControl1.SelectedTab = f.TabItemUsuarios
            f.txtUsuarioNuevo.Text = login
            Evento(f.txtUsuarioNuevo, "OnLeave", EventArgs.Empty)
            Assert.True(f.chkUsuarioActivo.Checked)
            f.chkUsuarioActivo.Checked = False
            f.txtContraseñaUsuarioAdmin.Text = a.Clave
            Assert.Contains("Datos Guardados Correctamente", Mensajes(Sub() f.btnGuardarUsuarioNuevo.PerformClick()).Single())
        Finally
            f.Dispose()
        End Try

        Dim g = NuevoMenu()
        Try
            Assert.Contains(Ingresar(g, login, "clave1"), Function(t) t.Contains("Usuario no activo en el contrato"))
            Assert.Same(g.PageLogin, g.PageSlider1.SelectedPage)
        Finally
            g.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Crea la empresa rut copiando la del administrador, elegida en AyuEmpresas; devuelve los mensajes.
    ''' </summary>
    Private Shared Function CrearEmpresa(f As FrmMenuPrincipal, rut As Integer) As List(Of String)
        f.txtRutEmpresaConfi.Value = rut
        Evento(f.txtRutEmpresaConfi, "OnLeave", EventArgs.Empty)
        Assert.True(f.chkNuevaEmpresa.Checked)
        f.txtRazonSocialEmpresaConfi.Text = "Nueva " & rut
        f.txtGiroEmpresaConfi.Text = "Comercio"
        f.txtDireccionEmpresaConfi.Text = "Calle 1"
        f.cmbRegEmpresaConfi.SelectedIndex = 0
        f.cmbComEmpresaConfi.SelectedIndex = 0
        f.cmbPaisEmpresaConfi.SelectedIndex = 0
        f.bntSiguienteEmpresaConfi.PerformClick()
        Dim textos As New List(Of String)
        Dim ayudas As New List(Of Form)
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   For Each m As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not m.Modal Then Continue For
                                       If TypeOf m Is AyuEmpresas Then
                                           If Not ayudas.Contains(m) Then ayudas.Add(m)
                                           If DirectCast(m, AyuEmpresas).dgvLista.Rows.Count > 0 Then DirectCast(m, AyuEmpresas).btnAceptar.PerformClick()
                                       ElseIf m.Visible Then
                                           textos.Add(m.Text & " | " & String.Join(" | ", m.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(m)))))
                                           m.DialogResult = DialogResult.OK
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Try
            f.bntGuardarEmpresaConfi.PerformClick()
            Application.DoEvents()
        Finally
            reloj.Dispose()
            ' La ayuda (instancia por omisión) queda con el menú como dueño: se libera mientras el menú vive, no en el
            ' finalizador al descargar el dominio de pruebas, donde Mono rehace el diseño de un menú ya liberado.
            For Each m In ayudas
                m.Dispose()
            Next
        End Try
        Return textos
    End Function

    <Fact>
    Public Sub Empresa_DentroDelCupoSeCreaYPasadoElCupoSeRechaza()
        Dim a = CrearAdmin(1, 1, desdePlantilla:=True)
        Dim f = Entrar(a)
        Try
            Dim primera As Integer = Numero(10000000, 99999999)
            Dim textos = CrearEmpresa(f, primera)
            Assert.Contains(textos, Function(t) t.Contains("Empresa Creada Correctamente"))
            Assert.Equal(1, CInt(Valor("AutoServicio", "SELECT COUNT(*) FROM ContratosEmpresas WHERE idContrato = @p0 AND numeroLegal = @p1", a.IdContrato, primera.ToString)))
            Assert.Equal(1, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM Empresas WHERE rut = @p0", primera)))
            Assert.Equal(1, CInt(Valor("master", "SELECT COUNT(*) FROM sys.databases WHERE name = @p0", "PELDAREX_" & primera)))

            Dim segunda As Integer = primera + 1
            textos = CrearEmpresa(f, segunda)
            Assert.Contains(textos, Function(t) t.Contains("limite de cantidad de empresas"))
            ' El rechazo vuelve a poner en marcha el refresco de conexiones que detuvo el guardado.
            Assert.True(DirectCast(GetType(FrmMenuPrincipal).GetField("timerRefresh", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Timer).Enabled)
            Assert.Equal(0, CInt(Valor("AutoServicio", "SELECT COUNT(*) FROM ContratosEmpresas WHERE numeroLegal = @p0", segunda.ToString)))
            Assert.Equal(0, CInt(Valor("master", "SELECT COUNT(*) FROM sys.databases WHERE name = @p0", "PELDAREX_" & segunda)))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Empresa_ConsultadaYGuardadaSinTocarElPais_SigueEnChile()
        Dim a = CrearAdmin(1, 1)
        Ejecutar("PELDAREX", "UPDATE Empresas SET giro = 'Comercio', direccion = 'Calle 1', region = 13, comuna = 13101, pais = '56' WHERE rut = @p0", a.RutEmpresa)
        Dim f = Entrar(a)
        Try
            f.txtRutEmpresaConfi.Value = a.RutEmpresa
            Evento(f.txtRutEmpresaConfi, "OnLeave", EventArgs.Empty)
            Assert.Equal("CHILE", f.cmbPaisEmpresaConfi.Text)

            Assert.Contains("Datos Guardados Correctamente", Mensajes(Sub() f.bntGuardarEmpresaConfi.PerformClick()).Single())
            Assert.Equal("56", CStr(Valor("PELDAREX", "SELECT pais FROM Empresas WHERE rut = @p0", a.RutEmpresa)))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SuperAdministrador_ElRutEscritoCargaLaEmpresa()
        Dim a = CrearAdmin(1, 1)
        Ejecutar("PELDAREX", "UPDATE Usuarios SET superADM = 1 WHERE login = @p0", a.Login)
        ' Como al iniciar el programa: sin empresa elegida en AyuEmpresas.
        rutClienteBuscar = "0"
        Dim f = Entrar(a)
        Try
            f.txtRutEmpresaConfi.Value = a.RutEmpresa
            Evento(f.txtRutEmpresaConfi, "OnLeave", EventArgs.Empty)

            Assert.False(f.chkNuevaEmpresa.Checked)
            Assert.Equal("Empresa " & a.RutEmpresa, f.txtRazonSocialEmpresaConfi.Text)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EmpresaCreada_ElMosaicoRegistraLaEmpresaIngresada()
        Dim a = CrearAdmin(1, 1, desdePlantilla:=True)
        Ejecutar("PELDAREX", "UPDATE Usuarios SET perfilVen = 1 WHERE login = @p0", a.Login)
        ' La empresa ingresada, que en AyuEmpresas va después de la plantilla (la del administrador).
        Dim ingresada As Integer = AsignarEmpresa(a.Login, a.RutCliente)
        Ejecutar("PELDAREX", "UPDATE Empresas SET empresa = @p1 WHERE rut = @p0", ingresada, "Z " & ingresada)
        PrepararConfig(0, a.RutCliente)
        MdlCacheSistemas.GuardarCache(New MdlCacheSistemas.CacheEntry With {.Ventas = InstalarModulo("Ventas y Distribucion")})
        Dim f = NuevoMenu()
        Try
            Assert.Empty(Ingresar(f, a.Login, a.Clave))
            f.cmbEmpresas.SelectedValue = ingresada
            Assert.Empty(Mensajes(Sub() f.btnIngresarCliente.PerformClick()))
            Assert.Empty(Mensajes(Sub() Clic(f.navConfigurar)))
            Assert.Contains(CrearEmpresa(f, Numero(10000000, 99999999)), Function(t) t.Contains("Empresa Creada Correctamente"))

            Assert.Empty(Mensajes(Sub() ClicItem(f.MetroTileItemVentas)))

            Assert.Equal(ingresada, CInt(Valor("PELDAREX", "SELECT rutempresa FROM AutSistemas WHERE login = @p0", a.Login)))
        Finally
            f.Dispose()
            DesinstalarModulos()
        End Try
    End Sub

    ''' <summary>
    ''' Un usuario no administrador del mismo cliente que el administrador a.
    ''' </summary>
    Private Shared Function CrearUsuario(a As Admin) As String
        Dim login = "u" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
        Ejecutar("PELDAREX", "INSERT INTO Usuarios (login, clave, rutcliente, admin, superADM) VALUES (@p0, 'clave', @p1, 0, 0)", login, a.RutCliente)
        Return login
    End Function

    ''' <summary>
    ''' El administrador a en la página de empresas del usuario (pestaña USUARIOS).
    ''' </summary>
    Private Shared Function EntrarAEmpresasDelUsuario(a As Admin) As FrmMenuPrincipal
        Dim f = Entrar(a)
        f.TabControl1.SelectedTab = f.TabItemUsuarios
        f.PageSliderUsuarios.SelectedPage = f.PageEmpresasUsuarios
        Return f
    End Function

    <Fact>
    Public Sub EmpresasDelUsuario_LaMarcadaQuedaEnEmpresasUsr()
        Dim a = CrearAdmin(1, 5)
        Dim otro = CrearUsuario(a)
        Dim f = EntrarAEmpresasDelUsuario(a)
        Try
            f.txtUsuarioEmpresa.Text = otro
            Dim fila = f.dgvEmpresasUsuario.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells(f.ColumnRut.Index).Value) = a.RutEmpresa)
            fila.Cells(f.ColumnCheck.Index).Value = True

            Assert.Contains("Datos Guardados Correctamente", Mensajes(Sub() f.btnGuardarUsuarioEmpresas.PerformClick()).Single())
            Assert.Equal(1, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM EmpresasUsr WHERE rut = @p0 AND usuario = @p1", a.RutEmpresa, otro)))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ElegirUnUsuarioNoAdministrador_ElAdministradorSigueEntrandoAConfigurar()
        Dim a = CrearAdmin(1, 5)
        Dim otro = CrearUsuario(a)
        Dim f = EntrarAEmpresasDelUsuario(a)
        Dim reloj As New Timer With {.Interval = 50}
        Dim ayuda As AyuUsuarios = Nothing
        Try
            ' La ayuda de usuarios: se filtra por el login y se acepta.
            AddHandler reloj.Tick, Sub()
                                       Dim abierta = Application.OpenForms.OfType(Of AyuUsuarios)().FirstOrDefault(Function(m) m.Modal)
                                       If abierta Is Nothing Then Exit Sub
                                       ayuda = abierta
                                       ayuda.txtBuscar.Text = otro
                                       ayuda.btnAceptar.PerformClick()
                                   End Sub
            reloj.Start()
            Clic(f.txtUsuarioEmpresa.Controls.OfType(Of Button)().Single())
            Assert.Equal(otro, f.txtUsuarioEmpresa.Text)
            Assert.True(f.bntPerfiles.Enabled)

            Clic(f.backModulos)
            Assert.Empty(Mensajes(Sub() Clic(f.navConfigurar)))
            Assert.Same(f.PageConfigurar, f.PageSlider1.SelectedPage)
        Finally
            reloj.Dispose()
            ayuda?.Dispose()
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PerfilesYLuegoParametros_SeGrabanLosParametrosEnLaEmpresa()
        Dim a = CrearAdmin(1, 1, desdePlantilla:=True)
        Dim bd = "PELDAREX_" & a.RutEmpresa
        Ejecutar(bd, "INSERT INTO venPerfiles (Codigo, Nombre) VALUES (3, 'VENDEDOR')")
        Ejecutar(bd, "INSERT INTO remPerfiles (Codigo, Nombre) VALUES (2, 'CONSULTA')")
        Ejecutar(bd, "INSERT INTO PriSucursales (codsuc, nomsuc) VALUES (1, 'CASA MATRIZ')")
        Ejecutar(bd, "INSERT INTO PriSucursales (codsuc, nomsuc) VALUES (2, 'NORTE')")
        Ejecutar(bd, "INSERT INTO priParametrosUsuario (login, sucursal) VALUES (@p0, '2')", a.Login)
        Dim f = Entrar(a)
        Try
            f.TabControl1.SelectedTab = f.TabItemUsuarios
            f.PageSliderUsuarios.SelectedPage = f.PagePerfilUsuario
            f.txtUsuarioEmpresa.Text = a.Login
            f.cmbVentas.SelectedValue = 3
            f.cmbRemuneraciones.SelectedValue = 2
            f.cmbInventario.SelectedValue = 0

            Assert.Contains("Datos Guardados Correctamente", Mensajes(Sub() f.btnGuardarPerfil.PerformClick()).Single())

            Assert.Equal(3, CInt(Valor("PELDAREX", "SELECT perfilVen FROM Usuarios WHERE login = @p0", a.Login)))
            Assert.Equal(2, CInt(Valor("PELDAREX", "SELECT perfilRem FROM Usuarios WHERE login = @p0", a.Login)))
            Assert.Equal(0, CInt(Valor("PELDAREX", "SELECT perfilInv FROM Usuarios WHERE login = @p0", a.Login)))

            ' La página de parámetros abre con lo que el usuario tiene grabado en la empresa.
            f.btnParametrosUser.PerformClick()
            Assert.Same(f.PageParametrosUsuarios, f.PageSliderUsuarios.SelectedPage)
            Assert.Equal(2, f.CmbCodSucUsuario.SelectedValue)
            f.CmbCodSucUsuario.SelectedValue = 1

            Assert.Contains("Datos Guardados Correctamente", Mensajes(Sub() f.btnGuardarParametroUser.PerformClick()).Single())

            Assert.Equal("1", CStr(Valor(bd, "SELECT sucursal FROM priParametrosUsuario WHERE login = @p0", a.Login)))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Factores_SeInsertanYLuegoSeActualizan()
        Dim a = CrearAdmin(1, 1)
        Dim f = Entrar(a)
        Try
            f.TabControl1.SelectedTab = f.TabItemFactores
            Dim periodo As Integer = Numero(1901, 2000)
            f.cmbMesFactor.SelectedIndex = 2
            f.txtPeriodoFactor.Value = periodo
            Dim filas As Integer = f.dgvFactores.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow)
            Assert.True(filas > 0)
            For Each r As DataGridViewRow In f.dgvFactores.Rows
                r.Cells(f.columnFactorValor.Index).Value = 10 + r.Index
            Next

            Assert.Contains("Factores guardados correctamente", Mensajes(Sub() f.btnGuardarFactores.PerformClick()).Single())
            Assert.Equal(filas, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM remFactores WHERE periodo = @p0 AND mes = 3", periodo)))

            Dim codigo = f.dgvFactores.Rows(0).Cells(0).Value
            ' Un valor con decimales (UF), que se graba con coma y se relee igual.
            f.dgvFactores.Rows(0).Cells(f.columnFactorValor.Index).Value = 37093.52D
            Assert.Contains("Factores guardados correctamente", Mensajes(Sub() f.btnGuardarFactores.PerformClick()).Single())
            Assert.Equal(filas, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM remFactores WHERE periodo = @p0 AND mes = 3", periodo)))
            Assert.Equal("37093,52", CStr(Valor("PELDAREX", "SELECT valor FROM remFactores WHERE periodo = @p0 AND mes = 3 AND codigo = @p1", periodo, codigo)))
            Assert.Equal(37093.52D, CDec(f.dgvFactores.Rows(0).Cells(f.columnFactorValor.Index).Value))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Conexiones_DesconectarBorraLaSesionDeEsaFila()
        Dim a = CrearAdmin(1, 1)
        Ejecutar("PELDAREX", "INSERT INTO ObusToken (contrato, usuario, token, host, fecha) VALUES (@p0, @p1, 't1', 'equipo1', GETDATE())", a.IdContrato, a.Login)
        Ejecutar("PELDAREX", "INSERT INTO ObusToken (contrato, usuario, token, host, fecha) VALUES (@p0, @p1, 't2', 'equipo2', GETDATE())", a.IdContrato + 1, a.Login)
        Dim f = Entrar(a)
        Try
            Assert.Equal(2, f.dgvConexiones.Rows.Count)
            Dim fila = f.dgvConexiones.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(f.columnHost.Index).Value) = "equipo1")

            Evento(f.dgvConexiones, "OnCellContentClick", New DataGridViewCellEventArgs(f.columnAccion.Index, fila.Index))

            Assert.Equal(0, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM ObusToken WHERE usuario = @p0 AND contrato = @p1", a.Login, a.IdContrato)))
            Assert.Equal(1, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM ObusToken WHERE usuario = @p0", a.Login)))
            Assert.Equal(1, f.dgvConexiones.Rows.Count)
            Assert.Equal("equipo2", CStr(f.dgvConexiones.Rows(0).Cells(f.columnHost.Index).Value))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Ticket_SeCreaYApareceEnMisTickets()
        Dim a = CrearAdmin(1, 1)
        Ejecutar("PELDAREX_00000000", "INSERT INTO conCtacte (rutcte, tipo, nomcte) VALUES (@p0, 1, 'CLIENTE DE PRUEBA')", a.RutCliente)
        Ejecutar("PELDAREX_00000000", "INSERT INTO ConSucursales (rutcte, codsuc, nomsuc) VALUES (@p0, 1, 'CASA MATRIZ')", a.RutCliente)
        Ejecutar("PELDAREX_00000000", "INSERT INTO conContactos (rutcte, codsuc, codcon, nomcon, emacon, foncon1) VALUES (@p0, 1, 7, 'JUANA', 'juana@cliente.cl', '221234')", a.RutCliente)
        Ejecutar("PELDAREX_00000000", "INSERT INTO conContactos (rutcte, codsuc, codcon, nomcon, emacon, foncon1) VALUES (@p0, 1, 8, 'PEDRO', 'pedro@cliente.cl', '56221234567')", a.RutCliente)
        Dim f = Entrar(a, configurar:=False)
        Try
            ' Ingreso tradicional: sin token OBUS (otra prueba pudo dejar uno en la variable global).
            tokenUsuario = ""
            Assert.Empty(Mensajes(Sub() f.btnAyuda.PerformClick()))
            Assert.Same(f.PageTicket, f.PageSlider1.SelectedPage)
            Assert.Equal("CLIENTE DE PRUEBA", f.txtNomCliente.Text)
            ' Un fono con prefijo de país no cabe en un Integer.
            f.cmbContactosCliente.SelectedValue = 8
            Assert.Equal("56221234567", f.txtTelefonoCliente.Text)
            f.cmbContactosCliente.SelectedValue = 7
            Assert.Equal("juana@cliente.cl", f.txtEmailCliente.Text)
            Dim comentario = "No imprime facturas desde ayer en la sucursal " & Numero(1000, 9999)
            f.txtComentarioCaso.Text = comentario

            Dim textos = Mensajes(Sub() f.btnReportarCaso.PerformClick())

            Assert.Contains(textos, Function(t) t.Contains("Ingresado correctamente"))
            Dim fila = f.dgvTicket.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(f.dgvTicketComentarioCaso.Index).Value) = comentario)
            Assert.Equal(folio, CStr(fila.Cells(f.dgvTicketNumTicket.Index).Value))
            Assert.Equal(a.Login, CStr(Valor("PELDAREX_00000000", "SELECT usuariocliente FROM postventaCasos WHERE numcaso = @p0", CInt(folio))))
            Assert.Equal(comentario, CStr(Valor("PELDAREX_00000000", "SELECT comentario FROM postventaCasos WHERE numcaso = @p0", CInt(folio))))
            Assert.StartsWith("JUANA CREA CASO N° " & folio & " - FECHA: ", CStr(Valor("PELDAREX_00000000", "SELECT comentarioGestion FROM postventaGestionCaso WHERE numeroCaso = @p0", CInt(folio))))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FinalizarSesionRemota_CierraElMenu()
        Dim a = CrearAdmin(1, 1)
        Dim f = Entrar(a, configurar:=False, iniExtra:="[SENSORBD]" & vbLf & "ESTADO=1" & vbLf & "TIEMPO=1" & vbLf)
        ' La sesión del módulo abierto: su fila [Log] y su conexión a la base de la empresa.
        Insertar_Log(True)
        Using cn As New SqlConnection(Sql.CadenaConexion("PELDAREX_" & a.RutEmpresa))
            cn.Open()
            Try
                ' Otro equipo finaliza la sesión.
                Ejecutar("PELDAREX", "UPDATE [Log] SET estado = 1 WHERE login_id = @p0 AND hostprocess = @p1", a.Login, Process.GetCurrentProcess().Id)
                Esperar(Function() f.IsDisposed)
                Assert.True(terminarapp)
                Assert.True(f.IsDisposed)
            Finally
                terminarapp = False
                f.Dispose()
            End Try
        End Using
    End Sub

End Class
