' Saves the company configuration screen of the main menu form, either updating an existing
' company or creating a new one copied from a template company. For a new company, the user picks
' a template in a search dialog. The code then reads the template's client rut and contract,
' checks the contract's company limit, copies the template into new PELDAREX_ databases through
' Empresas objects, registers the company in the admin database with sp_empresaCrear, and grants
' module access to the users returned by the two selection functions. For an edit,
' laEmpresa.Grabar saves the data and sp_empresaEditar updates the admin record when a company id
' is shown. The users timer is stopped for the whole save and restarted before each normal return.
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Nothing is saved unless validacionesEmpresasConfi returns True; when it fails, the handler
    ''' only clears the status label and restarts the timer.
    ''' </summary>
    Private Sub bntGuardarEmpresaConfi_Click(sender As Object, e As EventArgs) Handles bntGuardarEmpresaConfi.Click
        ' The timer restarts at the last lines of this method, or before each Exit Sub below.
        Call detenerTimerUsuarios()
        ' nuevaempresa picks the create path or the edit path, and resp is read only after the
        ' creation steps.
        Dim nuevaempresa As Boolean = False
        Dim resp As Boolean = True

        If chkNuevaEmpresa.Checked = True Then
            nuevaempresa = True
        End If

        ' Fresh admin objects are built on each click, so no properties set by an earlier save
        ' remain on them.
        unUsuarioAdmin = New ClsUsuariosAdmin(StrConAdmin)
        laEmpresaAdmin = New ClsEmpresasAdmin(StrConAdmin)

        If validacionesEmpresasConfi() Then

            ' The same form values go to three targets: laEmpresa for the company database,
            ' laEmpresaAdmin for the admin stored procedures, and the datos_empresa dictionary.
            laEmpresa.rut = txtRutEmpresaConfi.Text
            laEmpresa.dv = txtDvEmpresaConfi.Text
            laEmpresa.empresa = txtRazonSocialEmpresaConfi.Text
            laEmpresa.nombrefantasia = txtNomFantasiaEmpresaConfi.Text
            laEmpresa.giro = txtGiroEmpresaConfi.Text
            laEmpresa.direccion = txtDireccionEmpresaConfi.Text
            laEmpresa.ciudad = txtCiudadEmpresaConfi.Text
            laEmpresa.region = cmbRegEmpresaConfi.SelectedValue
            laEmpresa.comuna = cmbComEmpresaConfi.SelectedValue
            laEmpresa.fono = txtTelefonoEmpresaConfi.Text
            laEmpresa.email = txtCorreoEmpresaConfi.Text
            laEmpresa.codigo_postal = txtCodigoPostalEmpresaConfi.Text
            laEmpresa.codigo_actividad = txtCodActEcoEmpresaConfi.Text
            laEmpresa.rut_rep = txtRutRepLegalEmpresaConfi.Text
            laEmpresa.dv_rep = txtDvRepLegalEmpresaConfi.Text
            laEmpresa.nombre_rep = txtRepLegalEmpresaConfi.Text

            laEmpresaAdmin.NumeroLegal = txtRutEmpresaConfi.Text
            laEmpresaAdmin.Dv = txtDvEmpresaConfi.Text
            laEmpresaAdmin.RazonSocial = txtRazonSocialEmpresaConfi.Text
            laEmpresaAdmin.NombreFantasia = txtNomFantasiaEmpresaConfi.Text
            laEmpresaAdmin.GiroEmpresa = txtGiroEmpresaConfi.Text
            laEmpresaAdmin.Direccion = txtDireccionEmpresaConfi.Text
            ' IdCiudad is fixed at 0, and both procedures below send @idCiudad as DBNull
            ' regardless; the typed city text reaches only laEmpresa and datos_empresa.
            laEmpresaAdmin.IdCiudad = 0
            laEmpresaAdmin.IdRegion = cmbRegEmpresaConfi.SelectedValue
            laEmpresaAdmin.IdComuna = cmbComEmpresaConfi.SelectedValue
            laEmpresaAdmin.FonoEmpresa = txtTelefonoEmpresaConfi.Text
            laEmpresaAdmin.EmailEmpresa = txtCorreoEmpresaConfi.Text
            ' Activo is set to 1 here, but sp_empresaEditar later receives @activo as -1 and never
            ' reads this property.
            laEmpresaAdmin.Activo = 1


            ' A selected country value of 46 is stored as 56 in both objects, and any other value
            ' is copied unchanged. datos_empresa still gets the raw combo value, so selecting 46
            ' gives pais 56 in laEmpresa and IdPais 56, but "pais" 46 in the dictionary.
            If cmbPaisEmpresaConfi.SelectedValue = 46 Then
                laEmpresa.pais = 56
                laEmpresaAdmin.IdPais = 56
            Else
                laEmpresa.pais = cmbPaisEmpresaConfi.SelectedValue
                laEmpresaAdmin.IdPais = cmbPaisEmpresaConfi.SelectedValue
            End If

            laEmpresa.num_legal = txtRutEmpresaConfi.Text

            ' The dictionary is rebuilt on each save, so Add never meets a key left over from an
            ' earlier click. codigo_actividad and rut_rep are taken from the controls' Value,
            ' while laEmpresa took their Text.
            datos_empresa = New Dictionary(Of String, String)
            datos_empresa.Add("rut", txtRutEmpresaConfi.Text)
            datos_empresa.Add("dv", txtDvEmpresaConfi.Text)
            datos_empresa.Add("empresa", txtRazonSocialEmpresaConfi.Text)
            datos_empresa.Add("nombrefantasia", txtNomFantasiaEmpresaConfi.Text)
            datos_empresa.Add("giro", txtGiroEmpresaConfi.Text)
            datos_empresa.Add("direccion", txtDireccionEmpresaConfi.Text)
            datos_empresa.Add("ciudad", txtCiudadEmpresaConfi.Text)
            datos_empresa.Add("region", cmbRegEmpresaConfi.SelectedValue)
            datos_empresa.Add("comuna", cmbComEmpresaConfi.SelectedValue)
            datos_empresa.Add("fono", txtTelefonoEmpresaConfi.Text)
            datos_empresa.Add("email", txtCorreoEmpresaConfi.Text)
            datos_empresa.Add("codigo_postal", txtCodigoPostalEmpresaConfi.Text)
            datos_empresa.Add("codigo_actividad", txtCodActEcoEmpresaConfi.Value)
            datos_empresa.Add("nombre_rep", txtRepLegalEmpresaConfi.Text)
            datos_empresa.Add("rut_rep", txtRutRepLegalEmpresaConfi.Value)
            datos_empresa.Add("dv_rep", txtDvRepLegalEmpresaConfi.Text)
            datos_empresa.Add("pais", cmbPaisEmpresaConfi.SelectedValue)
            datos_empresa.Add("num_legal", txtRutEmpresaConfi.Text)

            If nuevaempresa Then
                ' The value is cleared before the dialog, so closing it without picking a company
                ' leaves 0 and leads to the Else branch that asks the user to repeat the process.
                rutEmpresaBuscar = 0
                ' muestraMensajeEmpresa is a form-level flag raised before the template dialog
                ' opens and lowered once all template checks pass.
                muestraMensajeEmpresa = True
                AyuEmpresas.ShowDialog()
                If rutEmpresaBuscar > 0 Then
                    ' Each company's database is named from its rut. For example, rut 12345678
                    ' gives PELDAREX_12345678.
                    bd_ori = "PELDAREX_" & rutEmpresaBuscar
                    ' Both origin properties are set from the chosen template before the lookups
                    ' that read its client rut, its client business name and its contract id.
                    laEmpresa.rutOrigen = rutEmpresaBuscar
                    laEmpresa.rutEmpresaOrigen = rutEmpresaBuscar
                    laEmpresa.LeerRutRazonSocial_Cliente()
                    ' In VB, comparing a String with Nothing through = treats Nothing as an empty
                    ' string, so this rejects "0", empty and missing values. Each rejection here
                    ' happens before any database is created.
                    If laEmpresa.rutClienteEmpresaOrigen = "0" Or laEmpresa.rutClienteEmpresaOrigen = Nothing Or laEmpresa.rutClienteEmpresaOrigen = "" Then
                        MessageBoxEx.Show("Empresa seleccionada no posee Rut Cliente definido. ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Call iniciarTimerUsuarios()
                        Exit Sub
                    Else
                        laEmpresa.rut_cliente = laEmpresa.rutClienteEmpresaOrigen
                    End If
                    laEmpresa.LeerRazonSocial_Cliente()
                    laEmpresa.razonsocial_cliente = laEmpresa.razonSocialRutCliente

                    laEmpresa.LeerIdContratoEmpresaOrigen()
                    If laEmpresa.idContrato = "0" Or laEmpresa.idContrato = Nothing Or laEmpresa.idContrato = "" Then
                        MessageBoxEx.Show("Empresa seleccionada no posee id_Contrato. ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Call iniciarTimerUsuarios()
                        Exit Sub
                    Else
                        laEmpresaAdmin.IdContrato = laEmpresa.idContrato
                    End If
                    ' The limit belongs to the template's contract. For example, with 5 companies
                    ' saved and a limit of 5, 5 < 5 is false and creation is refused; with 4
                    ' saved, it goes on.
                    Dim cantidadEMpresasGrabadas As Integer = laEmpresaAdmin.LeerCantidadEmpresas
                    Dim limiteEmpresas As Integer = laEmpresaAdmin.LimiteCantidadEmpresas
                    If Not (cantidadEMpresasGrabadas < limiteEmpresas) Then
                        MessageBoxEx.Show("No puede crear empresas. Verifique limite de cantidad de empresas. ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Call iniciarTimerUsuarios()
                        Exit Sub
                    End If
                Else
                    MessageBoxEx.Show("Para crear una empresa, debe seleccionar una, vuelva a realizar proceso. ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Call iniciarTimerUsuarios()
                    Exit Sub
                End If

                muestraMensajeEmpresa = False
                ' The new database is named from the entered rut with the same pattern as the
                ' template's, and rutNuevo carries that rut into the copy.
                bd_new = "PELDAREX_" & txtRutEmpresaConfi.Value.ToString
                laEmpresa.rutNuevo = txtRutEmpresaConfi.Value.ToString

                lblEstadoEmpresa.Text = "Creando Empresa, espere un momento..."
                ' The steps run in order: crea_nueva_empresa builds the new database,
                ' elimina_registrosBD works on it through a connection to bd_new, and then the
                ' files database follows. A False from either of the first two ends the method
                ' with an error message.
                If laEmpresa.crea_nueva_empresa = True Then
                    ' Connect Timeout is measured in seconds, so opening this connection may wait
                    ' up to 1000 seconds.
                    StrConNew = "Data Source=" & mi_Servidor & ";Initial Catalog=" & bd_new & ";Persist Security Info=False;User ID=" & user & ";Password=" & pass & ";Connect Timeout=1000"
                    laEmpresaNew = New Empresas(StrConNew)
                    lblEstadoEmpresa.Text = "Configurando Empresa, espere un momento..."
                    If laEmpresaNew.elimina_registrosBD = True Then

                        lblEstadoEmpresa.Text = "Creando Empresa_archivos, espere un momento..."
                        ' When crea_nueva_empresa_archivos returns False, the files steps are
                        ' skipped and the success message is still shown.
                        If laEmpresa.crea_nueva_empresa_archivos Then
                            ' The files database takes the new database name with a suffix, for
                            ' example PELDAREX_12345678_ARCHIVOS.
                            bd_new_archivos = bd_new & "_ARCHIVOS"
                            StrConNewArchivos = "Data Source=" & mi_Servidor & ";Initial Catalog=" & bd_new_archivos & ";Persist Security Info=False;User ID=" & user & ";Password=" & pass & ";Connect Timeout=1000"
                            laEmpresaNewArchivos = New Empresas(StrConNewArchivos)
                            ' The files object gets both the template rut and the new rut, as
                            ' laEmpresa did, before elimina_registrosBD_Archivos runs against the
                            ' files database.
                            laEmpresaNewArchivos.rutOrigen = rutEmpresaBuscar
                            laEmpresaNewArchivos.rutNuevo = txtRutEmpresaConfi.Value.ToString
                            lblEstadoEmpresa.Text = "Configurando Empresa_archivos, espere un momento..."
                            laEmpresaNewArchivos.elimina_registrosBD_Archivos()
                        End If

                        MessageBoxEx.Show("Empresa Creada Correctamente ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        resp = True
                    Else
                        lblEstadoEmpresa.Text = "Error al configurar Empresa"
                        MessageBoxEx.Show("Error al Configurar Empresa ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        resp = False
                        Call iniciarTimerUsuarios()
                        Exit Sub
                    End If

                Else
                    lblEstadoEmpresa.Text = "Error al crear Empresa"
                    MessageBoxEx.Show("Error al Crear Empresa ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    resp = False
                    Call iniciarTimerUsuarios()
                    Exit Sub
                End If
            End If

            ' resp is always True when execution reaches this point, because each branch that sets
            ' it to False also exits.
            If resp = True Then
                Dim idEmpresa As Integer
                If nuevaempresa Then
                    lblEstadoEmpresa.Text = "Insertando datos Empresa, espere un momento..."
                    idEmpresa = 0
                    ' The admin record is created only after the company databases exist. The
                    ' value from ExecuteScalar, the first column of the first row, becomes
                    ' laEmpresa.idEmpresa, which the grants and the id box below use.
                    Using con = New SqlConnection(StrConAdmin)
                        Dim cmd As New SqlCommand("sp_empresaCrear", con)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@idContrato", laEmpresaAdmin.IdContrato)
                        cmd.Parameters.AddWithValue("@numeroLegal", laEmpresaAdmin.NumeroLegal)
                        cmd.Parameters.AddWithValue("@dv", laEmpresaAdmin.Dv)
                        cmd.Parameters.AddWithValue("@razonSocial", laEmpresaAdmin.RazonSocial)
                        cmd.Parameters.AddWithValue("@direccion", laEmpresaAdmin.Direccion)
                        cmd.Parameters.AddWithValue("@idComuna", laEmpresaAdmin.IdComuna)
                        ' The nullable has no value, so If picks DBNull.Value and the procedure
                        ' receives a SQL NULL city.
                        Dim idCiudad As Integer? = Nothing
                        cmd.Parameters.AddWithValue("@idCiudad", If(idCiudad, DBNull.Value))
                        cmd.Parameters.AddWithValue("@idRegion", laEmpresaAdmin.IdRegion)
                        cmd.Parameters.AddWithValue("@idPais", laEmpresaAdmin.IdPais)
                        cmd.Parameters.AddWithValue("@nombreFantasiaEmpresa", laEmpresaAdmin.NombreFantasia)
                        cmd.Parameters.AddWithValue("@giroEmpresa", laEmpresaAdmin.GiroEmpresa)
                        cmd.Parameters.AddWithValue("@emailEmpresa", laEmpresaAdmin.EmailEmpresa)
                        cmd.Parameters.AddWithValue("@fonoEmpresa", laEmpresaAdmin.FonoEmpresa)

                        con.Open()
                        idEmpresa = Convert.ToInt32(cmd.ExecuteScalar())
                        con.Close()
                        laEmpresa.idEmpresa = idEmpresa
                    End Using

                End If

                ' Grabar receives the new-company flag. When it returns False, nothing after this
                ' runs and no message is shown.
                If laEmpresa.Grabar(nuevaempresa) Then

                    If nuevaempresa = True Then

                        laEmpresa.GrabarUsuarioEmpresa()
                        ' Both user lists are looked up by the new company's legal number, with
                        ' rutconexion as client rut and login_id as user. The module list comes
                        ' from the contract.
                        Dim dtUsuario As DataTable = UsuariosSuperAdmin_Sel(laEmpresaAdmin.NumeroLegal, rutconexion, login_id)
                        Dim dtUsuarioCreaEmp As DataTable = UsuarioCreaEmpresa_Sel(laEmpresaAdmin.NumeroLegal, rutconexion, login_id)
                        Dim dtContratosEmpresas As DataTable = datosContratosEmpresasAdmin(laEmpresaAdmin.IdContrato)

                        ' Each user row gets one GrabarUsuariosEmpresas call per contract module,
                        ' always as legal representative with profile 1 and the module active. For
                        ' example, 2 users and 3 modules give 6 calls. Only IdModuloEmp changes
                        ' inside the inner loop, and the other properties carry over from the
                        ' outer assignments.
                        If dtUsuario.Rows.Count > 0 Then
                            For Each r As DataRow In dtUsuario.Rows
                                If dtContratosEmpresas.Rows.Count > 0 Then
                                    unUsuarioAdmin.IdUsuarioEmp = r("idUsuario")
                                    unUsuarioAdmin.IdEmpresaEmp = laEmpresa.idEmpresa
                                    unUsuarioAdmin.IdContratoEmp = laEmpresaAdmin.IdContrato
                                    unUsuarioAdmin.RepresentanteLegalEmpresaEmp = 1
                                    unUsuarioAdmin.ActivoModuloEmp = 1
                                    unUsuarioAdmin.IdPerfilEmp = 1
                                    unUsuarioAdmin.NumeroLegalEmpresaEmp = laEmpresaAdmin.NumeroLegal
                                    unUsuarioAdmin.NombreFantasiaEmpresa = laEmpresaAdmin.NombreFantasia
                                    For Each rd As DataRow In dtContratosEmpresas.Rows
                                        unUsuarioAdmin.IdModuloEmp = rd("codModulo")
                                        unUsuarioAdmin.GrabarUsuariosEmpresas()
                                    Next
                                End If
                            Next
                        End If

                        ' The same grants are written for the rows from UsuarioCreaEmpresa_Sel. A
                        ' user who also appears in the super admin list gets
                        ' GrabarUsuariosEmpresas called again for each module.
                        If dtUsuarioCreaEmp.Rows.Count > 0 Then
                            For Each r As DataRow In dtUsuarioCreaEmp.Rows
                                If dtContratosEmpresas.Rows.Count > 0 Then
                                    unUsuarioAdmin.IdUsuarioEmp = r("idUsuario")
                                    unUsuarioAdmin.IdEmpresaEmp = laEmpresa.idEmpresa
                                    unUsuarioAdmin.IdContratoEmp = laEmpresaAdmin.IdContrato
                                    unUsuarioAdmin.RepresentanteLegalEmpresaEmp = 1
                                    unUsuarioAdmin.ActivoModuloEmp = 1
                                    unUsuarioAdmin.IdPerfilEmp = 1
                                    unUsuarioAdmin.NumeroLegalEmpresaEmp = laEmpresaAdmin.NumeroLegal
                                    unUsuarioAdmin.NombreFantasiaEmpresa = laEmpresaAdmin.NombreFantasia
                                    For Each rd As DataRow In dtContratosEmpresas.Rows
                                        unUsuarioAdmin.IdModuloEmp = rd("codModulo")
                                        unUsuarioAdmin.GrabarUsuariosEmpresas()
                                    Next
                                End If
                            Next
                        End If

                        ' This runs after the admin grants, once the company row and its users
                        ' exist.
                        laEmpresa.Inserta_datos_empresa_nueva()

                        lblEstadoEmpresa.Text = "Empresa Creada correctamente..."
                        ' The form shows the new ids and unchecks the new-company box, so a second
                        ' save of the same screen takes the edit path. The company combo is then
                        ' reloaded.
                        txtIDEmpresaConfi.Value = laEmpresa.idEmpresa
                        txtIDContratoEmpresaConfi.Value = laEmpresa.idContrato
                        chkNuevaEmpresa.Checked = False
                        Call CargarCmbEmpresasPorUsuario()
                        ' The entered company stays selected; rutEmpresaBuscar is the template.
                        cmbEmpresas.SelectedValue = CInt(Val(rutempresaUsuario))
                    Else
                        ' An id of 0 means there is no admin record to update, so only the save
                        ' done by Grabar applies.
                        If (txtIDEmpresaConfi.Value) <> 0 Then
                            'Grabo Editar 
                            Using con = New SqlConnection(StrConAdmin)
                                Dim cmd As New SqlCommand("sp_empresaEditar", con)
                                cmd.CommandType = CommandType.StoredProcedure
                                cmd.Parameters.AddWithValue("@idContrato", txtIDContratoEmpresaConfi.Value)
                                cmd.Parameters.AddWithValue("@idEmpresa", txtIDEmpresaConfi.Value)
                                cmd.Parameters.AddWithValue("@numeroLegal", laEmpresaAdmin.NumeroLegal)
                                cmd.Parameters.AddWithValue("@dv", laEmpresaAdmin.Dv)
                                cmd.Parameters.AddWithValue("@razonSocial", laEmpresaAdmin.RazonSocial)
                                cmd.Parameters.AddWithValue("@direccion", laEmpresaAdmin.Direccion)
                                cmd.Parameters.AddWithValue("@idComuna", laEmpresaAdmin.IdComuna)
                                Dim idCiudad As Integer? = Nothing
                                cmd.Parameters.AddWithValue("@idCiudad", If(idCiudad, DBNull.Value))
                                cmd.Parameters.AddWithValue("@idRegion", laEmpresaAdmin.IdRegion)
                                cmd.Parameters.AddWithValue("@idPais", laEmpresaAdmin.IdPais)
                                cmd.Parameters.AddWithValue("@nombreFantasiaEmpresa", laEmpresaAdmin.NombreFantasia)
                                cmd.Parameters.AddWithValue("@giroEmpresa", laEmpresaAdmin.GiroEmpresa)
                                cmd.Parameters.AddWithValue("@emailEmpresa", laEmpresaAdmin.EmailEmpresa)
                                cmd.Parameters.AddWithValue("@fonoEmpresa", laEmpresaAdmin.FonoEmpresa)
                                cmd.Parameters.AddWithValue("@activo", -1)
                                con.Open()
                                cmd.ExecuteNonQuery()
                                con.Close()
                            End Using

                        End If

                    End If

                    MessageBoxEx.Show("Datos Guardados Correctamente ", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The slider returns to the companies page only after Grabar succeeds.
                    PageSliderEmpresas.SelectedPage = PagesEmpresa
                Else


                End If

            End If

        End If
        ' Execution reaches here after a failed validation, after a failed Grabar, or after a
        ' completed save.
        lblEstadoEmpresa.Text = ""
        Call iniciarTimerUsuarios()

    End Sub


    ''' <summary>
    ''' This returns the super admin users for the given company rut and client rut. The procedure
    ''' is called by its three-part name, so it runs in the PELDAREX database whatever catalog StrCon
    ''' opens. A usuario of Nothing is sent as an empty string.
    ''' </summary>
    Private Function UsuariosSuperAdmin_Sel(rut As Integer, rutcliente As Integer, usuario As String) As DataTable
        Dim strSQL As String = ""

        ' StrCon is used here rather than StrConAdmin.
        Dim cn As New SqlConnection(StrCon)

        Dim da As SqlDataAdapter

        Dim dt As New DataTable

        Try
            cn.Open()
            ' The adapter is built while strSQL is still empty. The finished text is placed on its
            ' SelectCommand afterwards, and the parameters are added to that same command.
            da = New SqlDataAdapter(strSQL, cn)

            ' The exec passes its arguments by position. Their order here (client rut, company
            ' rut, user) must match the procedure's parameter order, not the order of this
            ' function's arguments.
            strSQL = "exec PELDAREX.DBO.sp_usuariosAdmin_sel @rutcliente"

            strSQL = strSQL & ",@rut"

            strSQL = strSQL & ",@usuario"

            da.SelectCommand.CommandText = strSQL
            da.SelectCommand.Parameters.AddWithValue("@rutcliente", rutcliente)
            da.SelectCommand.Parameters.AddWithValue("@rut", rut)
            da.SelectCommand.Parameters.AddWithValue("@usuario", If(usuario, ""))
            da.Fill(dt)
            cn.Close()
        Finally
            ' Finally disposes the connection even when Open or Fill throws. The exception still
            ' propagates to the caller, whose click handler has no Try.
            cn.Dispose()
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Has the same shape as UsuariosSuperAdmin_Sel, with the same connection, argument order and
    ''' handling of a Nothing usuario, but runs PELDAREX.DBO.sp_usuarioCreaEmpresa_sel. Its rows
    ''' receive the module grants after a company is created.
    ''' </summary>
    Private Function UsuarioCreaEmpresa_Sel(rut As Integer, rutcliente As Integer, usuario As String) As DataTable
        Dim strSQL As String = ""

        Dim cn As New SqlConnection(StrCon)

        Dim da As SqlDataAdapter

        Dim dt As New DataTable

        Try
            cn.Open()
            da = New SqlDataAdapter(strSQL, cn)

            ' The three-part name runs the procedure in PELDAREX whatever catalog StrCon opens,
            ' just as in UsuariosSuperAdmin_Sel.
            strSQL = "exec PELDAREX.DBO.sp_usuarioCreaEmpresa_sel @rutcliente"

            strSQL = strSQL & ",@rut"

            strSQL = strSQL & ",@usuario"

            da.SelectCommand.CommandText = strSQL
            da.SelectCommand.Parameters.AddWithValue("@rutcliente", rutcliente)
            da.SelectCommand.Parameters.AddWithValue("@rut", rut)
            da.SelectCommand.Parameters.AddWithValue("@usuario", If(usuario, ""))
            da.Fill(dt)
            cn.Close()
        Finally
            cn.Dispose()
        End Try

        Return dt

    End Function


End Class
End Namespace
