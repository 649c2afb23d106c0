Imports System.Data.SqlClient
Imports System.Net.Http
Imports DevComponents.DotNetBar
Imports DorriRexCSharp
Imports Newtonsoft.Json
Imports Peldarex.Api1.Autoservicio
Imports Peldarex.Api1.Autoservicio.Entidades

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Ruta del Actualizador, la misma que usa entradaSistema para instalar un modulo.
    ''' </summary>
    Private Const rutaActualizador As String = "C:\Program Files (x86)\Alremex\Actualizador\IxmeRex.exe"

    Dim rutaDashboard As String = ""

#Region "Conexion"
    ''' <summary>
    ''' Abre la pagina de conexion con los valores vigentes de [CONEXION].
    ''' </summary>
    Private Sub navConectar_Click(sender As Object, e As EventArgs) Handles navConectar.Click
        ConexionCmbServidores.Text = mi_Servidor
        ConexionTxtUsuario.Text = user
        ConexionTxtPass.Text = pass
        ConexionCmbRutConex.Text = rutconexion
        txtDvConexion.Text = dv(If(rutconexion, ""))
        PageSlider1.SelectedPage = PageConexion
    End Sub

    ''' <summary>
    ''' Las etiquetas de la barra superior se destacan al pasar el mouse y vuelven al salir.
    ''' </summary>
    Private Sub navBar_MouseHover(sender As Object, e As EventArgs) Handles navConectar.MouseHover, navActualizador.MouseHover, navAdmin.MouseHover, navConfigurar.MouseHover
        Dim etiqueta As Label = DirectCast(sender, Label)
        etiqueta.BackColor = Theme.Rojo
        etiqueta.ForeColor = Color.White
    End Sub

    Private Sub navBar_MouseLeave(sender As Object, e As EventArgs) Handles navConectar.MouseLeave, navActualizador.MouseLeave, navAdmin.MouseLeave, navConfigurar.MouseLeave
        Dim etiqueta As Label = DirectCast(sender, Label)
        etiqueta.BackColor = Color.White
        etiqueta.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Cadena de conexion con lo escrito en la pagina, sin tocar las variables globales.
    ''' </summary>
    Private Function CadenaConexionPagina(catalogo As String) As String
        Return "Data Source=" & ConexionCmbServidores.Text.Trim & ";Initial Catalog=" & catalogo & ";Persist Security Info=False;User ID=" & ConexionTxtUsuario.Text.Trim & ";Password=" & ConexionTxtPass.Text.Trim & ";Connect Timeout=10"
    End Function

    ''' <summary>
    ''' Prueba el servidor, usuario y clave escritos y llena los RUT de cliente de la base Peldarex.
    ''' </summary>
    Private Sub ConexionBtnComprobarBD_Click(sender As Object, e As EventArgs) Handles ConexionBtnComprobarBD.Click
        If ConexionCmbServidores.Text.Trim = "" Or ConexionTxtUsuario.Text.Trim = "" Then
            MessageBoxEx.Show("Ingrese Servidor y Usuario", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try
            Using cn As New SqlConnection(CadenaConexionPagina("Master"))
                cn.Open()
            End Using
            Dim dt As New DataTable("Clientes")
            Using cn As New SqlConnection(CadenaConexionPagina("Peldarex"))
                Dim da As New SqlDataAdapter("SELECT DISTINCT rut_cliente FROM Empresas WHERE rut_cliente IS NOT NULL ORDER BY rut_cliente", cn)
                da.Fill(dt)
            End Using
            Dim rutActual As String = ConexionCmbRutConex.Text
            ConexionCmbRutConex.Items.Clear()
            For Each fila As DataRow In dt.Rows
                ConexionCmbRutConex.Items.Add(fila("rut_cliente").ToString)
            Next
            If ConexionCmbRutConex.Items.Contains(rutActual) Then
                ConexionCmbRutConex.SelectedItem = rutActual
            ElseIf ConexionCmbRutConex.Items.Count > 0 Then
                ConexionCmbRutConex.SelectedIndex = 0
            End If
            MessageBoxEx.Show("Conexión Exitosa", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBoxEx.Show("No fue posible conectar con el servidor. " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Servidor, usuario, clave y rut de la pagina pasan a las variables globales de la conexion.
    ''' </summary>
    Private Sub UsarConexionDeLaPagina()
        mi_Servidor = ConexionCmbServidores.Text.Trim
        user = ConexionTxtUsuario.Text.Trim
        pass = ConexionTxtPass.Text.Trim
        rutconexion = ConexionCmbRutConex.Text.Trim
        passencryp = CifraSol.EncryptText(pass)
    End Sub

    ''' <summary>
    ''' Usa los datos de la pagina para esta ejecucion, sin grabarlos.
    ''' </summary>
    Private Sub ConexionBtnConectarConfig_Click(sender As Object, e As EventArgs) Handles ConexionBtnConectarConfig.Click
        UsarConexionDeLaPagina()
        If MdlVariables.ConexionOK(False) Then
            PageSlider1.SelectedPage = PageLogin
        Else
            MessageBoxEx.Show("No fue posible conectar con el servidor", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Graba [CONEXION] en config.ini con las mismas llaves que escribe el menu nuevo; la clave va
    ''' encriptada.
    ''' </summary>
    Private Sub ConexionBtnGuardar_Click(sender As Object, e As EventArgs) Handles ConexionBtnGuardar.Click
        If ConexionCmbServidores.Text.Trim = "" Or ConexionTxtUsuario.Text.Trim = "" Or ConexionCmbRutConex.Text.Trim = "" Then
            MessageBoxEx.Show("Ingrese Servidor, Usuario y Rut Cliente", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try
            ' TIPO guarda la modalidad de ingreso vigente.
            Ini.GrabaIni("CONEXION", "TIPO", CInt(modalidadIngreso).ToString)
            Ini.GrabaIni("CONEXION", "SERVIDOR", ConexionCmbServidores.Text.Trim)
            Ini.GrabaIni("CONEXION", "VERSION", My.Application.Info.Version.ToString)
            Ini.GrabaIni("CONEXION", "USER", ConexionTxtUsuario.Text.Trim)
            Ini.GrabaIni("CONEXION", "PASS", Encriptar(ConexionTxtPass.Text.Trim))
            Ini.GrabaIni("CONEXION", "RUTCLIENTE", ConexionCmbRutConex.Text.Trim)
            ' Sin WMI no hay id de procesador: se graba vacio, encriptado como lo deja el menu nuevo.
            Ini.GrabaIni("CONEXION", "ID", Encriptar(""))
            Ini.GrabaIni("CONEXION", "USERONLINE", "")
            Ini.GrabaIni("CONEXION", "PASSONLINE", Encriptar(""))
            Ini.GrabaIni("INICIO", "CARGA_INICIAL", "1")
            Ini.GrabaIni("SENSORBD", "ESTADO", "1")
            Ini.GrabaIni("DEFAULT", "INF_ERRORES", "1")

            UsarConexionDeLaPagina()
            MessageBoxEx.Show("Datos Guardados Correctamente", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBoxEx.Show("No fue posible guardar la conexión. " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Olvida la conexion: limpia las llaves de [CONEXION], la pagina y las variables globales.
    ''' </summary>
    Private Sub ConexionBtnLimpiar_Click(sender As Object, e As EventArgs) Handles ConexionBtnLimpiar.Click
        If PreguntaSimple_Msgbox("¿Desea olvidar la conexión?") <> DialogResult.Yes Then
            Exit Sub
        End If
        Ini.GrabaIni("CONEXION", "SERVIDOR", "")
        Ini.GrabaIni("CONEXION", "USER", "")
        Ini.GrabaIni("CONEXION", "PASS", "")
        Ini.GrabaIni("CONEXION", "RUTCLIENTE", "")
        ConexionCmbServidores.Text = ""
        ConexionTxtUsuario.Text = ""
        ConexionTxtPass.Text = ""
        ConexionCmbRutConex.Items.Clear()
        ConexionCmbRutConex.Text = ""
        txtDvConexion.Text = ""
        mi_Servidor = ""
        user = ""
        pass = ""
        rutconexion = ""
        passencryp = ""
    End Sub

    Private Sub ConexionCmbRutConex_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ConexionCmbRutConex.SelectedIndexChanged
        txtDvConexion.Text = dv(ConexionCmbRutConex.Text)
    End Sub

    Private Sub ConexionbtnRegresar_Click(sender As Object, e As EventArgs) Handles ConexionbtnRegresar.Click
        PageSlider1.SelectedPage = Me.PageLogin
    End Sub

    Private Sub ConexionbtnRegresar_MouseHover(sender As Object, e As EventArgs) Handles ConexionbtnRegresar.MouseHover
        ConexionbtnRegresar.Image = My.Resources.anterior
    End Sub

    Private Sub ConexionbtnRegresar_MouseLeave(sender As Object, e As EventArgs) Handles ConexionbtnRegresar.MouseLeave
        ConexionbtnRegresar.Image = My.Resources.anteriorNegro
    End Sub
#End Region

#Region "Login"
    ''' <summary>
    ''' Ingreso segun la modalidad: tradicional contra PELDAREX.dbo.Usuarios u Obus con el token del
    ''' servicio de autenticacion.
    ''' </summary>
    Private Sub LoginBtnIngresar_Click(sender As Object, e As EventArgs) Handles LoginBtnIngresar.Click
        If LoginTxtUser.Text.Trim = "" Then
            MessageBoxEx.Show("Ingrese Usuario", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LoginTxtUser.Focus()
            Exit Sub
        End If
        If LoginTxtPassword.Text = "" Then
            MessageBoxEx.Show("Ingrese Contraseña", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LoginTxtPassword.Focus()
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        Try
            If modalidadIngreso = enumModalidadIngreso.Obus Then
                IngresoObus()
            Else
                IngresoTradicional()
            End If
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Usuario de PELDAREX.dbo.Usuarios; luego la lista de empresas del usuario.
    ''' </summary>
    Private Sub IngresoTradicional()
        If String.IsNullOrEmpty(mi_Servidor) Then
            MessageBoxEx.Show("Configure la conexión al servidor", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            navConectar_Click(navConectar, EventArgs.Empty)
            Exit Sub
        End If

        oConexion.BDD_("Peldarex")
        elUsuario = New ClsUsuariosMenu(StrCon)
        elUsuario.login = LoginTxtUser.Text.Trim
        elUsuario.clave = LoginTxtPassword.Text
        elUsuario.rutcliente = rutconexion
        Dim leido As Boolean = False
        Try
            leido = elUsuario.Leer()
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error Loging " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", False)
            Exit Sub
        End Try
        ' Leer solo encuentra al usuario con la clave escrita.
        If Not leido Then
            MessageBoxEx.Show("Usuario o Contraseña Incorrecta", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LoginTxtPassword.SelectAll()
            LoginTxtPassword.Focus()
            Exit Sub
        End If
        ' Las revisiones de contrato del ingreso Obus, sobre el contrato del usuario.
        Dim motivo As String = MotivoContrato(elUsuario.idUsuario, elUsuario.idContrato)
        If motivo <> "" Then
            MessageBoxEx.Show(motivo, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        login_id = elUsuario.login
        superAdmin = elUsuario.superADM <> 0
        logadmin = elUsuario.admin = 1
        logedit = elUsuario.admin <> 0 And elUsuario.admin <> 1
        passencryp = CifraSol.EncryptText(pass)

        LoginTxtPassword.Tag = LoginTxtPassword.Text
        GuardaDefault()

        Dim avatar = MdlCacheAvatar.CargarAvatar(login_id, rutconexion)
        imageAvatarUsuario.Image = If(avatar, My.Resources.perfil_64_64)
        lblNombreUsuario.Text = login_id
        lblNombreUsuario2.Text = login_id
        lblCargoUsuario.Text = CargoUsuario()
        lblCargoUsuario2.Text = lblCargoUsuario.Text

        If CargarCmbEmpresasPorUsuario() Then
            If empresaRecordada <> 0 Then
                cmbEmpresas.SelectedValue = empresaRecordada
            End If
            ' Sin la empresa recordada en la lista queda la primera.
            If IsNothing(cmbEmpresas.SelectedItem) AndAlso cmbEmpresas.Items.Count > 0 Then
                cmbEmpresas.SelectedIndex = 0
            End If
            If Not IsNothing(cmbEmpresas.SelectedItem) Then
                txtEmpresaUsuario.Text = cmbEmpresas.Text
                nomEmpresaBuscar = cmbEmpresas.Text
                rutEmpresaBuscar = Val(cmbEmpresas.SelectedValue)
                dvEmpresaBuscar = dv(cmbEmpresas.SelectedValue.ToString)
            End If
            PageSlider1.SelectedPage = PageEmpresas
        End If
    End Sub

    Private Function CargoUsuario() As String
        If superAdmin Then Return "Super Administrador"
        If logadmin Then Return "Administrador"
        If logedit Then Return "Editor"
        Return "Usuario"
    End Function

    ''' <summary>
    ''' Token del servicio de autenticacion, contratos y empresas de Api1. Con contrato y empresa
    ''' recordados entra directo, salvo que se este cambiando de empresa.
    ''' </summary>
    Private Sub IngresoObus()
        ' Los clientes Api1 leen su URL base de Settings1; viene de [API1] URL de config.ini.
        Global.Peldarex.Api1.Settings1.Default.BaseUrlApi1 = UrlApi1
        Dim tokenObus As String = Obus.ObtenerTokenAsync(LoginTxtUser.Text.Trim, LoginTxtPassword.Text).GetAwaiter().GetResult()
        If Not Obus.Login(tokenObus).GetAwaiter().GetResult() Then
            MessageBoxEx.Show("Usuario o Contraseña Incorrecta", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LoginTxtPassword.SelectAll()
            LoginTxtPassword.Focus()
            Exit Sub
        End If

        Dim errorMsg As String = ""
        If Not Obus.ActualizarApi1AutoServicio(errorMsg) Then
            MessageBoxEx.Show("No fue posible leer los contratos. " & errorMsg, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        login_id = LoginTxtUser.Text.Trim
        passencryp = ""
        LoginTxtPassword.Tag = LoginTxtPassword.Text
        GuardaDefault()

        contratoEmpresaLblNombreUsuario.Text = login_id
        contratoEmpresaLblCargoUsuario.Text = Obus.UsuarioAutenticado.Usuario.TipoUsuario
        lblNombreUsuario2.Text = login_id
        lblCargoUsuario2.Text = Obus.UsuarioAutenticado.Usuario.TipoUsuario

        CargarContratosObus()

        Dim entrarDirecto As Boolean = Not cambiarEmpresa AndAlso contratoRecordado <> 0 AndAlso empresaRecordada <> 0
        cambiarEmpresa = False
        If entrarDirecto Then
            contratoEmpresaCmbNumeroContrato.SelectedValue = contratoRecordado
            Dim empresa = EmpresasDelContrato(contratoRecordado).FirstOrDefault(Function(x) x.Value = empresaRecordada)
            If Not IsNothing(empresa) AndAlso IngresarContratoEmpresa(contratoRecordado, empresa.Value, empresa.NumLegal, empresa.Text) Then
                Exit Sub
            End If
        End If
        PageSlider1.SelectedPage = PageSliderContratoEmpresa
    End Sub

    ''' <summary>
    ''' Contratos del usuario: los del token activos, o todos los de Api1 para SUPER. contratosFiltrados
    ''' guarda la lista completa para el buscador.
    ''' </summary>
    Private Sub CargarContratosObus()
        contratosFiltrados = New List(Of Object)
        For Each contratoApi As ContratoEntidad In Obus.Api1AutoServicio.Contratos
            If Obus.UsuarioSuper OrElse Obus.UsuarioAutenticado.Usuario.UsuarioContratos.Any(Function(x) x.IdContrato = contratoApi.IdContrato AndAlso x.Activo) Then
                contratosFiltrados.Add(New ItemContrato With {.Text = contratoApi.IdContrato & If(String.IsNullOrEmpty(contratoApi.DescripcionContrato), "", " - " & contratoApi.DescripcionContrato), .Value = contratoApi.IdContrato, .RutCliente = If(contratoApi.RutCliente, 0)})
            End If
        Next
        Pn_Buscar.Visible = contratosFiltrados.Count > 1
        txtBuscar.Text = ""
        MostrarContratos(contratosFiltrados)
    End Sub

    Private Sub MostrarContratos(lista As List(Of Object))
        contratoEmpresaCmbNumeroContrato.DataSource = Nothing
        contratoEmpresaCmbNumeroContrato.DisplayMember = "Text"
        contratoEmpresaCmbNumeroContrato.ValueMember = "Value"
        contratoEmpresaCmbNumeroContrato.DataSource = lista.Cast(Of ItemContrato).ToList
        txtContratoEmpresaBuscar.Text = ""
        txtContratoEmpresaBuscar.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Empresas del contrato visibles para el usuario: las de su token (todas para SUPER).
    ''' </summary>
    Private Function EmpresasDelContrato(idContrato As Integer) As List(Of ItemEmpresa)
        Dim lista As New List(Of ItemEmpresa)
        For Each empresaApi As EmpresaEntidad In Obus.Api1AutoServicio.Empresas.Where(Function(x) x.IdContrato = idContrato)
            If Obus.UsuarioSuper OrElse Obus.UsuarioAutenticado.Usuario.UsuarioEmpresas.Any(Function(x) x.IdContrato = idContrato AndAlso x.IdEmpresa = empresaApi.IdEmpresa) Then
                lista.Add(New ItemEmpresa With {.Text = empresaApi.RazonSocial, .Value = empresaApi.IdEmpresa, .NumLegal = empresaApi.NumeroLegal})
            End If
        Next
        Return lista
    End Function

    Private Sub LoginBtnIngresar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LoginBtnIngresar.KeyPress, LoginTxtPassword.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            LoginBtnIngresar.PerformClick()
        End If
    End Sub
#End Region

#Region "Contrato y Empresa"
    Private Sub contratoEmpresaCmbNumeroContrato_SelectedIndexChanged(sender As Object, e As EventArgs) Handles contratoEmpresaCmbNumeroContrato.SelectedIndexChanged
        txtContratoEmpresaBuscar.Text = ""
        txtContratoEmpresaBuscar.Tag = Nothing
        contratoEmpresaCmbEmpresas.Visible = False
    End Sub

    ''' <summary>
    ''' El buscador filtra los contratos por numero o descripcion.
    ''' </summary>
    Private Sub txtBuscar_TextChanged(sender As Object, e As EventArgs) Handles txtBuscar.TextChanged
        Dim filtro As String = txtBuscar.Text.Trim.ToUpper
        MostrarContratos(contratosFiltrados.Where(Function(x) CStr(x.Text).ToUpper.Contains(filtro)).ToList)
    End Sub

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        Dim errorMsg As String = ""
        If Not Obus.ActualizarApi1AutoServicio(errorMsg) Then
            MessageBoxEx.Show("No fue posible leer los contratos. " & errorMsg, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        CargarContratosObus()
    End Sub

    ''' <summary>
    ''' Lista las empresas del contrato elegido en el combo oculto para escoger una.
    ''' </summary>
    Private Sub txtContratoEmpresaBuscar_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtContratoEmpresaBuscar.ButtonCustomClick
        If IsNothing(contratoEmpresaCmbNumeroContrato.SelectedValue) Then
            MessageBoxEx.Show("Seleccione Contrato", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim empresas = EmpresasDelContrato(contratoEmpresaCmbNumeroContrato.SelectedValue)
        If empresas.Count = 0 Then
            MessageBoxEx.Show("Usuario sin Empresa Asignadas, comunicar con Administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        RemoveHandler contratoEmpresaCmbEmpresas.SelectedIndexChanged, AddressOf contratoEmpresaCmbEmpresas_SelectedIndexChanged
        contratoEmpresaCmbEmpresas.DataSource = Nothing
        contratoEmpresaCmbEmpresas.DisplayMember = "Text"
        contratoEmpresaCmbEmpresas.ValueMember = "Value"
        contratoEmpresaCmbEmpresas.DataSource = empresas
        contratoEmpresaCmbEmpresas.SelectedIndex = -1
        AddHandler contratoEmpresaCmbEmpresas.SelectedIndexChanged, AddressOf contratoEmpresaCmbEmpresas_SelectedIndexChanged
        contratoEmpresaCmbEmpresas.Visible = True
        contratoEmpresaCmbEmpresas.Focus()
        contratoEmpresaCmbEmpresas.DroppedDown = True
    End Sub

    Private Sub contratoEmpresaCmbEmpresas_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim empresa As ItemEmpresa = TryCast(contratoEmpresaCmbEmpresas.SelectedItem, ItemEmpresa)
        If IsNothing(empresa) Then Exit Sub
        txtContratoEmpresaBuscar.Text = empresa.Text
        txtContratoEmpresaBuscar.Tag = empresa
        contratoEmpresaCmbEmpresas.Visible = False
        contratoEmpresaBtnIngresar.Focus()
    End Sub

    Private Sub contratoEmpresaBtnIngresar_Click(sender As Object, e As EventArgs) Handles contratoEmpresaBtnIngresar.Click
        If IsNothing(contratoEmpresaCmbNumeroContrato.SelectedValue) Then
            MessageBoxEx.Show("Seleccione Contrato", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim empresa As ItemEmpresa = TryCast(txtContratoEmpresaBuscar.Tag, ItemEmpresa)
        If IsNothing(empresa) Then
            MessageBoxEx.Show("Ingrese Empresa", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        Try
            IngresarContratoEmpresa(contratoEmpresaCmbNumeroContrato.SelectedValue, empresa.Value, empresa.NumLegal, empresa.Text)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Revisiones del contrato en AutoServicio: bloqueo comercial, contrato activo, empresa activa
    ''' en el contrato y usuario activo en el contrato. Cada rechazo avisa y devuelve False.
    ''' </summary>
    Private Function ValidarContratoObus(idUsuario As Integer, idContrato As Integer, idEmpresa As Integer) As Boolean
        Try
            contrato = New ClsContrato(StrConAdmin)
            If contrato.ValidarBloqueoComercial(idContrato) Then
                MessageBoxEx.Show("Contrato bloqueado, contactar con Área Comercial", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If Not contrato.ValidarContrato(idContrato) Then
                MessageBoxEx.Show("Contrato inactivo, contactar con Área Comercial", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If Not contrato.ValidarActivoEmpresa(idContrato, idEmpresa) Then
                MessageBoxEx.Show("Empresa inactiva, contactar con Área Comercial", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If Not contrato.ValidarActivoUsuarioContrato(idUsuario, idContrato) Then
                MessageBoxEx.Show("Usuario inactivo en el contrato, contactar con el Administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Sin poder revisar el contrato no se deja pasar.
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error Validando Contrato " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Selecciona contrato y empresa, revisa el contrato, toma la conexion de la instancia desde Api1,
    ''' recuerda la seleccion en config.ini, registra la sesion en ObusToken y abre los modulos.
    ''' </summary>
    Private Function IngresarContratoEmpresa(idContrato As Integer, idEmpresa As Integer, numLegal As String, nomEmpresa As String) As Boolean
        Try
            Obus.SeleccionarContrato(idContrato)
            Obus.SeleccionarEmpresa(idEmpresa, idContrato, numLegal)
        Catch ex As Exception
            MessageBoxEx.Show(ex.Message, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        If Not ValidarContratoObus(Obus.UsuarioAutenticado.Usuario.IdUsuario, idContrato, idEmpresa) Then
            Return False
        End If

        Dim errorMsj As String = ""
        Dim instancia = PeldarexInstancias.ObtenerInstancia(Obus.Token, errorMsj, idContrato)
        If errorMsj <> "" OrElse IsNothing(instancia) OrElse instancia.DataSource = "" Then
            MessageBoxEx.Show("No fue posible obtener la conexión de la empresa. " & errorMsj, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        mi_Servidor = instancia.DataSource
        user = instancia.User
        pass = instancia.Password
        passencryp = CifraSol.EncryptText(pass)

        Dim itemContrato As ItemContrato = contratosFiltrados.OfType(Of ItemContrato).FirstOrDefault(Function(x) x.Value = idContrato)
        If Not IsNothing(itemContrato) AndAlso itemContrato.RutCliente <> 0 Then
            rutconexion = itemContrato.RutCliente.ToString
        End If

        bdempresa = "PELDAREX_" & numLegal
        rutempresaUsuario = numLegal
        rutempresa = numLegal
        empresa_id = Val(numLegal)
        oConexion.BDD_(bdempresa)
        unUsuario = New Usuarios(StrCon)

        ' Los permisos de configuracion salen del usuario en PELDAREX.dbo.Usuarios, si existe.
        elUsuario = New ClsUsuariosMenu(BuildConnString("Peldarex"))
        elUsuario.login = login_id
        elUsuario.rutcliente = rutconexion
        Try
            elUsuario.Leer()
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error Leyendo Usuario " & ex.Message), ex.StackTrace, False, MessageBoxIcon.Information, "Cuadro de Mensaje", False)
        End Try
        ' Un SUPER administra como el ADM del contrato.
        logadmin = Obus.UsuarioAdmnistrador OrElse Obus.UsuarioSuper
        logedit = False

        Dim avatar = MdlCacheAvatar.CargarAvatar(login_id, rutconexion)
        imageAvatarUsuario.Image = If(avatar, My.Resources.perfil_64_64)
        lblEmpresa.Text = nomEmpresa
        lblRutEmpresa.Text = numLegal & "-" & dv(numLegal)

        contratoRecordado = idContrato
        empresaRecordada = idEmpresa
        nomEmpresaRecordada = nomEmpresa
        Ini.GrabaIni("LOGIN", "ContratoRecordado", idContrato.ToString)
        Ini.GrabaIni("LOGIN", "EmpresaRecordada", idEmpresa.ToString)
        Ini.GrabaIni("LOGIN", "NombreEmpresaRecordada", nomEmpresa)
        If contratoEmpresaCmbNumeroContrato.SelectedValue <> idContrato Then
            contratoEmpresaCmbNumeroContrato.SelectedValue = idContrato
        End If
        txtContratoEmpresaBuscar.Text = nomEmpresa
        txtContratoEmpresaBuscar.Tag = New ItemEmpresa With {.Text = nomEmpresa, .Value = idEmpresa, .NumLegal = numLegal}

        Try
            guardaToken_sesion(login_id, idContrato, Obus.Token)
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error Registrando Sesion " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", False)
            Return False
        End Try

        cancelarBackgroundWorker = False
        iniciarTimerUsuarios()
        PageSlider1.SelectedPage = PageModulos
        Return True
    End Function

    ''' <summary>
    ''' Registra la sesion del usuario y contrato en PELDAREX.dbo.ObusToken, la que borra
    ''' eliminaToken_sesion al cerrar sesion y lista la pestaña Conexiones. Una fila por usuario y
    ''' contrato.
    ''' </summary>
    Private Sub guardaToken_sesion(usuario As String, idcontrato As Integer, token As String)
        Using connection As New SqlConnection(StrCon)
            connection.Open()
            Dim sql As String = "DELETE FROM PELDAREX.DBO.ObusToken WHERE usuario = @Usuario AND contrato = @Contrato;"
            sql &= " INSERT INTO PELDAREX.DBO.ObusToken (contrato, usuario, token, host, fecha) VALUES (@Contrato, @Usuario, @Token, @Host, GETDATE())"
            Using cmd As New SqlCommand(sql, connection)
                cmd.Parameters.AddWithValue("@Usuario", usuario)
                cmd.Parameters.AddWithValue("@Contrato", idcontrato)
                cmd.Parameters.AddWithValue("@Token", If(token, ""))
                cmd.Parameters.AddWithValue("@Host", System.Net.Dns.GetHostName)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Sub contratoEmpresaBtnRegresar_Click(sender As Object, e As EventArgs) Handles contratoEmpresaBtnRegresar.Click
        txtContratoEmpresaBuscar.Text = ""
        txtContratoEmpresaBuscar.Tag = Nothing
        contratoEmpresaCmbEmpresas.Visible = False
        Obus.Logout()
        PageSlider1.SelectedPage = Me.PageLogin
    End Sub

    Private Sub contratoEmpresaBtnRegresar_MouseHover(sender As Object, e As EventArgs) Handles contratoEmpresaBtnRegresar.MouseHover
        contratoEmpresaBtnRegresar.Image = My.Resources.anterior
    End Sub

    Private Sub contratoEmpresaBtnRegresar_MouseLeave(sender As Object, e As EventArgs) Handles contratoEmpresaBtnRegresar.MouseLeave
        contratoEmpresaBtnRegresar.Image = My.Resources.anteriorNegro
    End Sub

    ''' <summary>
    ''' Elementos de los combos de contrato y empresa (DisplayMember Text, ValueMember Value).
    ''' </summary>
    Private Class ItemContrato
        Public Property Text As String
        Public Property Value As Integer
        Public Property RutCliente As Long
    End Class

    Private Class ItemEmpresa
        Public Property Text As String
        Public Property Value As Integer
        Public Property NumLegal As String
    End Class
#End Region

#Region "Modulos"
    ''' <summary>
    ''' El Dashboard Web es un modulo mas (sigla dash) y entra por el mismo camino Obus, con sus
    ''' revisiones de contrato, modulo y perfil. En modalidad tradicional no hay perfil dash.
    ''' </summary>
    Private Sub MetroTileItemDashboardWeb_Click(sender As Object, e As EventArgs) Handles MetroTileItemDashboardWeb.Click
        SistemasInstalados()
        If modalidadIngreso = enumModalidadIngreso.Obus Then
            EntradaSistemaPorObus(MdlObusAuthentication.Obus, "Dashboard", "dash", rutaDashboard, StrCon, 12)
        Else
            MessageBoxEx.Show("Usuario no tiene acceso al sistema, contacte administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
#End Region

#Region "Barra superior"
    ''' <summary>
    ''' CONECTAR se ofrece en la página de ingreso. Con la sesión abierta en los módulos, ACTUALIZADOR queda para
    ''' administradores y ADMIN para usuarios SUPER del ingreso Obus (paChallenge lo vuelve a revisar).
    ''' </summary>
    Private Sub PageLogin_VisibleChanged(sender As Object, e As EventArgs) Handles PageLogin.VisibleChanged, PageModulos.VisibleChanged
        navConectar.Visible = PageLogin.Visible
        If PageModulos.Visible Then
            navActualizador.Visible = logadmin Or superAdmin
            navAdmin.Visible = modalidadIngreso = enumModalidadIngreso.Obus AndAlso Obus.UsuarioSuper
        ElseIf PageLogin.Visible Then
            navActualizador.Visible = False
            navAdmin.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Panel de super administrador: paChallenge solo acepta usuarios SUPER.
    ''' </summary>
    Private Sub navAdmin_Click(sender As Object, e As EventArgs) Handles navAdmin.Click
        Dim panel As paChallenge = Nothing
        Dim cerrar As Action = Sub()
                                   Controls.Remove(panel)
                                   panel.Dispose()
                               End Sub
        Dim aceptar As Action = Sub()
                                    superAdmin = True
                                    cerrar()
                                    PageLogin_VisibleChanged(Me, EventArgs.Empty)
                                    MessageBoxEx.Show("Modo Super Administrador activado", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End Sub
        panel = New paChallenge(cerrar, aceptar, MdlObusAuthentication.Obus)
        panel.Location = New Point((ClientSize.Width - panel.Width) \ 2, (ClientSize.Height - panel.Height) \ 2)
        Controls.Add(panel)
        panel.BringToFront()
    End Sub

    ''' <summary>
    ''' Abre el Actualizador con los cuatro campos que lee: empresa, servidor, usuario y clave encriptada.
    ''' </summary>
    Private Sub navActualizador_Click(sender As Object, e As EventArgs) Handles navActualizador.Click
        If String.IsNullOrEmpty(rutempresaUsuario) Then
            MessageBoxEx.Show("Ingrese Empresa", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If passencryp = "" Then
            passencryp = passencrypGuardada
        End If
        Try
            Process.Start(rutaActualizador, rutempresaUsuario & "&&&" & mi_Servidor & "&&&" & user & "&&&" & passencryp)
        Catch ex As Exception
            MessageBoxEx.Show("No fue posible iniciar el Actualizador. " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
#End Region

#Region "Recuperar contraseña"
    Private Sub lblRecuperarContraseña_Click(sender As Object, e As EventArgs) Handles lblRecuperarContraseña.Click
        txtCorreoRecuperarPass.Text = LoginTxtUser.Text.Trim
        txtCodigoRecuperacionPass.Text = ""
        txtContraseñaRecuperacionPass.Text = ""
        txtContraseñaRecuperacionPass2.Text = ""
        codigoRecuperacionContraseña = ""
        MostrarPasoRecuperacion(1)
        PageSlider1.SelectedPage = PageRecuperaContraseña
    End Sub

    ''' <summary>
    ''' Paso 1: correo; paso 2: codigo; paso 3: nueva contraseña dos veces.
    ''' </summary>
    Private Sub MostrarPasoRecuperacion(paso As Integer)
        lblCodigoContraseña.Visible = paso >= 2
        txtCodigoRecuperacionPass.Visible = paso >= 2
        lblEstadoCodigo.Visible = paso >= 2
        lblRecuperacionContraseña.Visible = paso >= 3
        txtContraseñaRecuperacionPass.Visible = paso >= 3
        lblRecuperacionContraseña2.Visible = paso >= 3
        txtContraseñaRecuperacionPass2.Visible = paso >= 3
        btnAceptarRecuperacionPass.Visible = paso >= 3
    End Sub

    ''' <summary>
    ''' POST JSON a una ruta de recuperacion de Api1; devuelve si el servicio acepto.
    ''' </summary>
    Private Function EnviarRecuperacion(ruta As String, datos As Object, ByRef errorMsg As String) As Boolean
        errorMsg = ""
        Try
            Using cliente As New HttpClient()
                cliente.Timeout = TimeSpan.FromSeconds(15)
                Dim url As String = UrlApi1 & "/peldarex/autoservicio/usuariorecuperacion/" & ruta
                Using contenido As New StringContent(JsonConvert.SerializeObject(datos), System.Text.Encoding.UTF8, "application/json")
                    Using respuesta = cliente.PostAsync(url, contenido).GetAwaiter().GetResult()
                        If respuesta.IsSuccessStatusCode Then Return True
                        errorMsg = "(" & CInt(respuesta.StatusCode) & ")"
                        Return False
                    End Using
                End Using
            End Using
        Catch ex As Exception
            errorMsg = ex.Message
            Return False
        End Try
    End Function

    Private Sub btnEnviarCorreoContraseña_Click(sender As Object, e As EventArgs) Handles btnEnviarCorreoContraseña.Click
        Dim correo As String = LCase(txtCorreoRecuperarPass.Text.Trim)
        If correo = "" OrElse Not validar_Mail(correo) Then
            MessageBoxEx.Show("Ingrese un correo válido", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtCorreoRecuperarPass.Focus()
            Exit Sub
        End If
        Dim errorMsg As String = ""
        If EnviarRecuperacion("crear", New With {.Usuario = correo}, errorMsg) Then
            MessageBoxEx.Show("Le hemos enviado un código a su correo.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            lblEstadoCodigo.Text = "Ingrese el código recibido."
            MostrarPasoRecuperacion(2)
            txtCodigoRecuperacionPass.Focus()
        Else
            MessageBoxEx.Show("No fue posible solicitar el código. " & errorMsg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' El codigo se revisa por largo (6 digitos); el servicio lo verifica junto a la nueva contraseña.
    ''' </summary>
    Private Sub txtCodigoRecuperacionPass_TextChanged(sender As Object, e As EventArgs) Handles txtCodigoRecuperacionPass.TextChanged
        If txtCodigoRecuperacionPass.Text.Trim.Length >= 6 Then
            codigoRecuperacionContraseña = txtCodigoRecuperacionPass.Text.Trim
            lblEstadoCodigo.Text = "Código ingresado. Defina su nueva contraseña."
            MostrarPasoRecuperacion(3)
        Else
            codigoRecuperacionContraseña = ""
            lblEstadoCodigo.Text = "El código debe tener 6 dígitos."
            MostrarPasoRecuperacion(2)
        End If
    End Sub

    Private Sub btnAceptarRecuperacionPass_Click(sender As Object, e As EventArgs) Handles btnAceptarRecuperacionPass.Click
        If txtContraseñaRecuperacionPass.Text <> txtContraseñaRecuperacionPass2.Text Then
            MessageBoxEx.Show("Contraseñas no coinciden", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtContraseñaRecuperacionPass2.Focus()
            Exit Sub
        End If
        If txtContraseñaRecuperacionPass.Text.Length < 6 Then
            MessageBoxEx.Show("La contraseña debe tener al menos 6 caracteres", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtContraseñaRecuperacionPass.Focus()
            Exit Sub
        End If
        Dim correo As String = LCase(txtCorreoRecuperarPass.Text.Trim)
        Dim errorMsg As String = ""
        If EnviarRecuperacion("editar", New With {.Usuario = correo, .Codigo = codigoRecuperacionContraseña, .Password = txtContraseñaRecuperacionPass.Text}, errorMsg) Then
            MessageBoxEx.Show("Su contraseña fue actualizada correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoginTxtUser.Text = correo
            LoginTxtPassword.Text = ""
            PageSlider1.SelectedPage = PageLogin
        Else
            MessageBoxEx.Show("No fue posible actualizar la contraseña. " & errorMsg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub bntRegresarRecuperaContraseña_Click(sender As Object, e As EventArgs) Handles bntRegresarRecuperaContraseña.Click
        PageSlider1.SelectedPage = Me.PageLogin
    End Sub
#End Region

End Class
End Namespace
