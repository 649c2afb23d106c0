Imports System.ComponentModel
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Empresa Configurar"

    Private Sub btnLimpiarEmpresa_Click(sender As Object, e As EventArgs) Handles btnLimpiarEmpresa.Click
        limpiarEmpresaConfi()
    End Sub

    ''' <summary>
    ''' Los teléfonos (de la empresa y del cliente del ticket) solo admiten dígitos; Enter pasa al
    ''' control siguiente.
    ''' </summary>
    Private Sub txtTelefonoEmpresaConfi_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTelefonoEmpresaConfi.KeyPress, txtTelefonoCliente.KeyPress
        e.Handled = SoloNumeros(e.KeyChar)
        If e.KeyChar = Chr(Keys.Enter) Then
            GetNextControl(DirectCast(sender, Control), True).Focus()
        End If
    End Sub

#End Region

#Region "Usuarios Configurar"

    ''' <summary>
    ''' Valida (incluida la contraseña del administrador), graba el usuario y su avatar. Un usuario
    ''' nuevo se crea primero en la plataforma de contratos (AutoServicio), dentro del cupo de usuarios
    ''' del contrato, y luego en PELDAREX.dbo.Usuarios con el idUsuario que ésta le dio.
    ''' </summary>
    Private Sub btnGuardarUsuarioNuevo_Click(sender As Object, e As EventArgs) Handles btnGuardarUsuarioNuevo.Click
        If Not validacionesUsuarios() Then Exit Sub

        Dim grabado As Boolean
        Try
            If usuarioNuevo Then
                grabado = creaUsuarioNuevo()
            Else
                grabado = actualizaUsuario()
            End If
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error al grabar usuario " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", True)
            Exit Sub
        End Try
        If Not grabado Then Exit Sub

        grabaAvatar()
        MessageBoxEx.Show("Datos Guardados Correctamente", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        limpiarUsuario()
        usuarioNuevo = False
    End Sub

    ''' <summary>
    ''' Rol del usuario editado: 1 administrador, 2 editor, 0 ninguno (como lo lee el ingreso).
    ''' </summary>
    Private Function rolUsuarioNuevo() As Integer
        If RdbAdministrador.Checked Then Return 1
        If RdbEditor.Checked Then Return 2
        Return 0
    End Function

    Private Function creaUsuarioNuevo() As Boolean
        Dim idContrato As Integer = elUsuario.idContrato
        If idContrato <= 0 Then
            MessageBoxEx.Show("Usuario administrador sin contrato, no puede crear usuarios", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Dim idUsuarioNuevo As Integer = 0
        ' Rol (2 administrador, 1 usuario) y Activo del usuario en el contrato, con login nuevo o ya existente.
        Dim idRol As Integer = If(rolUsuarioNuevo() = 1, 2, 1)
        Dim activoContrato As Integer = If(chkUsuarioActivo.Checked, 1, 0)
        Using cn As New SqlConnection(StrConAdmin)
            cn.Open()
            ' Cupo de usuarios del contrato: los que tienen rol sobre 1 contra ContratosDetallesErp.maxUsuarios.
            Dim cmdCupo As New SqlCommand("SELECT (SELECT COUNT(idUsuario) FROM UsuariosContratos WHERE idRol > 1 AND idContrato = @idContrato) AS usados, " &
                                          "(SELECT maxUsuarios FROM ContratosDetallesErp WHERE idContrato = @idContrato) AS tope", cn)
            cmdCupo.Parameters.AddWithValue("@idContrato", idContrato)
            Dim usados As Integer = 0
            Dim tope As Integer = 0
            Using dr As SqlDataReader = cmdCupo.ExecuteReader()
                If dr.Read Then
                    usados = If(IsDBNull(dr("usados")), 0, CInt(dr("usados")))
                    tope = If(IsDBNull(dr("tope")), 0, CInt(dr("tope")))
                End If
            End Using
            If Not (usados < tope) Then
                MessageBoxEx.Show("No puede crear usuarios. Verifique limite de cantidad de usuarios. ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' Un login que ya existe en la plataforma (otro contrato) conserva su idUsuario.
            Dim cmdExiste As New SqlCommand("SELECT TOP 1 idUsuario FROM UsuariosAutenticacion WHERE loginUsuario = @login", cn)
            cmdExiste.Parameters.AddWithValue("@login", txtUsuarioNuevo.Text)
            Dim existe = cmdExiste.ExecuteScalar()
            If Not IsNothing(existe) AndAlso Not IsDBNull(existe) Then
                idUsuarioNuevo = CInt(existe)
                ' Se une a este contrato con el rol y Activo elegidos, como lo hace sp_userAuthCreate con un login nuevo.
                Dim cmdContrato As New SqlCommand("INSERT INTO UsuariosContratos (idUsuario, idContrato, idRol, activoContrato) VALUES (@idUsuario, @idContrato, @idRol, @activoContrato)", cn)
                cmdContrato.Parameters.AddWithValue("@idUsuario", idUsuarioNuevo)
                cmdContrato.Parameters.AddWithValue("@idContrato", idContrato)
                cmdContrato.Parameters.AddWithValue("@idRol", idRol)
                cmdContrato.Parameters.AddWithValue("@activoContrato", activoContrato)
                cmdContrato.ExecuteNonQuery()
            Else
                Dim cmd As New SqlCommand("sp_userAuthCreate", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@idTipousuario", 2)
                cmd.Parameters.AddWithValue("@loginUsuario", txtUsuarioNuevo.Text)
                cmd.Parameters.AddWithValue("@claveUsuario", txtContraseñaUsuarioNuevo.Text)
                cmd.Parameters.AddWithValue("@claveGoogle", DBNull.Value)
                cmd.Parameters.AddWithValue("@nombreUsuario", txtNomUsuarioNuevo.Text)
                cmd.Parameters.AddWithValue("@apellidoUsuario", txtApeUsuarioNuevo.Text)
                cmd.Parameters.AddWithValue("@direccionUsuario", DBNull.Value)
                cmd.Parameters.AddWithValue("@idPais", 0)
                cmd.Parameters.AddWithValue("@fonoUsuario", DBNull.Value)
                cmd.Parameters.AddWithValue("@correoAlternativoUsuario", txtEmailUsuarioNuevo.Text)
                cmd.Parameters.AddWithValue("@grupoIndexador", 0)
                cmd.Parameters.AddWithValue("@identificacionNacionalUsuario", txtRutUsuarioNuevo.Value & "-" & txtDvUsuarioNuevo.Text)
                cmd.Parameters.AddWithValue("@tipoIdentificacionNacionalUsuario", 2)
                cmd.Parameters.AddWithValue("@idcomuna", 0)
                cmd.Parameters.AddWithValue("@idregion", 0)
                cmd.Parameters.AddWithValue("@idContrato", idContrato)
                cmd.Parameters.AddWithValue("@idRol", idRol)
                cmd.Parameters.AddWithValue("@activoContrato", activoContrato)
                cmd.Parameters.AddWithValue("@cargo", txtCargoUsuarioNuevo.Text)
                Dim resultado = cmd.ExecuteScalar()
                If IsNothing(resultado) OrElse Not IsNumeric(resultado) Then
                    MessageBoxEx.Show("No fue posible crear el usuario. " & If(resultado, "").ToString, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                idUsuarioNuevo = CInt(resultado)
            End If
        End Using

        oConexion.BDD_("Peldarex")
        Using cn As New SqlConnection(StrCon)
            Dim sSQL As String = "INSERT INTO PELDAREX.dbo.Usuarios (login, nombre, apellido, rut, dv, cargo, email, clave, activo, admin, superADM, rutcliente, idUsuario, idContrato)"
            sSQL &= " VALUES (@login, @nombre, @apellido, @rut, @dv, @cargo, @email, @clave, @activo, @admin, 0, @rutcliente, @idUsuario, @idContrato)"
            Dim cmd As New SqlCommand(sSQL, cn)
            parametrosUsuario(cmd)
            cmd.Parameters.Add(New SqlParameter("@clave", SqlDbType.VarChar, 50)).Value = txtContraseñaUsuarioNuevo.Text
            cmd.Parameters.AddWithValue("@rutcliente", CInt(Val(rutconexion)))
            cmd.Parameters.AddWithValue("@idUsuario", idUsuarioNuevo)
            cmd.Parameters.AddWithValue("@idContrato", idContrato)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
        Return True
    End Function

    Private Function actualizaUsuario() As Boolean
        oConexion.BDD_("Peldarex")
        Using cn As New SqlConnection(StrCon)
            Dim sSQL As String = "UPDATE PELDAREX.dbo.Usuarios SET nombre = @nombre, apellido = @apellido, rut = @rut, dv = @dv, cargo = @cargo,"
            sSQL &= " email = @email, activo = @activo, admin = @admin"
            If chkContraseña.Checked Then sSQL &= ", clave = @clave"
            sSQL &= " WHERE login = @login"
            Dim cmd As New SqlCommand(sSQL, cn)
            parametrosUsuario(cmd)
            cmd.Parameters.Add(New SqlParameter("@clave", SqlDbType.VarChar, 50)).Value = txtContraseñaUsuarioNuevo.Text
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using

        ' Activo es el del usuario en el contrato del administrador, el que revisa el ingreso (MotivoContrato).
        Using cn As New SqlConnection(StrConAdmin)
            Dim cmd As New SqlCommand("UPDATE uc SET uc.activoContrato = @activo FROM UsuariosContratos uc INNER JOIN UsuariosAutenticacion ua ON uc.idUsuario = ua.idUsuario" &
                                      " WHERE ua.loginUsuario = @login AND uc.idContrato = @idContrato", cn)
            cmd.Parameters.AddWithValue("@activo", If(chkUsuarioActivo.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@login", txtUsuarioNuevo.Text)
            cmd.Parameters.AddWithValue("@idContrato", elUsuario.idContrato)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using

        ' La clave con que se ingresa por Obus está en la plataforma de contratos.
        If chkContraseña.Checked Then
            Using cn As New SqlConnection(StrConAdmin)
                Dim cmd As New SqlCommand("UPDATE UsuariosAutenticacion SET claveUsuario = @clave WHERE loginUsuario = @login", cn)
                cmd.Parameters.Add(New SqlParameter("@clave", SqlDbType.VarChar, 50)).Value = txtContraseñaUsuarioNuevo.Text
                cmd.Parameters.AddWithValue("@login", txtUsuarioNuevo.Text)
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End If
        Return True
    End Function

    Private Sub parametrosUsuario(cmd As SqlCommand)
        With cmd.Parameters
            .AddWithValue("@login", txtUsuarioNuevo.Text)
            .AddWithValue("@nombre", txtNomUsuarioNuevo.Text)
            .AddWithValue("@apellido", txtApeUsuarioNuevo.Text)
            .AddWithValue("@rut", txtRutUsuarioNuevo.Value)
            .AddWithValue("@dv", txtDvUsuarioNuevo.Text)
            .AddWithValue("@cargo", txtCargoUsuarioNuevo.Text)
            .AddWithValue("@email", txtEmailUsuarioNuevo.Text)
            .AddWithValue("@activo", If(chkUsuarioActivo.Checked, 1, 0))
            .AddWithValue("@admin", rolUsuarioNuevo())
        End With
    End Sub

    Private Sub txtUsuarioNuevo_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtUsuarioNuevo.ButtonCustomClick
        UsuarioBuscar = ""
        AyuUsuarios.ShowDialog()
        If UsuarioBuscar <> "" Then
            txtUsuarioNuevo.Text = UsuarioBuscar
            cargaUsuarioNuevo()
        End If
    End Sub

    Private Sub txtUsuarioNuevo_Leave(sender As Object, e As EventArgs) Handles txtUsuarioNuevo.Leave
        If txtUsuarioNuevo.Text = "" Or Not txtUsuarioNuevo.Enabled Then Exit Sub
        If Not validar_Mail(LCase(txtUsuarioNuevo.Text)) Then
            MsgBox("El usuario debe tener el formato: nombre@dominio.com", MsgBoxStyle.Exclamation, "Usuarios")
            txtUsuarioNuevo.Focus()
            txtUsuarioNuevo.SelectAll()
            Exit Sub
        End If
        cargaUsuarioNuevo()
    End Sub

    ''' <summary>
    ''' Carga el usuario escrito (del cliente de la conexión, salvo el superadministrador). Si existe
    ''' queda en edición y el login bloqueado, como lo deshace limpiarUsuario; si no, es nuevo.
    ''' </summary>
    Private Sub cargaUsuarioNuevo()
        Dim sSQL As String = "SELECT idUsuario, idContrato, nombre, apellido, rut, cargo, email, activo, admin, avatar FROM PELDAREX.dbo.Usuarios WHERE login = @login"
        If Not superAdmin Then sSQL &= " AND rutcliente = @rutcliente"
        Dim dt As New DataTable
        Using cn As New SqlConnection(BuildConnString("Peldarex"))
            Dim da As New SqlDataAdapter(sSQL, cn)
            da.SelectCommand.Parameters.AddWithValue("@login", txtUsuarioNuevo.Text)
            da.SelectCommand.Parameters.AddWithValue("@rutcliente", CInt(Val(rutconexion)))
            da.Fill(dt)
        End Using

        If dt.Rows.Count = 0 Then
            usuarioNuevo = True
            chkContraseña.Checked = True
            imageAvatarConfi.Enabled = True
            Exit Sub
        End If

        Dim fila As DataRow = dt.Rows(0)
        usuarioNuevo = False
        txtNomUsuarioNuevo.Text = fila("nombre") & ""
        txtApeUsuarioNuevo.Text = fila("apellido") & ""
        txtRutUsuarioNuevo.Value = Val(fila("rut") & "")
        txtCargoUsuarioNuevo.Text = fila("cargo") & ""
        txtEmailUsuarioNuevo.Text = fila("email") & ""
        chkUsuarioActivo.Checked = Val(fila("activo") & "") <> 0
        RdbAdministrador.Checked = Val(fila("admin") & "") = 1
        RdbEditor.Checked = Val(fila("admin") & "") = 2
        txtIdUsuario.Value = Val(fila("idUsuario") & "")
        txtIdContratoUsuario.Value = Val(fila("idContrato") & "")
        If IsDBNull(fila("avatar")) Then
            imageAvatarConfi.Image = My.Resources.perfil_64_64
        Else
            imageAvatarConfi.Image = Bytes2Image(CType(fila("avatar"), Byte()))
        End If
        imageAvatarConfi.Enabled = True
        chkContraseña.Checked = False
        txtUsuarioNuevo.Enabled = False
    End Sub

    Private Sub txtEmailUsuarioNuevo_Leave(sender As Object, e As EventArgs) Handles txtEmailUsuarioNuevo.Leave
        If txtEmailUsuarioNuevo.Text <> "" Then
            If Not validar_Mail(LCase(txtEmailUsuarioNuevo.Text)) Then
                MsgBox("El correo debe tener el formato: nombre@dominio.com", MsgBoxStyle.Exclamation, "Usuarios")
                txtEmailUsuarioNuevo.Focus()
                txtEmailUsuarioNuevo.SelectAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' El rol elegido se refleja en chkAdministrador de la página de perfiles.
    ''' </summary>
    Private Sub RdbRol_CheckedChanged(sender As Object, e As EventArgs) Handles RdbAdministrador.CheckedChanged, RdbEditor.CheckedChanged
        chkAdministrador.Checked = RdbAdministrador.Checked
    End Sub

    ''' <summary>
    ''' Empresas del usuario de txtUsuarioEmpresa: las marcadas quedan en PELDAREX.DBO.EmpresasUsr y, con
    ''' sus módulos contratados, en UsuariosEmpresas de la plataforma; las desmarcadas se quitan de ambas.
    ''' </summary>
    Private Sub btnGuardarUsuarioEmpresas_Click(sender As Object, e As EventArgs) Handles btnGuardarUsuarioEmpresas.Click
        If txtUsuarioEmpresa.Text = "" Then
            MessageBoxEx.Show("Ingrese Usuario", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim idUsuario As Integer = Val(txtUsuarioIDUsuarioEmpresa.Text)
        Dim idContrato As Integer = Val(txtUsuarioIdContratoEmpresa.Text)
        Dim modulos As DataTable = If(idContrato > 0, datosContratosEmpresasAdmin(idContrato), New DataTable)
        unUsuarioAdmin = New ClsUsuariosAdmin(StrConAdmin)

        Try
            oConexion.BDD_("Peldarex")
            Using cn As New SqlConnection(StrCon)
                cn.Open()
                For Each fila As DataGridViewRow In dgvEmpresasUsuario.Rows
                    Dim rut = fila.Cells(ColumnRut.Index).Value
                    If IsNothing(rut) Then Continue For
                    Dim marcada As Boolean = CBool(If(fila.Cells(ColumnCheck.Index).Value, False))
                    Dim sSQL As String
                    If marcada Then
                        sSQL = "IF NOT EXISTS (SELECT 1 FROM PELDAREX.DBO.EmpresasUsr WHERE rut = @rut AND usuario = @usuario)"
                        sSQL &= " INSERT INTO PELDAREX.DBO.EmpresasUsr (rut, usuario) VALUES (@rut, @usuario)"
                    Else
                        sSQL = "DELETE FROM PELDAREX.DBO.EmpresasUsr WHERE rut = @rut AND usuario = @usuario"
                    End If
                    Dim cmd As New SqlCommand(sSQL, cn)
                    cmd.Parameters.AddWithValue("@rut", rut)
                    cmd.Parameters.AddWithValue("@usuario", txtUsuarioEmpresa.Text)
                    cmd.ExecuteNonQuery()

                    If idUsuario > 0 AndAlso idContrato > 0 Then
                        unUsuarioAdmin.IdUsuarioEmp = idUsuario
                        unUsuarioAdmin.IdEmpresaEmp = Val(fila.Cells(ColumnIdEmpresa.Index).Value & "")
                        unUsuarioAdmin.IdContratoEmp = idContrato
                        If marcada Then
                            unUsuarioAdmin.RepresentanteLegalEmpresaEmp = 0
                            unUsuarioAdmin.ActivoModuloEmp = 1
                            unUsuarioAdmin.IdPerfilEmp = 1
                            unUsuarioAdmin.NumeroLegalEmpresaEmp = rut.ToString
                            unUsuarioAdmin.NombreFantasiaEmpresa = fila.Cells(ColumnNombreFantasia.Index).Value & ""
                            For Each rd As DataRow In modulos.Rows
                                unUsuarioAdmin.IdModuloEmp = rd("codModulo")
                                unUsuarioAdmin.GrabarUsuariosEmpresas()
                            Next
                        Else
                            unUsuarioAdmin.EliminaEmpresaUsuario()
                        End If
                    End If
                Next
            End Using
            MessageBoxEx.Show("Datos Guardados Correctamente", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error al grabar empresas del usuario " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", True)
        End Try
    End Sub

    ''' <summary>
    ''' Los perfiles de los seis módulos del usuario de txtUsuarioEmpresa (0 = sin acceso).
    ''' </summary>
    Private Sub btnGuardarPerfil_Click(sender As Object, e As EventArgs) Handles btnGuardarPerfil.Click
        If txtUsuarioEmpresa.Text = "" Then
            MessageBoxEx.Show("Ingrese Usuario", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Try
            oConexion.BDD_("Peldarex")
            Using cn As New SqlConnection(StrCon)
                Dim sSQL As String = "UPDATE PELDAREX.dbo.Usuarios SET perfilVen = @ven, perfilInv = @inv, perfilCon = @con,"
                sSQL &= " perfilFin = @fin, perfilPro = @pro, perfilRem = @rem WHERE login = @login"
                Dim cmd As New SqlCommand(sSQL, cn)
                cmd.Parameters.AddWithValue("@ven", CInt(Val(cmbVentas.SelectedValue & "")))
                cmd.Parameters.AddWithValue("@inv", CInt(Val(cmbInventario.SelectedValue & "")))
                cmd.Parameters.AddWithValue("@con", CInt(Val(cmbContabilidad.SelectedValue & "")))
                cmd.Parameters.AddWithValue("@fin", CInt(Val(cmbFinanzas.SelectedValue & "")))
                cmd.Parameters.AddWithValue("@pro", CInt(Val(cmbProduccion.SelectedValue & "")))
                cmd.Parameters.AddWithValue("@rem", CInt(Val(cmbRemuneraciones.SelectedValue & "")))
                cmd.Parameters.AddWithValue("@login", txtUsuarioEmpresa.Text)
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
            MessageBoxEx.Show("Datos Guardados Correctamente", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error al grabar perfiles " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", True)
        End Try
    End Sub

    ''' <summary>
    ''' Abre los parámetros del usuario con los valores que tiene grabados en la empresa.
    ''' </summary>
    Private Sub btnParametrosUser_Click(sender As Object, e As EventArgs) Handles btnParametrosUser.Click
        ' Los parámetros están en la base de la empresa; otros botones de la configuración dejan StrCon en Peldarex.
        oConexion.BDD_(bdempresa)
        lblUsuarioParametro.Text = txtUsuarioEmpresa.Text
        Dim dt As New DataTable
        Try
            Using cn As New SqlConnection(StrCon)
                Dim da As New SqlDataAdapter("SELECT * FROM priParametrosUsuario WHERE login = @login", cn)
                da.SelectCommand.Parameters.AddWithValue("@login", txtUsuarioEmpresa.Text)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Parametros de usuario " & ex.Message), ex.StackTrace, False)
        End Try
        If dt.Rows.Count > 0 Then
            Dim fila As DataRow = dt.Rows(0)
            CmbCodSucUsuario.SelectedValue = CInt(Val(fila("sucursal") & ""))
            CmbCodvenUsuario.SelectedValue = CInt(Val(fila("vendedor") & ""))
            CmbCodbodUsuario.SelectedValue = CInt(Val(fila("bodega") & ""))
            CmbCodAnaUsuario.SelectedValue = CInt(Val(fila("analisisventa") & ""))
            CmbUniNegUsuario.SelectedValue = CInt(Val(fila("unineg") & ""))
            CmbCobradorUsuario.SelectedValue = CInt(Val(fila("cobrador") & ""))
        End If
        PageSliderUsuarios.SelectedPage = PageParametrosUsuarios
    End Sub

#End Region

#Region "Servicios"

    Private Sub btnServiciosIr_Click(sender As Object, e As EventArgs) Handles btnServiciosIr.Click
        If cmbServicios.SelectedItem Is NotificadorRecaudoDiario Then
            Dim frm As New FrmNotificadorRecaudo(CLng(Val(rutconexion)), lblEmpresa.Text)
            frm.ShowDialog()
        Else
            MessageBoxEx.Show("Seleccione Servicio", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

#End Region

#Region "Conexiones"

    ''' <summary>
    ''' El botón Desconectar de una fila borra esa sesión de PELDAREX.DBO.ObusToken y relee la grilla.
    ''' </summary>
    Private Sub dgvConexiones_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvConexiones.CellContentClick
        If e.RowIndex < 0 OrElse e.ColumnIndex <> columnAccion.Index Then Exit Sub
        Dim fila As DataGridViewRow = dgvConexiones.Rows(e.RowIndex)
        eliminaToken_sesion(fila.Cells(columnUsuario.Index).Value & "", Val(fila.Cells(columnContrato.Index).Value & ""))
        generaGrillaUsuarios()
    End Sub

    Private Sub btnRefreshGrillaConexion_Click(sender As Object, e As EventArgs) Handles btnRefreshGrillaConexion.Click
        generaGrillaUsuarios()
    End Sub

#End Region

#Region "Tickets"

    ''' <summary>
    ''' Nombre del cliente (conCtacte del catálogo de tickets) y sus sucursales.
    ''' </summary>
    Private Sub CargaClienteTicket()
        txtNomCliente.Text = ""
        unCliente.rutcte = txtRutCliente.Text
        If unCliente.Leer Then
            txtNomCliente.Text = unCliente.nomcte
        End If
        CargaSucursalesCliente()
    End Sub

    Private Sub txtRutCliente_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRutCliente.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            CargaClienteTicket()
            cmbSucursalCliente.Focus()
        End If
    End Sub

    ''' <summary>
    ''' El comentario es de varias líneas: Enter queda en el cuadro como salto de línea.
    ''' </summary>
    Private Sub txtComentarioCaso_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtComentarioCaso.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Enter abre las gestiones del ticket escrito, como el doble clic en MIS TICKETS.
    ''' </summary>
    Private Sub txtNumTicket_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNumTicket.KeyPress
        If e.KeyChar = Chr(Keys.Enter) AndAlso txtNumTicket.Text <> "" Then
            Dim fila(2) As String
            fila(0) = txtNumTicket.Text
            Dim FGestiones As New FrmGestiones
            FGestiones.Tag = fila
            FGestiones.ShowDialog()
        End If
    End Sub

#End Region

#Region "Bandeja y sensor"

    ''' <summary>
    ''' El ícono de la bandeja es el del formulario.
    ''' </summary>
    Private Sub FrmMenuPrincipal_LoadBandeja(sender As Object, e As EventArgs) Handles Me.Load
        NotifyIcon1.Icon = Me.Icon
        NotifyIcon1.Text = Me.Text
    End Sub

    ''' <summary>
    ''' Con [SENSORBD] ESTADO 1 el sensor de sesión corre mientras el menú esté abierto; con [DEFAULT]
    ''' SHOW_TRAY 1 el menú se muestra en la bandeja.
    ''' </summary>
    Private Sub FrmMenuPrincipal_ShownSensor(sender As Object, e As EventArgs) Handles Me.Shown
        NotifyIcon1.Visible = show_tray = 1
        If carga_sensor = 1 AndAlso Not BackgroundWorkerSensorUsuario.IsBusy Then
            BackgroundWorkerSensorUsuario.RunWorkerAsync()
        End If
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Private Sub ToolStripMenuCerrar_Click(sender As Object, e As EventArgs) Handles ToolStripMenuCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cada time_sensor segundos (30 si no está) ConexionOK revisa la fila [Log] de este proceso: estado
    ''' 1, puesto por "Finalizar Sesion Remota" en otro equipo, deja terminarapp y el menú se cierra;
    ''' estado 2 deja su mensaje en msgusr, que se muestra y se limpia.
    ''' </summary>
    Private Sub BackgroundWorkerSensorUsuario_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorkerSensorUsuario.DoWork
        Dim espera As Integer = If(time_sensor > 0, time_sensor, 30) * 1000
        Do Until BackgroundWorkerSensorUsuario.CancellationPending OrElse Me.IsDisposed
            If mi_Servidor <> "" AndAlso login_id <> "" AndAlso Not cancelarBackgroundWorker Then
                ConexionOK(False)
                If terminarapp Then Exit Do
                If msgusr <> "" Then
                    BackgroundWorkerSensorUsuario.ReportProgress(0, msgusr)
                    msgusr = ""
                End If
            End If
            Dim transcurrido As Integer = 0
            Do While transcurrido < espera AndAlso Not BackgroundWorkerSensorUsuario.CancellationPending
                Threading.Thread.Sleep(100)
                transcurrido += 100
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' El mensaje de otro equipo se muestra en el hilo del menú, como aviso.
    ''' </summary>
    Private Sub BackgroundWorkerSensorUsuario_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorkerSensorUsuario.ProgressChanged
        Mensaje_Balloom(Me, "Mensaje del Administrador", e.UserState, 10)
    End Sub

    Private Sub BackgroundWorkerSensorUsuario_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorkerSensorUsuario.RunWorkerCompleted
        If terminarapp AndAlso Not Me.IsDisposed Then
            Me.Close()
        End If
    End Sub

    Private Sub _estadoTimer_Tick(sender As Object, e As EventArgs) Handles _estadoTimer.Tick
        _estadoDots = (_estadoDots + 1) Mod 4
        lblEstadoEmpresa.Text = _estadoBase & New String("."c, _estadoDots)
    End Sub

    ''' <summary>
    ''' Al cerrar se detienen timers y sensor, se borra la sesión del usuario en ObusToken y se quita el
    ''' ícono de la bandeja.
    ''' </summary>
    Private Sub FrmMenuPrincipal_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        detenerTimerUsuarios()
        If BackgroundWorkerSensorUsuario.IsBusy Then
            BackgroundWorkerSensorUsuario.CancelAsync()
        End If
        If login_id <> "" And txtContratoEmpresaBuscar.Text <> "" Then
            Try
                eliminaToken_sesion(login_id, Me.contratoEmpresaCmbNumeroContrato.SelectedValue)
            Catch ex As Exception
                Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error al cerrar sesion " & ex.Message), ex.StackTrace, False)
            End Try
        End If
        NotifyIcon1.Visible = False
        NotifyIcon1.Dispose()
    End Sub

#End Region

End Class
End Namespace
