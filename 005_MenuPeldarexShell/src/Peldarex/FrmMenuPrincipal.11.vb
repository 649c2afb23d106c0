Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports Microsoft.Win32

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Inicio"

    ''' <summary>
    ''' Prepara la sesión: el proceso, la conexión y las marcas de config.ini, los objetos de negocio,
    ''' las tablas de factores por defecto, los timers de la pestaña CONEXIONES y el usuario
    ''' recordado. Sin conexión configurada abre la página de conexión; si no, la de ingreso.
    ''' </summary>
    Private Sub FrmMenuPrincipal_Load(sender As Object, e As EventArgs) Handles Me.Load
        Miproceso = Process.GetCurrentProcess()
        procidencrypt = DorriRexCSharp.CifraSol.EncryptText(Miproceso.Id.ToString)

        LeerConfiguracion()
        If mi_Servidor <> "" Then
            oConexion.BDD_("Peldarex")
        End If

        parametros = New ClsParametro(StrCon)
        Parametrospv = New ClsParametrosPV(StrConTicket)
        unCaso = New ClsCasos(StrConTicket)
        unContacto = New ClsContactos(StrConTicket)
        unCliente = New ClsClientes(StrConTicket)
        contrato = New ClsContrato(StrConAdmin)

        ' Las tablas por defecto de la pestaña FACTORES se arman una sola vez: agregar sus columnas
        ' de nuevo fallaría.
        cargaTablaFactores()
        cargaTablaTramos()
        cargaTablaFamiliares()
        cargaTablaAFP()
        cargaTablaIsapres()

        ' El tiempo conectado de cada sesión se actualiza cada segundo; la grilla se relee cada 30.
        timer.Interval = 1000
        AddHandler timer.Tick, AddressOf ActualizarTiempoReal
        timerRefresh.Interval = 30000
        AddHandler timerRefresh.Tick, AddressOf ActualizarDatos

        CargarUsuarioRecordado()

        If mi_Servidor = "" Or user = "" Then
            PageSlider1.SelectedPage = PageConexion
        Else
            PageSlider1.SelectedPage = PageLogin
        End If
    End Sub

    ''' <summary>
    ''' El diseñador deja la ventana transparente (Opacity 0) hasta que está lista.
    ''' </summary>
    Private Sub FrmMenuPrincipal_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Opacity = 1
        If PageSlider1.SelectedPage Is PageLogin Then
            If LoginTxtUser.Text = "" Then
                LoginTxtUser.Focus()
            Else
                LoginTxtPassword.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' config.ini (dirini): [CONEXION] servidor, usuario, clave cifrada y rut del cliente; las marcas
    ''' de [INICIO], [SENSORBD] y [DEFAULT]; el contrato y la empresa recordados de [LOGIN].
    ''' </summary>
    Private Sub LeerConfiguracion()
        mi_Servidor = Ini.LeeIni("CONEXION", "SERVIDOR", "")
        user = Ini.LeeIni("CONEXION", "USER", "")
        pass = Desencriptar(Ini.LeeIni("CONEXION", "PASS", ""))
        rutconexion = Ini.LeeIni("CONEXION", "RUTCLIENTE", "")
        ' TIPO es la modalidad de ingreso (enumModalidadIngreso): 0 tradicional, 1 Obus.
        modalidadIngreso = Val(Ini.LeeIni("CONEXION", "TIPO", "0"))
        ' Los módulos reciben la clave de SQL cifrada con CifraSol.
        passencrypGuardada = DorriRexCSharp.CifraSol.EncryptText(pass)

        carga_inicial = Val(Ini.LeeIni("INICIO", "CARGA_INICIAL", "0"))
        carga_sensor = Val(Ini.LeeIni("SENSORBD", "ESTADO", "0"))
        time_sensor = Val(Ini.LeeIni("SENSORBD", "TIEMPO", "30"))
        show_tray = Val(Ini.LeeIni("DEFAULT", "SHOW_TRAY", "0"))
        informar_errores = Ini.LeeIni("DEFAULT", "INF_ERRORES", "1") = "1"

        contratoRecordado = Val(Ini.LeeIni("LOGIN", "ContratoRecordado", "0"))
        empresaRecordada = Val(Ini.LeeIni("LOGIN", "EmpresaRecordada", "0"))
        nomEmpresaRecordada = Ini.LeeIni("LOGIN", "NombreEmpresaRecordada", "")
        ' [ADMIN], [TICKET], [OBUS] y [API1]; la librería Api1 toma su dirección de [API1] URL.
        LeeHosts()
        Api1.Settings1.Default.BaseUrlApi1 = UrlApi1
    End Sub

    ''' <summary>
    ''' El usuario y la clave que GuardaDefault dejó en HKCU\Software\Peldarex One\Default, o en
    ''' My.Settings cuando el registro no se pudo usar.
    ''' </summary>
    Private Sub CargarUsuarioRecordado()
        Dim usuario As String = ""
        Dim claveCifrada As String = ""
        Try
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Peldarex One\Default")
            If Not IsNothing(key) Then
                usuario = key.GetValue("Peldarex_Usuario", "")
                claveCifrada = key.GetValue("Peldarex_PS", "")
                key.Close()
            End If
        Catch ex As Exception
            If My.Settings.recordaruser Then
                usuario = My.Settings.user
                claveCifrada = My.Settings.pass
            End If
        End Try

        If usuario <> "" Then
            LoginTxtUser.Text = usuario
            LoginTxtPassword.Text = Desencriptar(claveCifrada)
            LoginCheckRecordar.Checked = True
        End If
    End Sub

#End Region

#Region "Empresa Configurar"

    ''' <summary>
    ''' Llena un combo con una consulta; los errores van al log y el combo queda vacío.
    ''' </summary>
    Private Sub LlenaCombo(combo As DevComponents.DotNetBar.Controls.ComboBoxEx, strCon As String, sql As String, valor As String, texto As String,
                           Optional parametro As SqlParameter = Nothing)
        Dim dt As New DataTable
        Try
            Using cn As New SqlConnection(strCon)
                Dim da As New SqlDataAdapter(sql, cn)
                If Not IsNothing(parametro) Then
                    da.SelectCommand.Parameters.Add(parametro)
                End If
                da.Fill(dt)
            End Using
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Carga de " & combo.Name), ex.Message, False)
        End Try
        combo.DataSource = Nothing
        combo.DisplayMember = texto
        combo.ValueMember = valor
        combo.DataSource = dt
    End Sub

    Private Sub cargaComboRegion()
        LlenaCombo(cmbRegEmpresaConfi, BuildConnString("Peldarex"),
                   "SELECT idRegion, descripcion FROM PELDAREX.dbo.Region ORDER BY idRegion", "idRegion", "descripcion")
    End Sub

    ''' <summary>
    ''' Comunas de la región elegida en cmbRegEmpresaConfi.
    ''' </summary>
    Private Sub cargaComboComuna()
        Dim region As Integer = 0
        If IsNumeric(cmbRegEmpresaConfi.SelectedValue) Then
            region = cmbRegEmpresaConfi.SelectedValue
        End If
        LlenaCombo(cmbComEmpresaConfi, BuildConnString("Peldarex"),
                   "SELECT idComuna, descripcion FROM PELDAREX.dbo.Comuna WHERE idRegion = @idRegion ORDER BY descripcion", "idComuna", "descripcion",
                   New SqlParameter("@idRegion", region))
    End Sub

    Private Sub cargaComboPais()
        LlenaCombo(cmbPaisEmpresaConfi, BuildConnString("Peldarex"),
                   "SELECT id, Pais FROM PELDAREX.dbo.Paises ORDER BY Pais", "id", "Pais")
    End Sub

    Private Sub cmbRegEmpresaConfi_SelectedValueChanged(sender As Object, e As EventArgs)
        cargaComboComuna()
    End Sub

    ''' <summary>
    ''' Deja el formulario de empresa vacío, en la primera página.
    ''' </summary>
    Private Sub limpiarEmpresaConfi()
        txtRutEmpresaConfi.Text = ""
        txtDvEmpresaConfi.Text = ""
        txtNomFantasiaEmpresaConfi.Text = ""
        txtRazonSocialEmpresaConfi.Text = ""
        txtGiroEmpresaConfi.Text = ""
        txtDireccionEmpresaConfi.Text = ""
        txtCiudadEmpresaConfi.Text = ""
        txtTelefonoEmpresaConfi.Text = ""
        txtNumLegalEmpresaConfi.Text = ""
        txtCodigoPostalEmpresaConfi.Text = ""
        txtCorreoEmpresaConfi.Text = ""
        txtCodActEcoEmpresaConfi.Text = ""
        txtRepLegalEmpresaConfi.Text = ""
        txtRutRepLegalEmpresaConfi.Text = ""
        txtDvRepLegalEmpresaConfi.Text = ""
        txtIDEmpresaConfi.Value = 0
        txtIDContratoEmpresaConfi.Value = 0
        nuevaEmpresa = False
        chkNuevaEmpresa.Checked = False
        lblEstadoEmpresa.Text = ""
        PageSliderEmpresas.SelectedPage = PagesEmpresa
    End Sub

    ''' <summary>
    ''' Datos obligatorios de la empresa; avisa y deja el foco en el primero que falta.
    ''' </summary>
    Private Function validacionesEmpresasConfi() As Boolean
        Dim ok As Boolean = True
        If IsNothing(txtRutEmpresaConfi.Value) OrElse txtRutEmpresaConfi.Value = 0 Then
            MessageBoxEx.Show("Ingrese Rut Empresa", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PageSliderEmpresas.SelectedPage = PagesEmpresa
            txtRutEmpresaConfi.Select()
            ok = False
        ElseIf txtRazonSocialEmpresaConfi.Text = "" Then
            MessageBoxEx.Show("Ingrese Razón Social", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PageSliderEmpresas.SelectedPage = PagesEmpresa
            txtRazonSocialEmpresaConfi.Select()
            ok = False
        ElseIf txtGiroEmpresaConfi.Text = "" Then
            MessageBoxEx.Show("Ingrese Giro", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PageSliderEmpresas.SelectedPage = PagesEmpresa
            txtGiroEmpresaConfi.Select()
            ok = False
        ElseIf txtDireccionEmpresaConfi.Text = "" Then
            MessageBoxEx.Show("Ingrese Dirección", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PageSliderEmpresas.SelectedPage = PagesEmpresa
            txtDireccionEmpresaConfi.Select()
            ok = False
        ElseIf Not IsNumeric(cmbRegEmpresaConfi.SelectedValue) Then
            MessageBoxEx.Show("Seleccione Región", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PageSliderEmpresas.SelectedPage = PagesEmpresa
            cmbRegEmpresaConfi.Select()
            ok = False
        ElseIf Not IsNumeric(cmbComEmpresaConfi.SelectedValue) Then
            MessageBoxEx.Show("Seleccione Comuna", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PageSliderEmpresas.SelectedPage = PagesEmpresa
            cmbComEmpresaConfi.Select()
            ok = False
        ElseIf Not IsNumeric(cmbPaisEmpresaConfi.SelectedValue) Then
            MessageBoxEx.Show("Seleccione País", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PageSliderEmpresas.SelectedPage = PagesEmpresa
            cmbPaisEmpresaConfi.Select()
            ok = False
        ElseIf txtCorreoEmpresaConfi.Text <> "" AndAlso Not validar_Mail(LCase(txtCorreoEmpresaConfi.Text)) Then
            MessageBoxEx.Show("El correo debe tener el formato: nombre@dominio.com", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PageSliderEmpresas.SelectedPage = PagesEmpresa2
            txtCorreoEmpresaConfi.Select()
            ok = False
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Módulos contratados (codModulo) del contrato, en la base de autoservicio.
    ''' </summary>
    Private Function datosContratosEmpresasAdmin(idContrato As Integer) As DataTable
        Dim dt As New DataTable
        Using cn As New SqlConnection(StrConAdmin)
            Dim da As New SqlDataAdapter("SELECT codModulo FROM ContratosModulos WHERE idContrato = @idContrato", cn)
            da.SelectCommand.Parameters.AddWithValue("@idContrato", idContrato)
            da.Fill(dt)
        End Using
        Return dt
    End Function

#End Region

#Region "Usuarios Configurar"

    ''' <summary>
    ''' Los perfiles de cada módulo, de las tablas xxxPerfiles de la empresa (StrCon). El perfil 0
    ''' es sin acceso.
    ''' </summary>
    Private Sub CargaCombosPerfiles()
        CargaComboPerfil(cmbVentas, "venPerfiles")
        CargaComboPerfil(cmbInventario, "invPerfiles")
        CargaComboPerfil(cmbContabilidad, "conPerfiles")
        CargaComboPerfil(cmbFinanzas, "cobPerfiles")
        CargaComboPerfil(cmbProduccion, "proPerfiles")
        CargaComboPerfil(cmbRemuneraciones, "remPerfiles")
    End Sub

    Private Sub CargaComboPerfil(combo As DevComponents.DotNetBar.Controls.ComboBoxEx, tabla As String)
        LlenaCombo(combo, StrCon, "SELECT 0 AS Codigo, '(SIN PERFIL)' AS Nombre UNION SELECT Codigo, Nombre FROM " & tabla & " ORDER BY Codigo",
                   "Codigo", "Nombre")
    End Sub

    ''' <summary>
    ''' Los valores por defecto que puede tener un usuario en la empresa (StrCon): sucursal, vendedor,
    ''' bodega, análisis de venta, unidad de negocio y cobrador.
    ''' </summary>
    Private Sub CargaCombosParametrosUsuario()
        LlenaCombo(CmbCodSucUsuario, StrCon, "SELECT codsuc, nomsuc FROM PriSucursales ORDER BY codsuc", "codsuc", "nomsuc")
        LlenaCombo(CmbCodvenUsuario, StrCon, "SELECT codven, nomven FROM venVendedores ORDER BY codven", "codven", "nomven")
        LlenaCombo(CmbCodbodUsuario, StrCon, "SELECT codbod, nombod FROM invBodegas ORDER BY codbod", "codbod", "nombod")
        LlenaCombo(CmbCodAnaUsuario, StrCon, "SELECT codana, nomana FROM venAnalisisVentas ORDER BY codana", "codana", "nomana")
        LlenaCombo(CmbUniNegUsuario, StrCon, "SELECT codunineg, nomunineg FROM priUnidadesNegocio ORDER BY codunineg", "codunineg", "nomunineg")
        LlenaCombo(CmbCobradorUsuario, StrCon, "SELECT codcob, nomcob FROM cobCobradores ORDER BY codcob", "codcob", "nomcob")
    End Sub

#End Region

End Class
End Namespace
