Imports devcomp = DevComponents.DotNetBar

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Handles the user administration side of the main menu form. It stores a user's avatar as PNG
    ''' bytes in Usuarios, and it validates the user form, which also checks the session user's
    ''' password through ObtenerIdUsuario and then ObtenerClaveUsuario. It moves a page slider from
    ''' users to companies to profiles. Picking a user in the AyuUsuarios dialog fills shared fields
    ''' (UsuarioBuscar, idUsuarioEmpresa, idContratoUsuarioEmpresa), which cargaDatosUsuarioEmpresas
    ''' reads. cargaGrillaEmpresaUsuario must fill the company grid first, because
    ''' cargaEmpresasUsuario only ticks rows that are already there.
    ''' </summary>
    Private Sub grabaAvatar()

        Dim bytesImage As Byte()
        oConexion.BDD_("Peldarex")
        Dim cnSQL As New SqlClient.SqlConnection(StrCon)
        Dim dtsSQL As New DataSet

        Try
            ' An empty login means nothing is sent to the database, and the method returns without
            ' a message.
            If txtUsuarioNuevo.Text <> "" Then
                cnSQL.Open()
                ' Transformamos la imagen en Bytes
                bytesImage = Nothing
                If Not IsNothing(imageAvatarConfi.Image) Then
                    ' Without an image, bytesImage stays Nothing, and the update below writes
                    ' NULL, which clears any stored avatar for that login.
                    bytesImage = Image2Bytes(imageAvatarConfi.Image)
                End If
                Dim sSQL As String
                sSQL = "UPDATE Usuarios SET "
                sSQL += " avatar=@avatar"
                sSQL += " WHERE login = @login"
                Dim comm As SqlClient.SqlCommand
                comm = New SqlClient.SqlCommand(sSQL, cnSQL)

                With comm
                    ' IIf picks DBNull.Value when there are no bytes, because a Nothing value
                    ' would not be sent as SQL NULL.
                    .Parameters.Add(New SqlClient.SqlParameter("@avatar", SqlDbType.Image)).Value = IIf(IsNothing(bytesImage), DBNull.Value, bytesImage)
                    .Parameters.Add(New SqlClient.SqlParameter("@login", SqlDbType.VarChar, 30)).Value = txtUsuarioNuevo.Text
                End With
                comm.ExecuteNonQuery()
            End If
        Catch ex As Exception
            ' Any failure, whether opening the connection or running the update, is logged with
            ' its stack trace instead of being raised to the caller.
            MdlVariables.Log(MdlVariables.dirdellog, String.Format("ERROR– ‘{0}’", "Problemas al Grabar archivo " & Me.ProductName), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", True)
        Finally
            ' Disposing in Finally closes the connection on every path, including the empty-login
            ' path where it was never opened.
            cnSQL.Dispose()
        End Try

    End Sub

    Public Function Image2Bytes(ByVal img As Image) As Byte()
        ' Devuelve la imagen como una matriz de bytes
        '   para grabarlo en una columna Blob de SQL
        Dim arch As String
        ' GetTempFileName creates an empty file, so OpenOrCreate opens it, and the PNG is written
        ' into it.
        arch = IO.Path.GetTempFileName
        Dim fs As New IO.FileStream( _
                arch, _
                IO.FileMode.OpenOrCreate, _
                IO.FileAccess.ReadWrite)
        Try
            img.Save(fs, System.Drawing.Imaging.ImageFormat.Png)
            ' The write leaves the position at the end, so it is rewound before the bytes are read
            ' back.
            fs.Position = 0
            Dim tamanno As Integer
            tamanno = fs.Length
            ' VB array bounds are upper indexes. For a 1,200-byte PNG, tamanno is 1200 and the
            ' array covers 0 to 1199.
            Dim bytImagen(tamanno - 1) As Byte
            fs.Read(bytImagen, 0, tamanno)
            Return bytImagen
        Finally
            fs.Dispose()
            ' The temp file is deleted only after the stream is disposed, because an open handle
            ' would block the delete.
            IO.File.Delete(arch)
        End Try
    End Function

    ' administracion usuarios

    Private Sub chkContraseña_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkContraseña.CheckedChanged
        ' The two password boxes follow the checkbox, and validacionesUsuarios checks them only
        ' while it is ticked.
        txtContraseñaUsuarioNuevo.Enabled = chkContraseña.Checked
        txtContraseñaUsuarioNuevoRep.Enabled = chkContraseña.Checked
    End Sub

    ''' <summary>
    ''' Checks one field at a time. On the first failure it shows a warning, focuses that control
    ''' and returns False, so at most one message appears per call.
    ''' </summary>
    Private Function validacionesUsuarios() As Boolean
        Dim ok As Boolean = True

        If txtUsuarioNuevo.Text = "" Then
            devcomp.MessageBoxEx.Show("Ingrese Usuario", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUsuarioNuevo.Select()
            ok = False
        ElseIf txtNomUsuarioNuevo.Text = "" Then
            devcomp.MessageBoxEx.Show("Ingrese Nombre", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtNomUsuarioNuevo.Select()
            ok = False
        ElseIf txtRutUsuarioNuevo.Value = 0 Then
            devcomp.MessageBoxEx.Show("Ingrese Rut", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtRutUsuarioNuevo.Select()
            ok = False
        ElseIf txtCargoUsuarioNuevo.Text = "" Then
            devcomp.MessageBoxEx.Show("Ingrese Cargo", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCargoUsuarioNuevo.Select()
            ok = False
        ElseIf txtEmailUsuarioNuevo.Text = "" Then
            devcomp.MessageBoxEx.Show("Ingrese Email", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtEmailUsuarioNuevo.Select()
            ok = False
        Else
            If MdlVariables.usuarioNuevo Then
                ' A new user always needs a password, so the box is forced on even if the user
                ' unticked it.
                chkContraseña.Checked = True
            End If
            If chkContraseña.Checked = True Then
                If txtContraseñaUsuarioNuevo.Text = "" Then
                    devcomp.MessageBoxEx.Show("Ingrese contraseña", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtContraseñaUsuarioNuevo.Select()
                    ok = False
                    Return ok
                End If
                If txtContraseñaUsuarioNuevoRep.Text = "" Then
                    devcomp.MessageBoxEx.Show("Ingrese Repetir contraseña", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtContraseñaUsuarioNuevoRep.Select()
                    ok = False
                    Return ok
                End If
                If txtContraseñaUsuarioNuevo.Text <> txtContraseñaUsuarioNuevoRep.Text Then
                    devcomp.MessageBoxEx.Show("Contraseñas no coinciden", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtContraseñaUsuarioNuevo.Select()
                    ok = False
                    Return ok
                End If
            End If
            ' The last gate needs the password of the logged-in user, MdlVariables.login_id. The
            ' wording of the message depends on logedit.
            If txtContraseñaUsuarioAdmin.Text = "" Then
                If logedit Then
                    devcomp.MessageBoxEx.Show(String.Format("Ingrese Contraseña Usuario {0}", MdlVariables.login_id), "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    devcomp.MessageBoxEx.Show("Ingrese Contraseña Admin", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                txtContraseñaUsuarioAdmin.Select()
                ok = False
            Else
                elUsuario.login = MdlVariables.login_id
                elUsuario.clave = txtContraseñaUsuarioAdmin.Text
                elUsuario.rutcliente = MdlVariables.rutconexion
                ' The id and the stored password come from two separate lookups over two
                ' connection strings, StrCon and then StrConAdmin.
                Dim idUsuarioAdmin As Integer = ObtenerIdUsuario(MdlVariables.login_id, elUsuario.idContrato)
                Dim claveAdmin As String = ObtenerClaveUsuario(idUsuarioAdmin)
                ' Each lookup falls back to a sentinel when no row is found or an error occurs: -1
                ' for the id and "NO_EXISTE" for the password. Either sentinel fails the check, as
                ' does a typed password that is different.
                If idUsuarioAdmin = -1 OrElse claveAdmin = "NO_EXISTE" OrElse txtContraseñaUsuarioAdmin.Text <> claveAdmin Then
                    If logedit Then
                        devcomp.MessageBoxEx.Show(String.Format("Contraseña Usuario {0} Incorrecta", MdlVariables.login_id), "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        devcomp.MessageBoxEx.Show("Contraseña Admin Incorrecta", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    txtContraseñaUsuarioAdmin.Select()
                    ok = False
                End If
            End If
        End If
        Return ok
    End Function

    Public Function ObtenerIdUsuario(login As String, idContrato As Integer) As Integer
        ' Stays -1 when the query returns no row, returns NULL, or throws. In that last case the
        ' error is also shown in a message box.
        Dim idUsuario As Integer = -1
        Try
            Using connection As SqlClient.SqlConnection = New SqlClient.SqlConnection(StrCon)
                connection.Open()
                Dim query As String = "SELECT idUsuario FROM PELDAREX.DBO.USUARIOS WHERE login = @login AND idContrato = @idContrato"
                Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(query, connection)
                    With command.Parameters
                        .Add(New SqlClient.SqlParameter("@login", SqlDbType.VarChar, 30)).Value = login
                        .Add(New SqlClient.SqlParameter("@idContrato", SqlDbType.Int)).Value = idContrato
                    End With
                    Dim result As Object = command.ExecuteScalar()
                    ' ExecuteScalar returns Nothing when no row matches, and DBNull when the
                    ' column is NULL. Both leave the -1 in place.
                    If result IsNot Nothing AndAlso Not DBNull.Value.Equals(result) Then
                        idUsuario = Convert.ToInt32(result)
                    End If
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Error al obtener el idUsuario: " & ex.Message)
        End Try
        Return idUsuario
    End Function

    Public Function ObtenerClaveUsuario(idUsuario As Integer) As String
        ' "NO_EXISTE" is the value validacionesUsuarios tests for. An empty string would not trip
        ' that check.
        Dim claveUsuario As String = "NO_EXISTE"
        Try
            Using connection As SqlClient.SqlConnection = New SqlClient.SqlConnection(StrConAdmin)
                connection.Open()
                Dim query As String = "SELECT claveUsuario FROM UsuariosAutenticacion WHERE idUsuario =  @idUsuario"
                Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(query, connection)
                    With command.Parameters
                        .Add(New SqlClient.SqlParameter("@idUsuario", SqlDbType.Int)).Value = idUsuario
                    End With
                    Dim result As Object = command.ExecuteScalar()
                    If result IsNot Nothing AndAlso Not DBNull.Value.Equals(result) Then
                        claveUsuario = CStr(result)
                    End If
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Error al obtener la clave del usuario: " & ex.Message)
        End Try
        Return claveUsuario
    End Function

    Private Sub btnLimpiar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLimpiar.Click
        limpiarUsuario()
    End Sub

    ''' <summary>
    ''' Returns the user page to a blank state, with the default avatar shown but disabled and the
    ''' ids back to 0.
    ''' </summary>
    Private Sub limpiarUsuario()
        txtUsuarioNuevo.Text = ""
        txtNomUsuarioNuevo.Text = ""
        txtApeUsuarioNuevo.Text = ""
        txtRutUsuarioNuevo.Text = ""
        txtDvUsuarioNuevo.Text = ""
        txtCargoUsuarioNuevo.Text = ""
        txtEmailUsuarioNuevo.Text = ""
        txtContraseñaUsuarioNuevo.Text = ""
        txtContraseñaUsuarioNuevoRep.Text = ""
        txtContraseñaUsuarioAdmin.Text = ""
        imageAvatarConfi.Image = My.Resources.perfil_64_64
        imageAvatarConfi.Enabled = False
        chkUsuarioActivo.Checked = False
        txtIdContratoUsuario.Value = 0
        txtIdUsuario.Value = 0
        ' Re-enables the login box so a new login can be typed after the form is cleared.
        txtUsuarioNuevo.Enabled = True
    End Sub

    Private Sub txtRutUsuarioNuevo_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtRutUsuarioNuevo.ValueChanged
        ' Refilled on every value change, including when limpiarUsuario blanks the RUT box.
        txtDvUsuarioNuevo.Text = Dv(txtRutUsuarioNuevo.Value)
    End Sub

    Private Sub btnNextEmpresasUsuarios_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNextEmpresasUsuarios.Click
        PageSliderUsuarios.SelectedPage = PageEmpresasUsuarios
    End Sub

    Private Sub btnVolverUsuario_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnVolverUsuario.Click
        PageSliderUsuarios.SelectedPage = PageUsuarios
        ' Going back to the users page unticks every company, clears the selected user and its
        ' ids, and locks the profiles page until another user is loaded.
        Marca(False)
        txtUsuarioEmpresa.Text = ""

        txtUsuarioIDUsuarioEmpresa.Text = 0
        txtUsuarioIdContratoEmpresa.Text = 0

        bntPerfiles.Enabled = False
    End Sub

    Private Sub txtUsuarioEmpresa_ButtonCustomClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtUsuarioEmpresa.ButtonCustomClick
        ' These shared fields are reset before the dialog opens. An empty UsuarioBuscar afterwards
        ' therefore means no user was chosen, and the earlier selection is not reused.
        UsuarioBuscar = ""
        idUsuarioEmpresa = 0
        idContratoUsuarioEmpresa = 0

        AyuUsuarios.ShowDialog()

        If UsuarioBuscar <> "" Then
            txtUsuarioEmpresa.Text = UsuarioBuscar
            lblUserPerfiles.Text = UsuarioBuscar
            lblEmpresaPerfil.Text = txtEmpresaUsuario.Text
            lblUsuarioParametro.Text = UsuarioBuscar
            lblEmpresaUserParametro.Text = txtEmpresaUsuario.Text

            txtUsuarioIDUsuarioEmpresa.Text = idUsuarioEmpresa
            txtUsuarioIdContratoEmpresa.Text = idContratoUsuarioEmpresa

            ' Runs only when a user was chosen, after the labels on the profile and parameter
            ' pages have been set to that user and company.
            cargaDatosUsuarioEmpresas()
        End If
    End Sub

    Private Sub cargaDatosUsuarioEmpresas()
        ' El usuario elegido se lee aparte: elUsuario es el de la sesión (administrador, contrato, perfiles).
        Dim usuarioConfi As New ClsUsuariosMenu(StrCon)
        usuarioConfi.rutcliente = elUsuario.rutcliente
        usuarioConfi.loginConfi = txtUsuarioEmpresa.Text
        ' A failed read leaves the grid ticks as they were and keeps the profiles button disabled.
        Dim lectura As Boolean = usuarioConfi.LeerUsuarioConfi
        If lectura Then
            ' Ticks only the rows already in dgvEmpresasUsuario, so the grid must have been loaded
            ' by cargaGrillaEmpresaUsuario.
            cargaEmpresasUsuario()

            bntPerfiles.Enabled = True
            ' Only an admin value of exactly 1 ticks the box. Any other value clears it.
            chkAdministrador.Checked = usuarioConfi.admin = 1
            ' Each combo is selected by value, so a profile id that is not among its items leaves
            ' that combo without a matching selection.
            cmbVentas.SelectedValue = usuarioConfi.perfilVen
            cmbInventario.SelectedValue = usuarioConfi.perfilInv
            cmbContabilidad.SelectedValue = usuarioConfi.perfilCon
            cmbFinanzas.SelectedValue = usuarioConfi.perfilFin
            cmbProduccion.SelectedValue = usuarioConfi.perfilPro
            cmbRemuneraciones.SelectedValue = usuarioConfi.perfilRem
        Else

            devcomp.MessageBoxEx.Show("Usuario No existe, crear nuevo", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            bntPerfiles.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the grid and refills it with every company of one client. It returns False in every
    ''' case, so its effect is only on the grid.
    ''' </summary>
    Private Function cargaGrillaEmpresaUsuario()
        Dim sSQL As String
        Dim empresaDatagrid As DataGridViewRow
        Dim RowIndex As Integer

        If dgvEmpresasUsuario.RowCount > 0 Then
            dgvEmpresasUsuario.Rows.Clear()
        End If
        sSQL = ""

        Dim cnSQL As New SqlClient.SqlConnection(StrCon)
        Dim dadSQL As SqlClient.SqlDataAdapter
        Dim dtsSQL As New DataSet

        cnSQL.Open()
        ' The adapter is built with an empty command text. Parameters are then attached to its
        ' SelectCommand, and the real text is set just before Fill.
        dadSQL = New SqlClient.SqlDataAdapter(sSQL, cnSQL)

        sSQL = " SELECT DISTINCT PELDAREX.DBO.Empresas.rut, PELDAREX.DBO.Empresas.dv, PELDAREX.DBO.Empresas.empresa, PELDAREX.DBO.Empresas.nombre_fantasia, PELDAREX.DBO.Empresas.id_empresa"
        sSQL += " FROM  PELDAREX.DBO.Empresas INNER JOIN"
        ' Keeps only companies whose database exists, matched case-insensitively. For example, rut
        ' 76123456 must match a database named PELDAREX_76123456.
        sSQL += " sys.databases ON UPPER('PELDAREX_' + CONVERT(VARCHAR, Empresas.rut)) = UPPER(sys.databases.name) INNER JOIN"
        ' The join to EmpresasUsr repeats a company once for each linked user, and DISTINCT
        ' collapses those repeats.
        sSQL += " PELDAREX.DBO.EmpresasUsr ON Empresas.rut = EmpresasUsr.rut"
        ' Un superadministrador que no eligió empresa en AyuEmpresas (rutClienteBuscar "0") ve las del cliente de la conexión.
        If superAdmin = False OrElse rutClienteBuscar = "0" Then
            sSQL = sSQL & " WHERE PELDAREX.DBO.Empresas.rut_cliente = @rutCliente"
            dadSQL.SelectCommand.Parameters.AddWithValue("@rutCliente", rutconexion)
        Else
            sSQL = sSQL & " WHERE PELDAREX.DBO.Empresas.rut_cliente = @rutCliente"
            dadSQL.SelectCommand.Parameters.AddWithValue("@rutCliente", rutClienteBuscar)
        End If


        dadSQL.SelectCommand.CommandText = sSQL
        dadSQL.Fill(dtsSQL, "dataGrid")
        cnSQL.Close()

        For Each fila In dtsSQL.Tables("dataGrid").Rows
            ' Rows.Add() returns the index of the new empty row, whose cells are then filled by
            ' column index.
            RowIndex = dgvEmpresasUsuario.Rows.Add()
            empresaDatagrid = dgvEmpresasUsuario.Rows(RowIndex)
            With empresaDatagrid
                .Cells(ColumnRut.Index).Value = fila.Item("rut")
                .Cells(columnDv.Index).Value = fila.Item("dv")
                .Cells(ColumnNombreFantasia.Index).Value = fila.Item("nombre_fantasia")
                .Cells(ColumnIdEmpresa.Index).Value = fila.Item("id_empresa")

            End With
        Next
        Return False
    End Function

    Private Function cargaEmpresasUsuario()
        Dim ArrEmpresasPermisos As String
        For Each row As DataGridViewRow In dgvEmpresasUsuario.Rows
            ' Every row is unticked first, so a company that no longer belongs to the chosen user
            ' does not stay ticked from an earlier selection.
            row.Cells(ColumnCheck.Index).Value = False
        Next
        ArrEmpresasPermisos = ""

        Dim cnSQL As New SqlClient.SqlConnection(StrCon)
        Dim dadSQL As SqlClient.SqlDataAdapter
        Dim dtsSQL As New DataSet
        cnSQL.Open()
        dadSQL = New SqlClient.SqlDataAdapter(ArrEmpresasPermisos, cnSQL)
        ArrEmpresasPermisos = " SELECT DISTINCT PELDAREX.DBO.Empresas.rut, PELDAREX.DBO.Empresas.dv, PELDAREX.DBO.Empresas.empresa, PELDAREX.DBO.Empresas.nombre_fantasia, PELDAREX.DBO.Empresas.id_empresa"
        ArrEmpresasPermisos += " FROM  PELDAREX.DBO.Empresas INNER JOIN"
        ArrEmpresasPermisos += " sys.databases ON UPPER('PELDAREX_' + CONVERT(VARCHAR, Empresas.rut)) = UPPER(sys.databases.name) INNER JOIN"
        ArrEmpresasPermisos += " PELDAREX.DBO.EmpresasUsr ON Empresas.rut = EmpresasUsr.rut"
        ' Filtered by the login in txtUsuarioEmpresa, not by id, so the box must hold the chosen
        ' user's login when this runs.
        ArrEmpresasPermisos = ArrEmpresasPermisos & " WHERE EmpresasUsr.usuario = @usuario"
        dadSQL.SelectCommand.Parameters.AddWithValue("@usuario", txtUsuarioEmpresa.Text)
        dadSQL.SelectCommand.CommandText = ArrEmpresasPermisos
        dadSQL.Fill(dtsSQL, "dataGrid")
        cnSQL.Close()
        For Each fila In dtsSQL.Tables("dataGrid").Rows
            For Each row As DataGridViewRow In dgvEmpresasUsuario.Rows
                ' Rows are matched by rut. Every grid row with an equal rut is ticked, and
                ' companies the query returns that are absent from the grid are ignored.
                If fila.Item("rut") = row.Cells(ColumnRut.Index).Value Then
                    row.Cells(ColumnCheck.Index).Value = True
                End If
            Next
        Next
        Return False
    End Function

    Private Sub btnLimpiarGrilla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLimpiarGrilla.Click
        Marca(False)
        txtUsuarioEmpresa.Text = ""
        bntPerfiles.Enabled = False

        txtUsuarioIDUsuarioEmpresa.Text = 0
        txtUsuarioIdContratoEmpresa.Text = 0
    End Sub

    ''' <summary>
    ''' Sets the check column of every grid row to the given value. Marca(False) clears the whole
    ''' selection.
    ''' </summary>
    Private Sub Marca(ByVal valor As Boolean)
        Dim fila As DataGridViewRow
        For Each fila In dgvEmpresasUsuario.Rows
            fila.Cells(ColumnCheck.Index).Value = valor
        Next fila
    End Sub

    Private Sub bntPerfiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bntPerfiles.Click
        PageSliderUsuarios.SelectedPage = PagePerfilUsuario
    End Sub

    Private Sub Volver_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Volver.Click
        ' Goes back from the profiles page to the companies page, not to the users page.
        PageSliderUsuarios.SelectedPage = PageEmpresasUsuarios
    End Sub


End Class
End Namespace
