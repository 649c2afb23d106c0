' Opens the main menu's configuration page and runs its company editor and its support-ticket
' grid. Opening configuration first checks that the user is an administrator. When logging in with
' a company, it also checks that one is entered and selected. It then builds a fresh Empresas
' object, loads combos and grids, and sets the controls for editing or creating depending on
' logedit. The company RUT field, typed or picked through the AyuEmpresas dialog, feeds
' consultaEmpresaConfi, which reads the company through laEmpresa and either fills the form or
' flags it as new. The ticket grid is rebuilt from a stored procedure on refresh or when the
' open-only filter changes.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Logging
Imports System.Data.SqlClient
Imports Peldarex.Api1
Imports Peldarex.SqlUpdater
Imports Peldarex.ObusTokenAccess
Imports PeldarexGlobales
Imports CifraSol
Imports DevComponents.DotNetBar.Controls
Imports System.Net.Http
Imports DevComponents.DotNetBar
Imports DevComponents.Editors
Imports System.Web.Script.Serialization
Imports System.Collections.Concurrent
Imports System.Data.Common
Imports DorriRexCSharp
Imports Newtonsoft
Imports System.Management
Imports System.Globalization.CultureInfo

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Variables"


#Region "Empresa"


#End Region
#End Region

#Region "Clase"

    Private Sub lblConfiguracion_Click(sender As Object, e As EventArgs) Handles navConfigurar.Click


        ' A missing user and a user with admin = 0 both stop here, before any control or grid is
        ' touched, so the page never opens for them.
        If IsNothing(elUsuario) OrElse elUsuario.admin = 0 Then
            MessageBoxEx.Show("Usuario no Administrador o Editor", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If Me.modalidadIngreso = enumModalidadIngreso.conEmpresa Then
            If txtEmpresaUsuario.Text = "" Then
                MessageBoxEx.Show("Ingrese Empresa", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' A SelectedValue of 0 in the company combo is treated as the user having no companies
            ' assigned.
            If Me.modalidadIngreso = enumModalidadIngreso.conEmpresa AndAlso cmbEmpresas.SelectedValue = 0 Then
                MessageBoxEx.Show("Usuario sin Empresa Asignadas, comunicar con Administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' Visibility is set on every opening, both ways, so the connections tab shown for a
        ' logadmin or superAdmin session never carries over to another user.
        If (Me.logadmin Or superAdmin) Then
            Me.TabItemConexiones.Visible = True
        Else
            Me.TabItemConexiones.Visible = False
        End If

        ' La empresa de la pestaña EMPRESAS (consultar, crear, editar), también sin haber abierto un módulo.
        laEmpresa = New Empresas(StrCon)
        limpiarEmpresaConfi()

        CargaCombosPerfiles()
        CargaCombosParametrosUsuario()

        ' Factor filters default to the first tab and the current period. The month index is Month
        ' - 1 because months run 1 to 12 and the combo is zero-based, so March selects index 2.
        cmbPestañasFactores.SelectedIndex = 0
        cmbMesFactor.SelectedIndex = Now.Month - 1
        txtPeriodoFactor.Value = Now.Year

        generaGrillaFactores()
        generaGrillaTramos()
        generaGrillaCargaFamiliar()
        generaGrillaPrevisiones()
        generaGrillaIsapres()
        generaGrillaUsuarios()

        ' The handler is detached while the region combo is filled, so loading it does not fire
        ' cmbRegEmpresaConfi_SelectedValueChanged. It is reattached before the comuna and country
        ' combos load.
        RemoveHandler cmbRegEmpresaConfi.SelectedValueChanged, AddressOf cmbRegEmpresaConfi_SelectedValueChanged
        cargaComboRegion()
        AddHandler cmbRegEmpresaConfi.SelectedValueChanged, AddressOf cmbRegEmpresaConfi_SelectedValueChanged

        cargaComboComuna()
        cargaComboPais()


        ' With logedit the page edits an existing record. The company RUT and user name turn
        ' read-only, the role radios and the company-user step are disabled, and the save buttons
        ' read Actualizar. Otherwise everything is editable for creation.
        If logedit Then
            txtRutEmpresaConfi.IsInputReadOnly = True
            bntGuardarEmpresaConfi.Text = "Actualizar"
            btnGuardarUsuarioNuevo.Text = "Actualizar"
            LabelX16.Text = "Contraseña Usuario: " & login_id
            txtUsuarioNuevo.ReadOnly = True
            RdbAdministrador.Enabled = False
            RdbEditor.Enabled = False
            btnNextEmpresasUsuarios.Enabled = False
        Else
            txtRutEmpresaConfi.IsInputReadOnly = False
            bntGuardarEmpresaConfi.Text = "Guardar"
            btnGuardarUsuarioNuevo.Text = "Guardar"
            LabelX16.Text = "Contraseña Admin:"
            txtUsuarioNuevo.ReadOnly = False
            RdbAdministrador.Enabled = True
            RdbEditor.Enabled = True
            btnNextEmpresasUsuarios.Enabled = True
        End If
        iniciarTimerUsuarios()

        ' The page is shown only after all combos, grids and modes above are set.
        PageSlider1.SelectedPage = PageConfigurar

    End Sub

    Private Sub btnActualizarTicket_Click(sender As Object, e As EventArgs) Handles btnActualizarTicket.Click
        generaGrillaMisTicket()
    End Sub

    Private Sub chkTicketAbiertos_CheckedChanged(sender As Object, e As EventArgs) Handles chkTicketAbiertos.CheckedChanged
        generaGrillaMisTicket()
    End Sub

    ''' <summary>
    ''' One shared handler for many fields makes Enter move focus to the next control in tab order,
    ''' since GetNextControl is called with forward = True.
    ''' </summary>
    Private Sub txtUsuarioNuevo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCargoUsuarioNuevo.KeyPress, txtDvUsuarioNuevo.KeyPress, txtUsuarioNuevo.KeyPress, txtNomUsuarioNuevo.KeyPress, txtApeUsuarioNuevo.KeyPress, txtContraseñaUsuarioNuevo.KeyPress, txtContraseñaUsuarioNuevoRep.KeyPress, txtContraseñaUsuarioAdmin.KeyPress, txtRutUsuarioNuevo.KeyPress, txtEmailUsuarioNuevo.KeyPress, _
        ConexionCmbRutConex.KeyPress, ConexionCmbServidores.KeyPress, ConexionTxtUsuario.KeyPress, ConexionTxtPass.KeyPress, LoginTxtUser.KeyPress, contratoEmpresaCmbNumeroContrato.KeyPress, _
        cmbComEmpresaConfi.KeyPress, cmbPaisEmpresaConfi.KeyPress, cmbRegEmpresaConfi.KeyPress, txtCiudadEmpresaConfi.KeyPress, txtCodActEcoEmpresaConfi.KeyPress, txtCodigoPostalEmpresaConfi.KeyPress, txtDireccionEmpresaConfi.KeyPress, txtGiroEmpresaConfi.KeyPress, txtNomFantasiaEmpresaConfi.KeyPress, txtNumLegalEmpresaConfi.KeyPress, txtRazonSocialEmpresaConfi.KeyPress, txtRepLegalEmpresaConfi.KeyPress, txtRutEmpresaConfi.KeyPress, txtRutRepLegalEmpresaConfi.KeyPress, cmbMesFactor.KeyPress, cmbPestañasFactores.KeyPress, txtPeriodoFactor.KeyPress, cmbSucursalCliente.KeyPress, cmbContactosCliente.KeyPress, cmbTipoCaso.KeyPress, txtEmailCliente.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            GetNextControl(DirectCast(sender, Control), True).Focus()
        End If
    End Sub

    Private Sub generaGrillaMisTicket()
        Using CnxGrilla As New System.Data.SqlClient.SqlConnection(StrConTicket)
            Dim StrSQL As String

            Dim dr As System.Data.DataRow

            CnxGrilla.Open()

            ' The command passes two positional arguments: the @login_id parameter and a literal 1
            ' or 0 for the open-only filter. A checked box gives
            ' "sp_postventa_cargaGrillaMenuPeldarex  @login_id , 1".
            StrSQL = "sp_postventa_cargaGrillaMenuPeldarex "
            StrSQL = StrSQL & " @login_id"
            StrSQL += " , " & IIf(chkTicketAbiertos.Checked, 1, 0)

            Dim adp As New System.Data.SqlClient.SqlDataAdapter(StrSQL, CnxGrilla)
            ' Concatenating an empty string turns a Nothing login_id into "" rather than a null
            ' parameter value.
            adp.SelectCommand.Parameters.AddWithValue("@login_id", login_id & "")
            Dim ds As New System.Data.DataSet
            adp.Fill(ds)

            Dim i As Integer

            ' Rows are cleared before the count check, so an empty result leaves an empty grid
            ' instead of stale tickets.
            dgvTicket.Rows.Clear()

            If ds.Tables(0).Rows.Count > 0 Then


                For Each dr In ds.Tables(0).Rows
                    ' Rows.Add returns the new row's index. That row is then filled through the
                    ' designer columns' Index values, so cell placement follows the column objects
                    ' rather than a fixed order.
                    i = dgvTicket.Rows.Add()

                    Dim fila As New DataGridViewRow
                    fila = dgvTicket.Rows(i)
                    With fila
                        .Cells(dgvTicketNumTicket.Index).Value = dr.Item("numcaso")
                        .Cells(dgvTicketFechaIngreso.Index).Value = dr.Item("fecingreso")
                        .Cells(dgvTicketCodTipoCaso.Index).Value = dr.Item("codtipocaso")
                        .Cells(dgvTicketTipoCaso.Index).Value = dr.Item("tipocaso")
                        .Cells(dgvTicketComentarioCaso.Index).Value = dr.Item("comentario")
                        .Cells(dgvTicketEstado.Index).Value = dr.Item("estado")
                    End With
                Next dr
            End If
        End Using
    End Sub

#End Region

#Region "Empresa Configurar"

    ''' <summary>
    ''' The result holder is reset to 0 and the lookup flag raised before the modal dialog, so a
    ''' value left from an earlier lookup is not reused.
    ''' </summary>
    Private Sub txtRutEmpresaConfi_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtRutEmpresaConfi.ButtonCustomClick
        rutEmpresaConfigurar = 0
        lookupEmpresaConfigurar = True
        AyuEmpresas.ShowDialog()

        ' A value of 0 or less after the dialog closes means nothing was picked, and the field
        ' keeps its current text. consultaEmpresaConfi still runs in both cases.
        If Not rutEmpresaConfigurar <= 0 Then
            txtRutEmpresaConfi.Text = rutEmpresaConfigurar
        End If
        consultaEmpresaConfi()
        lookupEmpresaConfigurar = False
    End Sub


    Private Sub txtRutEmpresaConfi_ValueChanged(sender As Object, e As EventArgs) Handles txtRutEmpresaConfi.ValueChanged
        ' The check digit is recomputed from the numeric RUT on every change, keeping the DV box
        ' in step with the number.
        txtDvEmpresaConfi.Text = dv(txtRutEmpresaConfi.Value)
    End Sub

    Private Sub txtCorreoEmpresaConfi_Leave(sender As Object, e As EventArgs) Handles txtCorreoEmpresaConfi.Leave
        ' Only non-empty addresses are checked, lowercased first. On failure, focus returns to the
        ' field with its text selected for correcting.
        If txtCorreoEmpresaConfi.Text <> "" Then
            If Not validar_Mail(LCase(txtCorreoEmpresaConfi.Text)) Then
                MsgBox("El correo debe tener el formato: nombre@dominio.com", MsgBoxStyle.Exclamation, "Empresas")
                txtCorreoEmpresaConfi.Focus()
                txtCorreoEmpresaConfi.SelectAll()
            End If
        End If

    End Sub

    Private Sub txtRutRepLegalEmpresaConfi_ValueChanged(sender As Object, e As EventArgs) Handles txtRutRepLegalEmpresaConfi.ValueChanged
        txtDvRepLegalEmpresaConfi.Text = dv(txtRutRepLegalEmpresaConfi.Value)
    End Sub


    Private Sub bntVolverEmpresaConfi_Click(sender As Object, e As EventArgs) Handles bntVolverEmpresaConfi.Click
        PageSliderEmpresas.SelectedPage = PagesEmpresa
    End Sub

    Private Sub bntSiguienteEmpresaConfi_Click(sender As Object, e As EventArgs) Handles bntSiguienteEmpresaConfi.Click
        PageSliderEmpresas.SelectedPage = PagesEmpresa2
        txtTelefonoEmpresaConfi.Focus()
    End Sub
    ''' <summary>
    ''' consultaEmpresaConfi runs first because it sets chkNuevaEmpresa. The legal number therefore
    ''' defaults to the RUT text only when no company was found.
    ''' </summary>
    Private Sub txtRutEmpresaConfi_Leave(sender As Object, e As EventArgs) Handles txtRutEmpresaConfi.Leave
        consultaEmpresaConfi()


        If chkNuevaEmpresa.Checked Then
            txtNumLegalEmpresaConfi.Text = txtRutEmpresaConfi.Text
        End If


    End Sub

    Private Sub consultaEmpresaConfi()
        ' Stops when the control or its value is Nothing, before laEmpresa is touched.
        If IsNothing(txtRutEmpresaConfi) Then Exit Sub

        If IsNothing(txtRutEmpresaConfi.Value) Then Exit Sub

        laEmpresa.rut = txtRutEmpresaConfi.Value
        ' Non-superadmins only look up companies under their own client RUT. A superadmin searches
        ' under the client chosen in rutClienteBuscar, or under the connection's client while that is
        ' still "0" (no company chosen in AyuEmpresas), as cargaGrillaEmpresaUsuario does.
        If Not superAdmin OrElse rutClienteBuscar = "0" Then

            laEmpresa.rut_cliente = rutconexion
        Else
            laEmpresa.rut_cliente = rutClienteBuscar
        End If

        ' Leer is used as found or not found for the rut and rut_cliente pair set above.
        If laEmpresa.Leer Then
            txtNomFantasiaEmpresaConfi.Text = laEmpresa.nombrefantasia
            txtRazonSocialEmpresaConfi.Text = laEmpresa.empresa
            txtGiroEmpresaConfi.Text = laEmpresa.giro
            txtDireccionEmpresaConfi.Text = laEmpresa.direccion

            cmbRegEmpresaConfi.SelectedValue = laEmpresa.region
            cmbComEmpresaConfi.SelectedValue = laEmpresa.comuna

            ' A stored pais of 56 is shown as list value 46. Any other value is selected as it is.
            If laEmpresa.pais = 56 Then
                cmbPaisEmpresaConfi.SelectedValue = 46
            Else
                cmbPaisEmpresaConfi.SelectedValue = laEmpresa.pais
            End If

            txtCiudadEmpresaConfi.Text = laEmpresa.ciudad
            txtTelefonoEmpresaConfi.Text = laEmpresa.fono
            txtNumLegalEmpresaConfi.Text = laEmpresa.num_legal
            txtCodigoPostalEmpresaConfi.Text = laEmpresa.codigo_postal
            txtCorreoEmpresaConfi.Text = laEmpresa.email
            txtCodActEcoEmpresaConfi.Text = laEmpresa.codigo_actividad

            txtRepLegalEmpresaConfi.Text = laEmpresa.nombre_rep
            Me.txtRutRepLegalEmpresaConfi.Text = laEmpresa.rut_rep
            ' A found company clears both the new-company flag and its checkbox, and loads its
            ' company and contract ids into the form.
            nuevaEmpresa = False
            Me.chkNuevaEmpresa.Checked = False
            Me.txtIDEmpresaConfi.Value = laEmpresa.idEmpresa
            Me.txtIDContratoEmpresaConfi.Value = laEmpresa.idContrato
        Else
            ' When no company matches, the form is flagged as new, and the activity code, postal
            ' code and both ids are set to 0. The other fields keep whatever they already held.
            nuevaEmpresa = True
            chkNuevaEmpresa.Checked = True
            txtCodActEcoEmpresaConfi.Text = 0
            txtCodigoPostalEmpresaConfi.Text = 0
            Me.txtIDEmpresaConfi.Value = 0
            Me.txtIDContratoEmpresaConfi.Value = 0
        End If

    End Sub

#End Region

End Class
End Namespace
