' Opens the installed modules of the suite from the main menu and handles the menu's navigation,
' settings and sign-out. Each module tile first runs SistemasInstalados, which fills the ruta*
' path fields and enables tiles from a still-valid cache or else from the uninstall registry key.
' The tile then sends the user either through EntradaSistemaPorObus or through entradaSistema,
' which checks the contract and the per-module profile, reads the module's database version, and
' offers the updater when the executable is absent. Otherwise it creates the user's table and
' starts the executable with the login arguments. Signing out deletes the session token row and
' stops the user timers that iniciarTimerUsuarios starts.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports DevComponents.DotNetBar
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports RestSharp
Imports Peldarex

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' This opens an installed module for the selected company. It checks the user's contract and
    ''' the user's profile for the module, reads the module's database version, offers the updater
    ''' if the executable is missing, then prepares the user's table and starts the executable with
    ''' the login arguments.
    ''' </summary>
    Private Sub entradaSistema(nomSistema As String, sistema As String, ByRef ubicacion As String)
        ' verBD and str stay Nothing until a Case below recognizes the module code; str becomes
        ' the executable's base name.
        Dim verBD As String = Nothing
        Dim str As String = Nothing
        ' All work depends on ConexionOK succeeding for "Master"; when it returns False the method
        ' ends without any message of its own.
        If ConexionOK(True, "Master") Then
            'Creamos la empresa seleccionada
            laEmpresa = New Empresas(StrCon)
            'creamos el usuario que ingresa al sistema 
            elUsuario = New ClsUsuariosMenu(StrCon)
            ' Both identifying fields are set before Leer is called below, because Leer reads the
            ' user through them.
            elUsuario.rutcliente = rutconexion
            elUsuario.login = login_id
            ' baseDatos uses the same StrCon and is only used to read the version from the chosen
            ' module's parameters table.
            Dim baseDatos = New DorriRex.Conexion(StrCon)
            '----------------------------------------------------------------
            'Colocamos el perfil anual y verificamos si posee o no acceso --
            '----------------------------------------------------------------
            If elUsuario.Leer() Then
                ' The contract checks of the Obus entry, on the user's own contract.
                Dim motivo As String = MotivoContrato(elUsuario.idUsuario, elUsuario.idContrato)
                ' An empty reason means the contract allows entry; any other text is shown to the
                ' user and entry stops before any module is touched.
                If motivo <> "" Then
                    MessageBoxEx.Show(motivo, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' Each code sets the display name, reads the version from that module's own
                ' parameters table, and refuses entry when the matching profile field is 0. For
                ' example, "fin" reads cobParametros and checks perfilFin.
                Select Case sistema
                    Case "con"
                        str = nomSistema
                        verBD = baseDatos.obtenerValor("SELECT version FROM conParametros")
                        If elUsuario.perfilCon = 0 Then
                            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Case "ven"
                        str = nomSistema
                        verBD = baseDatos.obtenerValor("SELECT version FROM venParametros")
                        If elUsuario.perfilVen = 0 Then
                            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If

                    Case "inv"
                        str = nomSistema
                        verBD = baseDatos.obtenerValor("SELECT version FROM invParametros")
                        If elUsuario.perfilInv = 0 Then
                            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Case "pro"
                        str = nomSistema
                        verBD = baseDatos.obtenerValor("SELECT version FROM proParametros")
                        If elUsuario.perfilPro = 0 Then
                            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If

                    Case "rem"
                        str = nomSistema
                        verBD = baseDatos.obtenerValor("SELECT version FROM remParametros")
                        If elUsuario.perfilRem = 0 Then
                            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Case "fin"
                        str = nomSistema
                        verBD = baseDatos.obtenerValor("SELECT version FROM cobParametros")
                        If elUsuario.perfilFin = 0 Then
                            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Case "ser"
                        str = nomSistema
                        verBD = baseDatos.obtenerValor("SELECT version FROM serParametros")
                        If elUsuario.perfilSer = 0 Then
                            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Case "apro"
                        str = nomSistema
                        verBD = baseDatos.obtenerValor("SELECT version FROM aproParametros")
                        If elUsuario.perfilApro = 0 Then
                            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If

                End Select
            Else
                ' When Leer fails, the method ends silently.
                Exit Sub
            End If
            '-----------------------------
            Dim nomSistemaOriginal = str

            ' Example: "Finanzas" becomes "Finanzas.exe", the file looked for in ubicacion.
            str &= ".exe"
            empresa_id = cmbEmpresas.SelectedValue
            ' VerUsuario gates everything after this point; when it returns False, nothing is
            ' installed or started.
            If VerUsuario(sistema) Then
                Dim fullRuta = IO.Path.Combine(ubicacion, str)
                Dim verInstalador As String = 0
                ' The existence checks join ubicacion and str by plain concatenation, so ubicacion
                ' is expected to end with a directory separator for the file to be found.
                If IO.File.Exists(ubicacion & str) Then
                    verInstalador = FileVersionInfo.GetVersionInfo(fullRuta).FileVersion
                End If
                If Not IO.File.Exists(ubicacion & str) Then
                    ' The answer to the prompt only decides whether the updater is launched.
                    ' Either way the method exits afterwards, so the module is never started in
                    ' the same call that offered installation.
                    Dim msgSist As String = MessageBoxEx.Show("Sistema NO Instalado" + vbCrLf +
                        $"¿Desea Instalar el Sistema {nomSistemaOriginal}?",
                            "Instalar Modulo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If msgSist = vbYes Then
                        Dim pro As Process
                        Dim nomInst As String
                        ' The updater gets the upper-cased module code, except "apro", which is
                        ' sent as "APB". The code, the database version and "INS" are joined with
                        ' "&&&"; for example, "fin" with version 5 gives "FIN&&&5&&&INS".
                        If sistema = "apro" Then
                            nomInst = "APB"

                        Else
                            nomInst = sistema.ToUpper
                        End If
                        pro = Process.Start("C:\Program Files (x86)\Alremex\Actualizador\IxmeRex.exe", (nomInst & "&&&" & verBD & "&&&" & "INS"))
                        ' Lets the form process pending window messages after the new process is
                        ' launched.
                        Application.DoEvents()
                    End If
                    Exit Sub
                End If

                empresa_id = cmbEmpresas.SelectedValue
                ' The module starts only when CreaTabla succeeds for the selected company, login,
                ' module code and procidencrypt; otherwise the method ends quietly.
                If elUsuario.CreaTabla(empresa_id.ToString, login_id, sistema, procidencrypt) Then
                    ' An empty in-memory password falls back to the saved encrypted one, so the
                    ' argument string always carries one of the two values.
                    If passencryp = "" Then
                        passencryp = passencrypGuardada
                    End If
                    ' The module code is glued to the login with no separator, then server, user
                    ' and password follow, joined by "&&&". For example, "ven" with login "u1"
                    ' gives "venu1&&&<server>&&&<user>&&&<password>".
                    argumentosLogin = sistema & login_id & "&&&" & mi_Servidor & "&&&" & user & "&&&" & passencryp
                    Dim prc As New Process
                    prc = Process.Start(ubicacion & str, argumentosLogin)
                    Application.DoEvents()
                    ' The menu is minimized once the module process has been started.
                    WindowState = FormWindowState.Minimized
                Else
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every tile follows this pattern: refresh paths first, so that rutaFinanzas holds the current
    ''' install folder, then choose the route by modalidadIngreso. The Obus route also takes the
    ''' display name, the module code, StrCon and a per-module number (3 for this tile).
    ''' </summary>
    Private Sub MetroTileItemFinanzas_Click(sender As Object, e As EventArgs) Handles MetroTileItemFinanzas.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Finanzas", "fin", rutaFinanzas,
                                  StrCon, 3)
        Else
            entradaSistema("Finanzas", "fin", rutaFinanzas)
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the Finanzas tile; the Obus route receives 5 here, and the direct route checks
    ''' perfilRem.
    ''' </summary>
    Private Sub MetroTileItemRemuneraciones_Click(sender As Object, e As EventArgs) Handles MetroTileItemRemuneraciones.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Recursos Humanos", "rem", rutaRemuneraciones,
                                  StrCon, 5)
        Else
            entradaSistema("Recursos Humanos", "rem", rutaRemuneraciones)

        End If
    End Sub

    ''' <summary>
    ''' Same flow; the Obus route receives 1, and the direct route reads venParametros.
    ''' </summary>
    Private Sub MetroTileItemVentas_Click(sender As Object, e As EventArgs) Handles MetroTileItemVentas.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Ventas y Distribucion", "ven", rutaVentas, StrCon, 1)
        Else
            entradaSistema("Ventas y Distribucion", "ven", rutaVentas)
        End If

    End Sub

    ''' <summary>
    ''' Same flow; the Obus route receives 2, and the direct route reads invParametros.
    ''' </summary>
    Private Sub MetroTileItemInventario_Click(sender As Object, e As EventArgs) Handles MetroTileItemInventario.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Abastecimiento e Inventario", "inv",
                                  rutaInventario, StrCon, 2)
        Else
            entradaSistema("Abastecimiento e Inventario", "inv", rutaInventario)
        End If

    End Sub

    ''' <summary>
    ''' Same flow; the Obus route receives 4, and the direct route reads proParametros.
    ''' </summary>
    Private Sub MetroTileItemProduccion_Click(sender As Object, e As EventArgs) Handles MetroTileItemProduccion.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Produccion", "pro",
                                  rutaProduccion, StrCon, 4)
        Else
            entradaSistema("Produccion", "pro", rutaProduccion)
        End If
    End Sub

    ''' <summary>
    ''' Same flow; the Obus route receives 6, and the direct route reads conParametros.
    ''' </summary>
    Private Sub MetroTileItemContabilidad_Click(sender As Object, e As EventArgs) Handles MetroTileItemContabilidad.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Contabilidad", "con",
                                  rutaContabilidad, StrCon, 6)
        Else
            entradaSistema("Contabilidad", "con", rutaContabilidad)
        End If
    End Sub

    ''' <summary>
    ''' Same flow; the Obus route receives 11, and the direct route reads serParametros.
    ''' </summary>
    Private Sub MetroTileItemServicios_Click(sender As Object, e As EventArgs) Handles MetroTileItemServicios.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Servicios", "ser", rutaServicios, StrCon, 11)
        Else

            entradaSistema("Servicios", "ser", rutaServicios)
        End If

    End Sub

    ''' <summary>
    ''' Same flow; the Obus route receives 9, and the direct route maps "apro" to the updater code
    ''' "APB" when the module is missing.
    ''' </summary>
    Private Sub MetroTileItemAprobaciones_Click(sender As Object, e As EventArgs) Handles MetroTileItemAprobaciones.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Aprobaciones", "apro",
                                  rutaAprobaciones, StrCon, 9)
        Else
            entradaSistema("Aprobaciones", "apro", rutaAprobaciones)
        End If

    End Sub

#Region "Links"
    Private Sub imageInstagram_Click(sender As Object, e As EventArgs) Handles imageInstagram.Click

        Dim strLink As String
        strLink = "https://www.instagram.com/empresaerp/?hl=es"
        ' Passes the web address to Process.Start so the system's default handler opens it; the
        ' other image handlers in this region work the same way.
        Process.Start(strLink)

    End Sub

    Private Sub imageFacebook_Click(sender As Object, e As EventArgs) Handles imageFacebook.Click

        Dim strLink As String
        strLink = "https://www.facebook.com/EmpresaErp/"
        Process.Start(strLink)

    End Sub

    Private Sub imageYoutube_Click(sender As Object, e As EventArgs) Handles imageYoutube.Click

        Dim strLink As String
        strLink = "https://www.youtube.com/channel/UC0000000000000000000000"
        Process.Start(strLink)
    End Sub

    Private Sub imageLogo_Click(sender As Object, e As EventArgs) Handles imageLogo.Click

        Dim strLink As String
        strLink = "https://empresaerp.example"
        Process.Start(strLink)
    End Sub

    Private Sub imageInstagram_MouseHover(sender As Object, e As EventArgs) Handles imageInstagram.MouseHover

    End Sub

    Private Sub imageInstagram_MouseLeave(sender As Object, e As EventArgs) Handles imageInstagram.MouseLeave
    End Sub

    Private Sub imageFacebook_MouseHover(sender As Object, e As EventArgs) Handles imageFacebook.MouseHover
    End Sub

    Private Sub imageFacebook_MouseLeave(sender As Object, e As EventArgs) Handles imageFacebook.MouseLeave
    End Sub

    Private Sub imageYoutube_MouseHover(sender As Object, e As EventArgs) Handles imageYoutube.MouseHover
    End Sub

    Private Sub imageYoutube_MouseLeave(sender As Object, e As EventArgs) Handles imageYoutube.MouseLeave
    End Sub

    Private Sub imageLogo_MouseHover(sender As Object, e As EventArgs) Handles imageLogo.MouseHover
    End Sub

    Private Sub imageLogo_MouseLeave(sender As Object, e As EventArgs) Handles imageLogo.MouseLeave
    End Sub
#End Region

    ''' <summary>
    ''' Sets the ruta* fields and tile states that the tile handlers pass on. It tries the cache
    ''' first, reads the registry only when no valid cache exists, and then stores what it found.
    ''' </summary>
    Private Sub SistemasInstalados()
        btnContabilidad.Enabled = False
        btnFinanzas.Enabled = False
        btnVentas.Enabled = False
        btnInventario.Enabled = False
        btnProduccion.Enabled = False
        btnRemuneraciones.Enabled = False

        ' Intentar cache valido (sin leer registry)
        Dim cached = MdlCacheSistemas.LeerCacheSiVigente()
        ' A non-Nothing result means the cache is still valid, so the registry is not read at all
        ' on this call.
        If cached IsNot Nothing Then
            AplicarRutasDesdeCache(cached)
            Return
        End If

        ' Cache ausente o vencido => leer registry y guardar
        Dim entradaCache As New MdlCacheSistemas.CacheEntry()

        Dim Sistema = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

        ' A pointer size of 8 means a 64-bit process. It reads the Wow6432Node view explicitly,
        ' where 32-bit installers register, while a 32-bit process is redirected there by Windows.
        If IntPtr.Size = 8 Then
            Sistema = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
        End If

        Dim Reg = Registry.LocalMachine.OpenSubKey(Sistema)
        Dim swKey = Registry.LocalMachine.OpenSubKey("SOFTWARE")
        Dim sr = swKey.OpenSubKey("Alremex Ltda.")

        ' Each subkey of the uninstall key describes one installed product.
        For Each ElemReg As String In Reg.GetSubKeyNames()
            Dim sbk As RegistryKey
            sbk = Reg.OpenSubKey(ElemReg)

            ' A missing DisplayName comes back as Nothing, which VB's loose comparison treats as
            ' equal to "", so such entries are skipped.
            If sbk.GetValue("DisplayName") <> "" Then
                ' Only entries from the suite's publisher are used; any product whose display name
                ' contains "Addon" is ignored, even from that publisher.
                If sbk.GetValue("Publisher") = "Alremex Ltda." And Not (sbk.GetValue("DisplayName").ToString.Contains("Addon")) Then

                    ' Display names must match exactly. A match enables the tile and stores
                    ' TargetDir both in the ruta field and in the cache entry, and unmatched names
                    ' are ignored.
                    Select Case sbk.GetValue("DisplayName").ToString()

                        Case "Contabilidad"
                            MetroTileItemContabilidad.Enabled = True
                            rutaContabilidad = sbk.GetValue("TargetDir").ToString()
                            entradaCache.Contabilidad = rutaContabilidad

                        Case "Finanzas"
                            MetroTileItemFinanzas.Enabled = True
                            rutaFinanzas = sbk.GetValue("TargetDir").ToString()
                            entradaCache.Finanzas = rutaFinanzas

                        Case "Ventas y Distribucion"
                            MetroTileItemVentas.Enabled = True
                            rutaVentas = sbk.GetValue("TargetDir").ToString()
                            entradaCache.Ventas = rutaVentas

                        Case "Abastecimiento e Inventario"
                            MetroTileItemInventario.Enabled = True
                            rutaInventario = sbk.GetValue("TargetDir").ToString
                            entradaCache.Inventario = rutaInventario

                        Case "Produccion"
                            rutaProduccion = sbk.GetValue("TargetDir").ToString()
                            MetroTileItemProduccion.Enabled = True
                            entradaCache.Produccion = rutaProduccion

                        Case "Recursos Humanos"
                            MetroTileItemRemuneraciones.Enabled = True
                            rutaRemuneraciones = sbk.GetValue("TargetDir").ToString()
                            entradaCache.Remuneraciones = rutaRemuneraciones

                        Case "Servicios"
                            MetroTileItemServicios.Enabled = True
                            rutaServicios = sbk.GetValue("TargetDir").ToString()
                            entradaCache.Servicios = rutaServicios

                        Case "Aprobaciones"
                            MetroTileItemAprobaciones.Enabled = True
                            rutaAprobaciones = sbk.GetValue("TargetDir").ToString()
                            entradaCache.Aprobaciones = rutaAprobaciones

                        Case "Dashboard"
                            MetroTileItemDashboardWeb.Enabled = True
                            rutaDashboard = sbk.GetValue("TargetDir").ToString()
                            entradaCache.Dashboard = rutaDashboard

                    End Select
                End If
            End If
            ' Each product subkey is closed inside the loop, so handles do not accumulate across
            ' the enumeration.
            sbk.Close()
        Next
        Reg.Close()
        sr?.Close()
        swKey.Close()

        ' Guardar en cache para futuras ejecuciones
        MdlCacheSistemas.GuardarCache(entradaCache)
    End Sub

    ' Escribe ruta cacheada en las variables globales y habilita botones
    Private Sub AplicarRutasDesdeCache(cache As MdlCacheSistemas.CacheEntry)
        ' An empty or missing path means the module was not found when the cache was written; its
        ' ruta field and tile are left as they are.
        If Not String.IsNullOrEmpty(cache.Contabilidad) Then
            rutaContabilidad = cache.Contabilidad
            MetroTileItemContabilidad.Enabled = True
        End If
        If Not String.IsNullOrEmpty(cache.Finanzas) Then
            rutaFinanzas = cache.Finanzas
            MetroTileItemFinanzas.Enabled = True
        End If
        If Not String.IsNullOrEmpty(cache.Ventas) Then
            rutaVentas = cache.Ventas
            MetroTileItemVentas.Enabled = True
        End If
        If Not String.IsNullOrEmpty(cache.Inventario) Then
            rutaInventario = cache.Inventario
            MetroTileItemInventario.Enabled = True
        End If
        If Not String.IsNullOrEmpty(cache.Produccion) Then
            rutaProduccion = cache.Produccion
            MetroTileItemProduccion.Enabled = True
        End If
        If Not String.IsNullOrEmpty(cache.Remuneraciones) Then
            rutaRemuneraciones = cache.Remuneraciones
            MetroTileItemRemuneraciones.Enabled = True
        End If
        If Not String.IsNullOrEmpty(cache.Servicios) Then
            rutaServicios = cache.Servicios
            MetroTileItemServicios.Enabled = True
        End If
        If Not String.IsNullOrEmpty(cache.Aprobaciones) Then
            rutaAprobaciones = cache.Aprobaciones
            MetroTileItemAprobaciones.Enabled = True
        End If
        If Not String.IsNullOrEmpty(cache.Dashboard) Then
            rutaDashboard = cache.Dashboard
            MetroTileItemDashboardWeb.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns to the login page and clears the company-user and contract search boxes, so the next
    ''' sign-in starts blank.
    ''' </summary>
    Private Sub backLogin_Click(sender As Object, e As EventArgs) Handles backLogin.Click
        PageSlider1.SelectedPage = Me.PageLogin
        txtEmpresaUsuario.Text = ""
        txtContratoEmpresaBuscar.Text = ""

    End Sub

    Private Sub backLogin_MouseHover(sender As Object, e As EventArgs) Handles backLogin.MouseHover
    End Sub

    Private Sub backLogin_MouseLeave(sender As Object, e As EventArgs) Handles backLogin.MouseLeave
        ' Restores the dark arrow image when the pointer leaves the button.
        backLogin.Image = My.Resources.anteriorNegro
    End Sub

    ''' <summary>
    ''' Leaving the configuration clears user and company settings, disables the profiles button,
    ''' and points oConexion back at the company database. It stops the user timers before showing
    ''' the module page.
    ''' </summary>
    Private Sub backModulos_Click(sender As Object, e As EventArgs) Handles backModulos.Click
        limpiarUsuario()
        limpiarEmpresaConfi()
        bntPerfiles.Enabled = False
        oConexion.BDD_(bdempresa)
        detenerTimerUsuarios()
        PageSlider1.SelectedPage = Me.PageModulos
    End Sub

    Private Sub backModulos_MouseHover(sender As Object, e As EventArgs) Handles backModulos.MouseHover

    End Sub

    Private Sub backModulos_MouseLeave(sender As Object, e As EventArgs) Handles backModulos.MouseLeave
        backModulos.Image = My.Resources.anteriorNegro
    End Sub
#Region "Configuraciones"
    Private Sub btnCambiarEmpresa_Click(sender As Object, e As EventArgs) Handles btnCambiarEmpresa.Click
        ' In Obus mode, a change of company re-runs login. Background work and timers are stopped
        ' only when a user and contract are active; the remembered contract and company are then
        ' zeroed and cambiarEmpresa is set before the login button's click is triggered.
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            If login_id <> "" And txtContratoEmpresaBuscar.Text <> "" Then
                cancelarBackgroundWorker = True
                detenerTimerUsuarios()
            End If

            contratoRecordado = 0
            empresaRecordada = 0
            cambiarEmpresa = True
            LoginBtnIngresar.PerformClick()


        Else

            ' Outside Obus mode, the company page is simply shown.
            PageSlider1.SelectedPage = PageEmpresas
        End If

    End Sub
#Region "Volver configuracion de usuarios"
    Private Sub btnGuardarParametroUser_Click(sender As Object, e As EventArgs) Handles btnGuardarParametroUser.Click
        ' En la base de la empresa, aunque otro botón de la configuración haya dejado StrCon en Peldarex.
        oConexion.BDD_(bdempresa)
        ' Created after the database switch so the object takes the connection string that BDD_
        ' leaves in StrCon.
        unUsuario = New Usuarios(StrCon)
        ' Each combo's SelectedValue becomes a default for the user named in lblUsuarioParametro.
        unUsuario.codsuc = CmbCodSucUsuario.SelectedValue
        unUsuario.codvendedor = CmbCodvenUsuario.SelectedValue
        unUsuario.codbodega = CmbCodbodUsuario.SelectedValue
        unUsuario.codanaventa = CmbCodAnaUsuario.SelectedValue
        unUsuario.codunineg = CmbUniNegUsuario.SelectedValue
        unUsuario.codcobrador = CmbCobradorUsuario.SelectedValue
        ' The Boolean result of GuardaParametroUsuario only chooses between the success and
        ' failure messages.
        If unUsuario.GuardaParametroUsuario(lblUsuarioParametro.Text) Then
            MessageBoxEx.Show("Datos Guardados Correctamente", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBoxEx.Show("No fue posible guardar parametros de usuario", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub btnVolverPerfil_Click(sender As Object, e As EventArgs) Handles btnVolverPerfil.Click
        ' Returns the user pager to the profile page.
        PageSliderUsuarios.SelectedPage = PagePerfilUsuario
    End Sub

    Private Sub imageAvatarConfi_Click(sender As Object, e As EventArgs) Handles imageAvatarConfi.Click
        AyuAvatar.ShowDialog()
    End Sub

    Private Sub imageAvatarConfi_MouseHover(sender As Object, e As EventArgs) Handles imageAvatarConfi.MouseHover
        ' The current avatar is kept in the hidden picture before the hint icon replaces it;
        ' MouseLeave copies it back, so this order matters.
        imageAvatarConfiFalso.Image = imageAvatarConfi.Image
        imageAvatarConfi.Image = My.Resources.usuario_de_busqueda_con_corbata
    End Sub

    Private Sub imageAvatarConfi_MouseLeave(sender As Object, e As EventArgs) Handles imageAvatarConfi.MouseLeave
        imageAvatarConfi.Image = imageAvatarConfiFalso.Image
    End Sub

    Private Sub imageAvatarUsuario_Click(sender As Object, e As EventArgs) Handles imageAvatarUsuario.Click
        ' The flag is set before the dialog opens so the dialog works on the main avatar.
        AyuAvatar.avatarPrincipal = True
        AyuAvatar.ShowDialog()

        Dim msgAvatarPropio As String
        msgAvatarPropio = MessageBoxEx.Show("Desea guardar avatar",
                            "Avatar ", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        ' Yes stores the chosen avatar through actualizaAvatarPropio; No discards it by reloading
        ' the stored user.
        If msgAvatarPropio = vbYes Then
            actualizaAvatarPropio()
            MessageBoxEx.Show("Datos guardados correctamente", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else

            ' Cleared first so the Is Nothing check below reflects what Leer loads rather than an
            ' earlier value; the login comes from the user text box.
            elUsuario.avatar = Nothing
            elUsuario.login = LoginTxtUser.Text
            If elUsuario.Leer() Then
                If elUsuario.avatar Is Nothing Then
                    ' A user without a stored avatar gets the default profile picture.
                    imageAvatarUsuario.Image = My.Resources.perfil_64_64
                Else
                    imageAvatarUsuario.Image = elUsuario.avatar
                End If
            End If

        End If
    End Sub
#End Region

#End Region

    Private Sub btnCerrarSesion_Click(sender As Object, e As EventArgs) Handles btnCerrarSesion.Click
        imageAvatarUsuario.Image = My.Resources.perfil_64_64
        ' Token removal and stopping the background worker and timers happen only when a login and
        ' contract search are present, using the contract selected in the combo.
        If login_id <> "" And txtContratoEmpresaBuscar.Text <> "" Then
            cancelarBackgroundWorker = True
            eliminaToken_sesion(login_id, Me.contratoEmpresaCmbNumeroContrato.SelectedValue)
            detenerTimerUsuarios()
        End If
        txtEmpresaUsuario.Text = ""
        txtContratoEmpresaBuscar.Text = ""
        rutClienteBuscar = "0"
        ' After the fields are cleared, the Obus session is closed and the user is returned to the
        ' login page.
        Obus.Logout()
        txtContratoEmpresaBuscar.Text = ""
        limpiarUsuario()
        limpiarEmpresaConfi()
        PageSlider1.SelectedPage = PageLogin
        ' Reloads the remembered contract and company from the INI "LOGIN" section, defaulting to
        ' 0. These are the values that a change of company zeroes.
        contratoRecordado = Ini.LeeIni("LOGIN", "ContratoRecordado", 0)
        empresaRecordada = Ini.LeeIni("LOGIN", "EmpresaRecordada", 0)


    End Sub

#Region "Metodos sobre backgroundWorker1"
    Private Sub detenerTimerUsuarios()
        ' Both timers stop together; iniciarTimerUsuarios below starts them together.
        timer.Stop()
        timerRefresh.Stop()
    End Sub

    Private Sub iniciarTimerUsuarios()
        timer.Start()
        timerRefresh.Start()
    End Sub

    ''' <summary>
    ''' Deletes the token rows for one user and contract. The table is qualified with its database
    ''' name, so the delete works whichever database StrCon currently selects on that server.
    ''' </summary>
    Private Sub eliminaToken_sesion(user As String, idcontrato As Integer)
        Dim loginUsuario As String = user

        ' Using closes the connection and disposes the command even when the delete throws.
        Using connection As New SqlConnection(StrCon)
            connection.Open()
            ' Eliminar el token del usuario y contrato en la base de datos
            Dim deleteQuery As String = "DELETE FROM PELDAREX.DBO.ObusToken WHERE usuario = @Usuario AND contrato = @Contrato"
            Using deleteCommand As New SqlCommand(deleteQuery, connection)
                deleteCommand.Parameters.AddWithValue("@Usuario", loginUsuario)
                deleteCommand.Parameters.AddWithValue("@Contrato", idcontrato)
                ' Parameters keep the values out of the SQL text; deleting zero rows, when no
                ' token exists, is not an error.
                deleteCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub
#End Region

End Class
End Namespace
