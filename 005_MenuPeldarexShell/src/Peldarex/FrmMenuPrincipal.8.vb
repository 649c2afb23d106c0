' Two screens of the main menu form are driven from here. On the payroll-factor screen, a
' period/month pair selects what five grids show: ISAPRE rows are upserted for that pair, and the
' grid on the selected tab is checked before saving. On the ticket screen, branches, contacts and
' public case types are loaded from the ticket database. A new case is then validated, numbered
' through a modal dialog that sets the shared folio, saved with its first management entry, and
' optionally given attachments. The help button opens a signed single sign-on URL when a user
' token exists, and otherwise falls back to the in-menu ticket page.
Imports DevComponents.DotNetBar
Imports System.Security.Cryptography
Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Writes every grid row except the new-row placeholder, keyed on periodo, mes and idIsapre,
    ''' and returns True only if the whole loop finishes. No transaction is opened, so each
    ''' statement commits on its own. If row five throws, rows one to four stay written, the message
    ''' is shown and the function returns False.
    ''' </summary>
    Private Function guardaIsapres() As Boolean
        guardaIsapres = False
        Try
            ' The Using block closes the connection even when a row fails and control jumps to the
            ' Catch.
            Using cnn1 As New SqlClient.SqlConnection(StrCon)
                cnn1.Open()

                Dim consulta As String
                consulta = ""

                Dim comando As SqlClient.SqlCommand
                ' One command object is reused for every row, which is why its parameters are
                ' cleared at the top of each pass; re-adding the same names would otherwise fail.
                comando = cnn1.CreateCommand
                comando.Connection = cnn1
                Dim indicefilaIsapres As Long
                indicefilaIsapres = 0

                For Each regIsapres As DataGridViewRow In dgvIsapres.Rows
                    If Not (regIsapres.IsNewRow) Then
                        ' Upsert in one batch: insert when the key is absent, else update. The
                        ' update touches only rut, dv and the modification audit fields, so
                        ' codprevired and descripcion keep the values from the first insert for
                        ' that period and month.
                        consulta = "   IF NOT EXISTS (SELECT idIsapre FROM PELDAREX.DBO.remIsapres WHERE periodo=@periodo AND mes=@mes AND idIsapre=@idIsapre)"
                        consulta = consulta & "  BEGIN "
                        consulta = consulta & "  INSERT INTO PELDAREX.DBO.remIsapres"
                        consulta = consulta & "  (periodo,mes,idIsapre,codprevired,descripcion,rut,dv,loging,fecing,logmod,fecmod)"
                        consulta = consulta & "   VALUES"
                        consulta = consulta & "  (@periodo,@mes,@idIsapre,@codPrevired,@descripcion,@rut,@dv,@login,GETDATE(),@login,GETDATE())"
                        consulta = consulta & "  END"
                        consulta = consulta & "  ELSE"
                        consulta = consulta & "  BEGIN"
                        consulta = consulta & "  UPDATE PELDAREX.DBO.remIsapres"
                        consulta = consulta & "  SET rut = @rut"
                        consulta = consulta & "  ,dv = @dv"
                        consulta = consulta & "  ,logmod = @login"
                        consulta = consulta & "  ,fecmod = GETDATE()"
                        consulta = consulta & "  WHERE periodo=@periodo AND mes=@mes AND idIsapre=@idIsapre"
                        consulta = consulta & "  END"

                        comando.CommandText = consulta
                        comando.Parameters.Clear()
                        comando.Parameters.AddWithValue("@periodo", txtPeriodoFactor.Value)
                        ' Months are stored as 1 to 12, so combo index 0 becomes 1 and index 11
                        ' becomes 12.
                        comando.Parameters.AddWithValue("@mes", cmbMesFactor.SelectedIndex + 1)
                        comando.Parameters.AddWithValue("@idIsapre", regIsapres.Cells.Item(columnIsapreIdIsapre.Index).Value)
                        comando.Parameters.AddWithValue("@codPrevired", regIsapres.Cells.Item(columnIsapreCodPrevired.Index).Value)
                        comando.Parameters.AddWithValue("@descripcion", regIsapres.Cells.Item(columnIsapreDescripcion.Index).Value)
                        comando.Parameters.AddWithValue("@rut", regIsapres.Cells.Item(columnIsapreRut.Index).Value)
                        comando.Parameters.AddWithValue("@dv", regIsapres.Cells.Item(columnIsapreDv.Index).Value)
                        comando.Parameters.AddWithValue("@login", login_id)
                        comando.CommandText = consulta
                        ' ExecuteScalar is used only to run the batch; its result is discarded.
                        comando.ExecuteScalar()
                    End If
                Next
            End Using

            ' Reached only when every row was written without an exception.
            guardaIsapres = True
        Catch ex As Exception
            Alerta_Msgbox(ex.Message, "Alerta")
        End Try
    End Function

    ''' <summary>
    ''' Checks only the grid behind the tab chosen in cmbPestañasFactores, and stops at the first
    ''' bad row with a single message. Tab 0 rejects a factor exactly equal to 0, so -5 passes. Tab
    ''' 3 rejects any contribution of 0 or less. Tabs 1, 2 and 4 always pass.
    ''' </summary>
    Private Function validaGrillasFactores() As Boolean
        Dim retorna As Boolean
        retorna = True
        Select Case cmbPestañasFactores.SelectedIndex
            Case 0
                For Each fila As DataGridViewRow In dgvFactores.Rows
                    If fila.Cells.Item(columnFactorValor.Index).Value = 0 Then
                        MessageBoxEx.Show("Montos igual a 0, verificar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        retorna = False
                        Exit For
                    End If
                Next
            Case 1

            Case 2

            Case 3
                For Each fila As DataGridViewRow In dgvAFP.Rows
                    If fila.Cells.Item(columnAFPCotizacion.Index).Value <= 0 Then
                        MessageBoxEx.Show("Cotizaciones menor o igual a 0, verificar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        retorna = False
                        Exit For
                    End If
                Next
            Case 4
        End Select

        Return retorna
    End Function


    ''' <summary>
    ''' A month change rebuilds all five grids, so every tab shows data for the same period and
    ''' month that guardaIsapres writes with.
    ''' </summary>
    Private Sub cmbMesFactor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbMesFactor.SelectedIndexChanged
        generaGrillaFactores()
        generaGrillaTramos()
        generaGrillaCargaFamiliar()
        generaGrillaPrevisiones()
        generaGrillaIsapres()
    End Sub

    ''' <summary>
    ''' Year changes trigger the same reloads as month changes, so either control keeps the grids on
    ''' one pair.
    ''' </summary>
    Private Sub txtPeriodoFactor_ValueChanged(sender As Object, e As EventArgs) Handles txtPeriodoFactor.ValueChanged
        generaGrillaFactores()
        generaGrillaTramos()
        generaGrillaCargaFamiliar()
        generaGrillaPrevisiones()
        generaGrillaIsapres()
    End Sub

    ''' <summary>
    ''' The tab indices match those in validaGrillasFactores: 0 is factors, 3 is AFP, 4 is ISAPRE.
    ''' </summary>
    Private Sub cmbPestañasFactores_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPestañasFactores.SelectedIndexChanged
        Select Case cmbPestañasFactores.SelectedIndex
            Case 0
                PageSliderFactores.SelectedPage = PageFactores
            Case 1
                PageSliderFactores.SelectedPage = PageTramosImpuesto
            Case 2
                PageSliderFactores.SelectedPage = PageAsignacionFam
            Case 3
                PageSliderFactores.SelectedPage = PageAFP
            Case 4
                PageSliderFactores.SelectedPage = PageIsapres
        End Select
    End Sub

    Private Sub btnAprobaciones_Click(sender As Object, e As EventArgs) Handles btnAprobaciones.Click
        entradaSistema("Aprobaciones", "apro", rutaAprobaciones)
    End Sub
    Private Sub btnServicios_Click(sender As Object, e As EventArgs) Handles btnServicios.Click
        entradaSistema("Servicios", "ser", rutaServicios)
    End Sub
    Private Sub btnTicket_Click(sender As Object, e As EventArgs)
        ' El ticket es del cliente de la conexión: su nombre, sucursales y contactos, y los tipos de caso.
        txtRutCliente.Value = Val(rutconexion)
        ' The rut is set before the loads; its ValueChanged handler fills the check digit first.
        CargaClienteTicket()
        cargaTipoCasos()
        generaGrillaMisTicket()
        ' The ticket page is shown only after its combos and the ticket grid have been loaded.
        PageSlider1.SelectedPage = PageTicket
    End Sub
    ''' <summary>
    ''' Returns from any page to the modules page.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        PageSlider1.SelectedPage = PageModulos
    End Sub
    Private Sub txtRutCliente_ValueChanged(sender As Object, e As EventArgs) Handles txtRutCliente.ValueChanged
        ' The check digit is recomputed on every rut change, so the two boxes cannot drift apart.
        txtDvCliente.Text = dv(txtRutCliente.Value)
    End Sub
    ''' <summary>
    ''' Loads the branches of the client whose rut is in txtRutCliente, sorted by name. The combo is
    ''' emptied first, so a failed query leaves no stale branches from another client.
    ''' </summary>
    Private Sub CargaSucursalesCliente(Optional numcaso As Boolean = False)
        cmbSucursalCliente.DataSource = Nothing
        Dim consulta = "SELECT codsuc,nomsuc FROM ConSucursales "
        consulta += " WHERE rutcte = @rutcte"
        consulta += " ORDER BY nomsuc ASC"
        Try
            Using connection As New Data.SqlClient.SqlConnection(StrConTicket)
                connection.Open()
                Dim comando As New SqlClient.SqlDataAdapter(consulta, connection)
                comando.SelectCommand.Parameters.AddWithValue("@rutcte", txtRutCliente.Text)
                Dim dataTable As New System.Data.DataTable("Sucursales")
                comando.Fill(dataTable)
                ' The member names are set before DataSource, so the SelectedValueChanged raised
                ' by binding already yields a codsuc value, and cargaContactos runs for the first
                ' branch.
                With cmbSucursalCliente
                    .DisplayMember = "nomsuc"
                    .ValueMember = "codsuc"
                    .DataSource = dataTable
                End With
            End Using

        Catch ex As Exception
            ' On failure the error is logged with its source and stack trace, and the combo stays
            ' empty.
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "al cargar combo " + ex.Source), Me.Name + " " + ex.StackTrace.ToString, True, MessageBoxIcon.Exclamation, "Alerta", True)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the contact combo for the selected client and branch, adding a row with codcon 0 that
    ''' validacionesTicket treats as "no contact chosen". ORDER BY sorts the whole union by nomcon,
    ''' so the placeholder takes its alphabetical place among real names, not necessarily the top.
    ''' If conContactos has no rows at all, the placeholder does not appear either, because its
    ''' SELECT reads from that table. UNION also collapses its repeated rows into one.
    ''' </summary>
    Public Sub cargaContactos()

        Dim consulta = "SELECT 0 as codcon, 'SELECCIONE...' as nomcon FROM conContactos "
        consulta += "UNION  "
        consulta += "SELECT codcon, nomcon  FROM conContactos "
        consulta += " WHERE rutcte = @rutcte"
        consulta += " AND codsuc = @codsuc"
        consulta += " ORDER BY nomcon ASC"

        Try
            Using connection As New Data.SqlClient.SqlConnection(StrConTicket)
                connection.Open()
                Dim comando As New SqlClient.SqlDataAdapter(consulta, connection)
                comando.SelectCommand.Parameters.AddWithValue("@rutcte", txtRutCliente.Text)
                comando.SelectCommand.Parameters.AddWithValue("@codsuc", cmbSucursalCliente.SelectedValue)
                Dim dataTable As New System.Data.DataTable("Tabla")
                comando.Fill(dataTable)
                With cmbContactosCliente
                    .DisplayMember = "nomcon"
                    .ValueMember = "codcon"
                    .DataSource = dataTable
                End With
                ' Preselecting 0 fires the contact handler and forces the user to pick a real
                ' contact before a ticket can be submitted.
                cmbContactosCliente.SelectedValue = 0
            End Using
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "al cargar combo" + ex.Message), Me.Name + " " + ex.StackTrace.ToString, True, MessageBoxIcon.Exclamation, "Alerta", True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads only case types flagged publico = 1, ordered by description.
    ''' </summary>
    Public Sub cargaTipoCasos()
        Dim consulta = "SELECT codtipocaso, descripcion FROM postventaTipoCaso "
        consulta += " WHERE publico = 1 "
        consulta += " ORDER BY descripcion ASC"
        Try
            Using connection As New Data.SqlClient.SqlConnection(StrConTicket)
                connection.Open()

                Dim comando As New SqlClient.SqlDataAdapter(consulta, connection)
                Dim dataTable As New System.Data.DataTable("Tabla")
                comando.Fill(dataTable)
                With cmbTipoCaso
                    .DataSource = dataTable
                    .DisplayMember = "descripcion"
                    .ValueMember = "codtipocaso"

                End With
            End Using

        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "al cargar combo" + ex.Message), Me.Name + " " + ex.StackTrace.ToString, True, MessageBoxIcon.Exclamation, "Alerta", True)
        End Try
    End Sub

    ''' <summary>
    ''' Each branch change reloads contacts, so the contact list always belongs to the branch shown.
    ''' </summary>
    Private Sub cmbSucursalCliente_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbSucursalCliente.SelectedValueChanged
        cargaContactos()
    End Sub
    ''' <summary>
    ''' The order matters: validate, save the case (which fixes the folio), confirm, record the
    ''' first management entry, offer attachments, then clear the comment and refresh the user's
    ''' ticket grid. The confirmation appears before the management entry is saved, and that entry's
    ''' result is not acted on.
    ''' </summary>
    Private Sub btnReportarCaso_Click(sender As Object, e As EventArgs) Handles btnReportarCaso.Click
        If validacionesTicket() Then
            If guardarCaso() Then

                MessageBoxEx.Show("Ticket N° " + folio + " Ingresado correctamente " + vbCrLf +
                                  "Será contactado en un máximo de 4 horas hábiles", "Soporte", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If GuardarGestion() Then
                End If
                Dim Result = MessageBoxEx.Show("¿ Desea adjuntar archivos ?", "Crear Ticket", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                Select Case Result
                    ' 6 is the numeric value of DialogResult.Yes.
                    Case 6
                        unCaso.numcaso = folio
                        Dim fdoc As FrmDocumentos
                        ' The documents form receives the case number together with the table and
                        ' key column the attachments belong to.
                        fdoc = New FrmDocumentos(unCaso.numcaso, "postventaCasos", "numcaso")
                        fdoc.ShowDialog()
                End Select
                txtComentarioCaso.Text = ""
                generaGrillaMisTicket()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Only the first failing check is reported, and focus moves to that control. The comment test
    ''' is an exact empty-string match, so a comment of only spaces passes.
    ''' </summary>
    Private Function validacionesTicket() As Boolean
        Dim retorna As Boolean = True
        If cmbContactosCliente.SelectedValue = 0 Then
            MessageBoxEx.Show("Debe Seleccionar contacto", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cmbContactosCliente.Select()
            retorna = False
        Else
            If txtComentarioCaso.Text = "" Then
                MessageBoxEx.Show("Debe ingresar comentario", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtComentarioCaso.Select()
                retorna = False
            Else
            End If
        End If

        Return retorna
    End Function
    ''' <summary>
    ''' Shows the case-numbering dialog modally through its default instance, with the tag set
    ''' before showing; guardarCaso reads folio right after this returns.
    ''' </summary>
    Private Sub aumenta_correlativo()


        Dim numcaso As New FrmNumeroCaso
        FrmNumeroCaso.Tag = "Ingreso Caso"
        FrmNumeroCaso.ShowDialog()

    End Sub
    ''' <summary>
    ''' An empty folio sets cancelaGuardar and leaves the function on its default result, False.
    ''' Otherwise unCaso is filled from the form, the ticket parameters and the case type, and the
    ''' result of unCaso.guardar is returned.
    ''' </summary>
    Private Function guardarCaso() As Boolean
        aumenta_correlativo()
        If folio = "" Then
            cancelaGuardar = True
        Else
            txtNumTicket.Text = folio
            unCaso.numcaso = folio
            unCaso.casonuevo = 1
            unCaso.estado = 1
            unCaso.rutcliente = txtRutCliente.Text
            unCaso.digcliente = txtDvCliente.Text
            unCaso.sucursal = cmbSucursalCliente.SelectedValue
            unCaso.codcontacto = cmbContactosCliente.SelectedValue
            unContacto.rutcte = txtRutCliente.Text
            unContacto.codsuc = cmbSucursalCliente.SelectedValue
            unContacto.codcon = cmbContactosCliente.SelectedValue
            unCaso.telefono = txtTelefonoCliente.Text
            unCaso.email = txtEmailCliente.Text
            unCaso.origen = 1
            Parametrospv.Leer()
            unCaso.codoperador = Parametrospv.operadorticket
            unCaso.codusuarioresponsable = Parametrospv.responsableticket
            unCaso.logmod = Parametrospv.operadorticket
            unCaso.comentario = txtComentarioCaso.Text
            unCaso.tipocaso = cmbTipoCaso.SelectedValue
            ' LeerTipocaso must follow the tipocaso assignment, because the next line copies the
            ' responsible user it loads for that type.
            unCaso.LeerTipocaso()
            unCaso.codresponsable = unCaso.responsabletipocaso

            ' Fixed values for a client-created case: no document, no origin number, no claimed
            ' amount, priority 3, and all dates set to now.
            unCaso.coddoc = 0
            unCaso.numorigen = ""
            unCaso.montoreclamo = 0
            unCaso.prioridad = 3
            unCaso.fecing = Now
            unCaso.fecreclamo = Now
            unCaso.fecmod = Now
            unCaso.Referencia = ""
            unCaso.usuariocliente = login_id

            If unCaso.guardar Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Adds the first management entry to the case just saved, under the same folio and with state
    ''' 1. Its text names the contact and the case, for example "ANA CREA CASO N° 1234 - FECHA: "
    ''' followed by the current date in the machine's culture format.
    ''' </summary>
    Private Function GuardarGestion() As Boolean
        Dim retorno As Boolean
        retorno = False
        Dim comentario As String
        comentario = ""
        unCaso.nuevagestion = 1
        unCaso.numcaso = folio
        unCaso.fechagestion = Now
        Parametrospv.Leer()
        unCaso.responsablegestion = Parametrospv.responsableticket
        unCaso.fechacompromiso = Now
        comentario = cmbContactosCliente.Text + " CREA CASO N° " + folio + " - FECHA: " + Now
        unCaso.comentariogestion = comentario
        unCaso.logmod = Parametrospv.operadorticket
        unCaso.fecmod = Now
        unCaso.estado = 1

        If unCaso.guardarGestionCaso Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' A phone number is shown only when it is numeric. CLng drops leading zeros, so "0221234" is
    ''' shown as "221234". When the contact cannot be read, phone and email are cleared.
    ''' </summary>
    Private Sub cmbContactosCliente_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbContactosCliente.SelectedValueChanged
        ' The contact is looked up by client rut, contact code and branch, so the placeholder code
        ' 0 also goes through LeerUno.
        unContacto.rutcte = txtRutCliente.Text
        unContacto.codcon = cmbContactosCliente.SelectedValue
        unContacto.codsuc = cmbSucursalCliente.SelectedValue
        If unContacto.LeerUno Then
            If unContacto.foncon1 <> "" Then
                If IsNumeric(unContacto.foncon1) Then
                    txtTelefonoCliente.Text = CLng(unContacto.foncon1)
                Else
                    txtTelefonoCliente.Text = Nothing
                End If
            Else
                txtTelefonoCliente.Text = Nothing
            End If
            txtEmailCliente.Text = unContacto.emacon
        Else
            txtTelefonoCliente.Text = Nothing
            txtEmailCliente.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Runs only when a client name and a branch are present. After the contacts dialog closes, the
    ''' list is reloaded, which resets the selection to the placeholder. If LeerUno then fails, the
    ''' phone and email boxes keep their previous text, unlike in the selection handler.
    ''' </summary>
    Private Sub ButtonX7_Click(sender As Object, e As EventArgs) Handles ButtonX7.Click
        If txtNomCliente.Text <> "" And cmbSucursalCliente.Text <> "" Then
            Dim Fcontactos As FrmContactos
            Fcontactos = New FrmContactos(txtRutCliente.Text, txtDvCliente.Text, txtNomCliente.Text, cmbSucursalCliente.SelectedValue, cmbSucursalCliente.Text)
            Fcontactos.ShowDialog()
            cargaContactos()

            If unContacto.LeerUno Then
                If unContacto.foncon1 <> "" Then
                    If IsNumeric(unContacto.foncon1) Then
                        txtTelefonoCliente.Text = CLng(unContacto.foncon1)
                    Else
                        txtTelefonoCliente.Text = Nothing
                    End If
                Else
                    txtTelefonoCliente.Text = Nothing
                End If
                txtEmailCliente.Text = unContacto.emacon
            End If
        End If
    End Sub
    ''' <summary>
    ''' Row and column indices of -1 come from header clicks and are ignored. The case number is
    ''' read from column 1 of the clicked row.
    ''' </summary>
    Private Sub dgvTicket_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvTicket.CellDoubleClick
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            If CBool(dgvTicket.Rows(e.RowIndex).Cells("dgvTicketNumTicket").Value) = True Then

                If Not IsNothing(dgvTicket.Rows(e.RowIndex).Cells(1).Value.ToString()) Then
                    Dim fila(2) As String
                    fila(0) = dgvTicket.Rows(e.RowIndex).Cells(1).Value.ToString

                    ' If a FrmGestiones form is already showing the same case, it is brought
                    ' forward instead of opening a second copy.
                    For Each f As Form In Application.OpenForms
                        If f.Name = "FrmGestiones" Then
                            If CType(f, FrmGestiones).txtNumCaso.Text = fila(0) Then
                                f.Show()
                                f.Activate()
                                Exit Sub
                            End If
                        End If
                    Next
                    ' The new form receives the case number in element 0 of a three-element string
                    ' array passed through Tag.
                    Dim FGestiones As New FrmGestiones
                    FGestiones.Tag = fila
                    FGestiones.ShowDialog()

                End If
            End If
        Else

        End If
    End Sub

    ''' <summary>
    ''' Without a user token, the in-menu ticket page opens instead. With a token, the contract and
    ''' company must both be nonzero before the signed URL is built and handed to the system's
    ''' default handler. Any exception is logged and shown.
    ''' </summary>
    Private Sub btnAyuda_Click(sender As Object, e As EventArgs) Handles btnAyuda.Click
        Try
            ' Verificar que tengamos token, contrato y empresa
            If String.IsNullOrEmpty(tokenUsuario) Then
                ' Sin sesión Obus no hay portal: los tickets se crean y consultan en el menú.
                btnTicket_Click(sender, e)
                Return
            End If

            If contratoRecordado = 0 Then
                MessageBoxEx.Show("No hay contrato seleccionado.", "Error SSO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            If empresaRecordada = 0 Then
                MessageBoxEx.Show("No hay empresa seleccionada.", "Error SSO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' Generar URL con SSO
            Dim ssoUrl As String = GenerarSSOUrl(tokenUsuario, contratoRecordado.ToString(), empresaRecordada.ToString())

            ' Abrir en navegador
            Process.Start(ssoUrl)

        Catch ex As Exception
            Log(dirdellog, "Error al abrir Portal de Tickets con SSO", ex.Message, True, MessageBoxIcon.Error, "Error", True)
        End Try
    End Sub
    ''' <summary>
    ''' Signs "token|contract|company|timestamp" with HMAC-SHA256, so the URL carries both its
    ''' creation time in Unix milliseconds (UTC) and a signature over exactly those values. The
    ''' signed message uses the raw values, while the URL escapes each one, so the token "a b" is
    ''' signed as is but sent as "a%20b".
    ''' </summary>
    Private Function GenerarSSOUrl(token As String, idContrato As String, idEmpresa As String) As String
        ' Timestamp actual en milisegundos
        Dim timestamp As Long = DateTimeOffset.UtcNow.ToUnixTimeMilliseconds()

        ' Crear el mensaje a firmar: token|idContrato|idEmpresa|timestamp
        Dim message As String = $"{token}|{idContrato}|{idEmpresa}|{timestamp}"

        ' Secret compartido (debe estar en ambos proyectos)
        Dim secret As String = "SSO_SHARED_SECRET_PLACEHOLDER"

        ' Generar HMAC-SHA256
        Dim signature As String
        ' The key is the UTF-8 bytes of the shared string, and the message is hashed with the same
        ' encoding.
        Using hmac As New HMACSHA256(System.Text.Encoding.UTF8.GetBytes(secret))
            Dim hash As Byte() = hmac.ComputeHash(System.Text.Encoding.UTF8.GetBytes(message))
            ' The 32-byte hash comes out of BitConverter as "AB-01-…"; removing the dashes and
            ' lowercasing gives 64 hex characters such as "ab01…".
            signature = BitConverter.ToString(hash).Replace("-", "").ToLower()
        End Using

        ' URL codificada solo un nivel
        Dim ssoUrl As String = $"https://tickets.example/ingreso-clientes/sso-callback?" &
                     $"token={Uri.EscapeDataString(token)}&" &
                     $"idContrato={Uri.EscapeDataString(idContrato)}&" &
                     $"idEmpresa={Uri.EscapeDataString(idEmpresa)}&" &
                     $"timestamp={timestamp.ToString()}&" &
                     $"signature={signature}"

        ' The timestamp and signature are appended unescaped, since both contain only digits or
        ' hex letters.
        Return ssoUrl
    End Function

End Class
End Namespace
