' Implements the login screen's persistence and company-entry steps. Remembered login data goes to
' the current user's registry, with user settings as the fallback when registry access fails.
' After login, CargarCmbEmpresasPorUsuario fills cmbEmpresas with the companies the user may open.
' The search dialog or the combo then picks one company, and btnIngresarCliente switches oConexion
' to that company's database and persists the choice through GuardaEmpresa. VerUsuario checks live
' SQL Server sessions joined to peldarex.dbo.[Log] to detect the same login already running a
' module, on this PC or another one.
Imports DevComponents.DotNetBar
Imports Api.Empresa
Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Saves or clears the remembered user and encrypted password under Software\Peldarex
    ''' One\Default. If any registry step throws, the Catch writes the same choice to My.Settings
    ''' and also records the selected company there.
    ''' </summary>
    Private Function GuardaDefault()
        Try
            Dim key As Microsoft.Win32.RegistryKey
            key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Peldarex One\Default")
            If LoginCheckRecordar.Checked = True Then
                key.SetValue("Peldarex_Usuario", Me.LoginTxtUser.Text)
                ' The password is taken from the box's Tag rather than its Text. It is encrypted
                ' before it is written, and Tag is cleared straight after.
                key.SetValue("Peldarex_PS", Encriptar(LoginTxtPassword.Tag))
                LoginTxtPassword.Tag = Nothing 'Esto se hace para no grabar la pass encriptada en el archivo.conf
            Else
                ' Unchecking "remember" keeps both values but sets them to empty strings, so a
                ' later read finds the values present and blank.
                key.SetValue("Peldarex_Usuario", "")
                key.SetValue("Peldarex_PS", "")
            End If
            LoginTxtPassword.Tag = Nothing 'Esto se hace para no grabar la pass encriptada en el archivo.conf
            key.Close()
        Catch ex As Exception
            If LoginCheckRecordar.Checked = True Then
                My.Settings.user = LoginTxtUser.Text
                ' In the settings fallback, the password box's Text is encrypted and stored, not
                ' its Tag.
                My.Settings.pass = Encriptar(LoginTxtPassword.Text)
                My.Settings.recordaruser = True
            Else
                My.Settings.recordaruser = False
                My.Settings.user = ""
                My.Settings.pass = ""
            End If

            If Not IsNothing(cmbEmpresas.SelectedValue) Then
                My.Settings.empresa = cmbEmpresas.SelectedValue
            End If

            ' Save persists the settings and Reload rereads them, so later reads see the stored
            ' values.
            My.Settings.Save()
            My.Settings.Reload()
        End Try
    End Function

    ''' <summary>
    ''' Remembers the chosen company's rut and display name in the registry and writes the rut to
    ''' the ini LOGIN section. A Nothing SelectedValue makes SetValue or ToString throw, and the
    ''' Catch then records nothing in settings either.
    ''' </summary>
    Private Function GuardaEmpresa()
        Dim key As Microsoft.Win32.RegistryKey = Nothing
        Try
            key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Peldarex One\Default")
            key.SetValue("Peldarex_Empresa", cmbEmpresas.SelectedValue)
            key.SetValue("Peldarex_Empresa_nombre", Me.txtEmpresaUsuario.Text)
            Ini.GrabaIni("LOGIN", "EmpresaRecordada", cmbEmpresas.SelectedValue.ToString)
        Catch ex As Exception
            If Not IsNothing(cmbEmpresas.SelectedValue) Then
                My.Settings.empresa = cmbEmpresas.SelectedValue
            End If
            My.Settings.Save()
            My.Settings.Reload()
        Finally
            ' The key is closed in Finally because it is declared outside the Try, whether the
            ' writes succeed or fall back.
            If key IsNot Nothing Then key.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds a hex string by concatenating Hex(Asc(c)) for each character, e.g. "AB" gives 41 and
    ''' 42, so "4142". Hex does not pad, so a code below 16 adds one digit. Data is ByRef and is
    ''' consumed one character per pass, so the caller's variable ends up empty. Any exception
    ''' returns "".
    ''' </summary>
    Private Shared Function StrToHex(ByRef Data As String) As String
        Try
            Dim Original As String = Data
            Dim sHex As String, StrOCX As String = ""
            Do While Data.Length > 0
                sHex = Hex(Asc(Data.Substring(0, 1).ToString))
                Data = Data.Substring(1, Data.Length - 1)
                StrOCX += sHex
            Loop
            Return StrOCX
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Opens the main Peldarex database with the global server, user and pass, and records the
    ''' server version. Open runs before the Try, so a connection failure reaches the caller instead
    ''' of the message box. Returns True only after the combo is bound.
    ''' </summary>
    Public Function CargarCmbEmpresasPorUsuario() As Boolean
        CargarCmbEmpresasPorUsuario = False
        Dim SQL As String
        Dim strConOcx As String
        strConOcx = "Data Source=" & mi_Servidor & ";Initial Catalog=Peldarex"
        strConOcx = strConOcx & ";Persist Security Info=True;User ID=" & user & ";Password=" & pass & ";Connect Timeout=40"
        Dim cn As New SqlClient.SqlConnection(strConOcx)

        cn.Open()
        version_servidor = cn.ServerVersion.ToString

        ' DISTINCT is needed because the join with EmpresasUsr yields one row per user assigned to
        ' a company; for a super admin the filter covers all users.
        SQL = " SELECT DISTINCT Empresas.empresa, Empresas.rut"
        SQL = SQL & " FROM            Empresas INNER JOIN"
        ' Only companies whose database Peldarex_<rut> exists on the server are listed, compared
        ' case-insensitively. The entry button builds the same database name from the selected
        ' rut.
        SQL = SQL & "                      sys.databases ON UPPER('PELDAREX_' + CONVERT(VARCHAR, Empresas.rut)) = UPPER(sys.databases.name) INNER JOIN"
        SQL = SQL & "                     EmpresasUsr ON Empresas.rut = EmpresasUsr.rut"
        ' Non-admins see only companies linked to their login. Super admins get the always-true
        ' WHERE 1 = 1, and the unused @usuario parameter is harmless.
        If superAdmin = False Then
            SQL = SQL & " WHERE EmpresasUsr.usuario=@usuario"
        Else
            SQL = SQL & "  WHERE 1 = 1"
        End If

        Try
            Dim da As New SqlClient.SqlDataAdapter(SQL, cn)
            da.SelectCommand.Parameters.AddWithValue("@usuario", LoginTxtUser.Text)
            Dim dt As New DataTable("Empresas")
            Dim cmd As New SqlClient.SqlCommand(SQL, cn)
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                ' With no rows, a placeholder with rut 0 is bound, in column order empresa then
                ' rut. The entry button rejects rut 0 for non-admins.
                dt.Rows.Add("SIN EMPRESAS ASIGNADAS", 0)
                Me.txtEmpresaUsuario.Text = "SIN EMPRESAS ASIGNADAS"
            End If

            With Me.cmbEmpresas
                ' DataSource is set before DisplayMember and ValueMember, so SelectedValue then
                ' yields the rut used to build the company database name.
                .DataSource = dt
                .DisplayMember = "empresa"
                .ValueMember = "rut"
            End With
            CargarCmbEmpresasPorUsuario = True
        Catch ex As Exception
            MessageBox.Show("El usuario no tiene empresa asociadas. " & ex.Message)
        Finally
            cn.Dispose()
        End Try
    End Function

    Private Sub txtEmpresaUsuario_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtEmpresaUsuario.ButtonCustomClick
        ' The shared search results are reset first, so a dialog that leaves rutEmpresaBuscar at 0
        ' is told apart; closed without a choice, the company is left as it was.
        Dim rutAnterior As Integer = rutEmpresaBuscar
        Dim nomAnterior As String = nomEmpresaBuscar
        rutEmpresaBuscar = 0
        nomEmpresaBuscar = ""
        AyuEmpresas.ShowDialog()
        ' A positive rut means the dialog chose a company; setting SelectedValue moves the combo
        ' to the matching rut row.
        If rutEmpresaBuscar > 0 Then
            Me.txtEmpresaUsuario.Text = nomEmpresaBuscar
            cmbEmpresas.SelectedValue = rutEmpresaBuscar
        Else
            rutEmpresaBuscar = rutAnterior
            nomEmpresaBuscar = nomAnterior
        End If
    End Sub


    Private Sub btnIngresarCliente_Click(sender As Object, e As EventArgs) Handles btnIngresarCliente.Click

        ' An empty company field stops entry for everyone, super admins included.
        If Me.txtEmpresaUsuario.Text = "" Then
            MessageBoxEx.Show("Ingrese Empresa", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If superAdmin = False Then
            ' A value of 0 is the placeholder row added when the user has no companies. Super
            ' admins skip this check.
            If Me.cmbEmpresas.SelectedValue = 0 Then
                MessageBoxEx.Show("Usuario sin Empresa Asignadas, comunicar con Administrador", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' For example, rut 76123456 gives Peldarex_76123456, the same name the load query matched
        ' in sys.databases.
        bdempresa = "Peldarex_" & cmbEmpresas.SelectedValue
        ' The company picked is the one entered and persisted, also when another one was
        ' remembered.
        rutempresaUsuario = cmbEmpresas.SelectedValue
        ' BDD_ is called before StrCon is read, so the new Usuarios instance is built on the
        ' selected company's connection string.
        oConexion.BDD_(bdempresa)
        unUsuario = New Usuarios(StrCon)

        ' The labels show the shared search values, nomEmpresaBuscar, rutEmpresaBuscar and
        ' dvEmpresaBuscar, not the combo's display text.
        lblEmpresa.Text = nomEmpresaBuscar
        lblRutEmpresa.Text = rutEmpresaBuscar & "-" & dvEmpresaBuscar
        GuardaEmpresa()
        cargaGrillaEmpresaUsuario()

        ' Entry ends by sliding the page control to the modules page.
        PageSlider1.SelectedPage = PageModulos

    End Sub

    ''' <summary>
    ''' Enter on the company field enters with the chosen company, as btnIngresarCliente does.
    ''' </summary>
    Private Sub txtEmpresaUsuario_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEmpresaUsuario.KeyPress
        ' Setting Handled stops Enter from being processed further by the text box before the
        ' click is simulated.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            btnIngresarCliente.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Writes the current avatar image for the logged-in login into Usuarios.
    ''' </summary>
    Private Sub actualizaAvatarPropio()
        ' BDD_ is called before StrCon is read, so the update runs against the main Peldarex
        ' database where Usuarios lives.
        oConexion.BDD_("Peldarex")
        Dim cn As New SqlClient.SqlConnection(StrCon)
        Dim DtsetAct As New DataSet
        Try
            ' An empty login exits before opening; the Finally still disposes the unopened
            ' connection.
            If Me.LoginTxtUser.Text = "" Then
                Exit Sub
            End If
            cn.Open()
            Dim foto As Byte() = Nothing
            If Not IsNothing(Me.imageAvatarUsuario.Image) Then
                foto = Image2Bytes(Me.imageAvatarUsuario.Image)
            End If

            Dim sql As String

            sql = "UPDATE Usuarios SET "
            sql &= " avatar=@avatar"
            sql = sql & " WHERE login = @login"

            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            With cmd
                ' No image stores DBNull, clearing the saved avatar; otherwise the bytes from
                ' Image2Bytes are sent as an Image parameter.
                .Parameters.Add(New SqlClient.SqlParameter("@avatar", SqlDbType.Image)).Value = IIf(IsNothing(foto), DBNull.Value, foto)
                .Parameters.AddWithValue("@login", Me.LoginTxtUser.Text)
            End With
            cmd.ExecuteNonQuery()


        Catch ex As Exception
            ' Failures are only logged with the stack trace; nothing is returned, and the caller
            ' cannot tell the update failed.
            Log(dirdellog, String.Format("ERROR– ‘{0}’", "Problemas al Grabar archivo " & ProductName), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", True)
        Finally
            cn.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Returns True when the current login may open the module named by a three-letter code, and
    ''' False when a live session blocks it. It checks this PC first, then other PCs for the same
    ''' company and module, then other PCs for any company or module. Errors return False.
    ''' </summary>
    Private Function VerUsuario(sistema) As Boolean
        Try
            VerUsuario = False
            Dim da As SqlClient.SqlDataAdapter
            Dim Dts As New DataSet
            Dim sql As String
            Dim sistemaLargo As String
            Dim computerName As String = System.Net.Dns.GetHostName
            Dim mensaje2 As String = ""
            Dim reaccion As Integer
            sistemaLargo = ""
            ' An unknown code leaves sistemaLargo empty, so the queries filtered on sistema match
            ' no Log rows.
            Select Case sistema
                Case "ven"
                    sistemaLargo = "Ventas"
                Case "inv"
                    sistemaLargo = "Inventario"
                Case "con"
                    sistemaLargo = "Contabilidad"
                Case "pro"
                    sistemaLargo = "Produccion"
                Case "rem"
                    sistemaLargo = "Remuneraciones"
                Case "fin"
                    sistemaLargo = "Finanzas"
                Case "ser"
                    sistemaLargo = "Servicios"
            End Select
            Using cn As New SqlClient.SqlConnection(StrCon)
                cn.Open()
                server_version = cn.ServerVersion

                da = New SqlClient.SqlDataAdapter(sql, cn)
                ' The parameters are attached once to SelectCommand and reused by each query
                ' below, because only CommandText changes. A Nothing login_id is sent as "".
                da.SelectCommand.Parameters.AddWithValue("@login_id", If(login_id, ""))
                da.SelectCommand.Parameters.AddWithValue("@hostname", computerName)
                da.SelectCommand.Parameters.AddWithValue("@empresa_id", empresa_id)
                da.SelectCommand.Parameters.AddWithValue("@sistema", sistemaLargo)
                sql = "  SELECT     login_id, sistema, a.hostname, a.hostprocess, login_ing, b.name"
                sql &= " FROM         sys.sysprocesses AS a INNER JOIN"
                sql &= " sys.sysdatabases AS b ON a.dbid = b.dbid INNER JOIN"
                sql &= " peldarex.dbo.[Log] ON a.hostname = peldarex.dbo.[Log].hostname "
                sql &= " AND a.hostprocess = peldarex.dbo.[Log].hostprocess"
                ' Rows are live server sessions, from sys.sysprocesses and sys.sysdatabases, of
                ' client programs on a PELDAREX_ database. Each is tied to a Log row by hostname
                ' and host process id.
                sql = sql & " WHERE NAME LIKE '%PELDAREX_%' AND (UPPER(a.program_name) LIKE '%CLIENT%') AND verificado <> 1"
                sql = sql & " AND login_id=@login_id"
                sql = sql & " AND a.hostname=@hostname"
                sql = sql & " AND peldarex.dbo.[Log].empresa=@empresa_id"
                sql = sql & " AND sistema=@sistema"
                da.SelectCommand.CommandText = sql
                da.Fill(Dts, "tabla1")

                ' For a match on this PC, the stored hostprocess is compared with the local
                ' process ids. If that process still runs, the login is refused; otherwise the Log
                ' row is treated as left over and entry is allowed.
                If Dts.Tables("tabla1").Rows.Count >= 1 Then
                    Dim snapProcess As System.Diagnostics.Process()
                    Dim process As System.Diagnostics.Process
                    Dim encontrado As Boolean = False
                    Dim processid As Integer
                    processid = Dts.Tables("tabla1").Rows(0).Item("hostprocess")

                    snapProcess = System.Diagnostics.Process.GetProcesses

                    For Each process In snapProcess

                        If process.Id = processid Then
                            encontrado = True
                            Exit For
                        End If
                    Next

                    If encontrado = True Then
                        MessageBoxEx.Show("Ya esta Logeado en este PC")
                        VerUsuario = False
                        Exit Function

                    Else
                        VerUsuario = True
                        Exit Function
                    End If

                Else
                    ' No session on this PC, so the same company and module are searched on other
                    ' hosts. A match lists login and host and asks whether to end the remote
                    ' session.
                    sql = "  SELECT TOP(1) login_id, sistema, a.hostname, a.hostprocess, login_ing, b.name"
                    sql &= " FROM         sys.sysprocesses AS a INNER JOIN"
                    sql &= " sys.sysdatabases AS b ON a.dbid = b.dbid INNER JOIN"
                    sql &= " peldarex.dbo.[Log] ON a.hostname = peldarex.dbo.[Log].hostname "
                    sql &= " AND a.hostprocess = peldarex.dbo.[Log].hostprocess"
                    sql = sql & " WHERE NAME LIKE '%PELDAREX_%' AND (UPPER(a.program_name) LIKE '%CLIENT%') AND verificado <> 1"
                    sql = sql & " AND login_id=@login_id"
                    sql = sql & " AND a.hostname <> @hostname"
                    sql = sql & " AND peldarex.dbo.[Log].empresa=@empresa_id"
                    sql = sql & " AND sistema=@sistema"
                    da.SelectCommand.CommandText = sql
                    da.Fill(Dts, "tabla2")
                    If Dts.Tables("tabla2").Rows.Count >= 1 Then
                        For Each row As DataRow In Dts.Tables("tabla2").Rows
                            mensaje2 += vbCrLf & row("login_id") & " - " & row("hostname")
                        Next
                        reaccion = MessageBoxEx.Show("Ya esta Logeado en otro PC ¿desea Finalizar Sesion Remota? " & mensaje2, "Alerta", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Else
                        ' This search drops the company and module filters: any session of this
                        ' login on another host blocks entry. Fill appends to the already created,
                        ' empty tabla2.
                        sql = " SELECT  [Log].login_id, [Log].sistema, a.hostname, a.hostprocess, MAX([Log].login_ing) AS ultimo_ingreso, b.name"
                        sql &= " FROM         sys.sysprocesses AS a INNER JOIN"
                        sql &= " sys.sysdatabases AS b ON a.dbid = b.dbid INNER JOIN"
                        sql &= " peldarex.dbo.[Log] ON a.hostname = peldarex.dbo.[Log].hostname "
                        sql &= " AND a.hostprocess = peldarex.dbo.[Log].hostprocess"
                        sql = sql & " WHERE NAME LIKE '%PELDAREX_%' AND (UPPER(a.program_name) LIKE '%CLIENT%') AND verificado <> 1"
                        sql = sql & " AND login_id=@login_id"
                        sql = sql & " AND a.hostname <> @hostname"
                        sql = sql & " GROUP BY login_id, sistema, a.hostname, a.hostprocess,b.name "
                        sql = sql & " ORDER BY a.hostname,login_id, sistema,a.hostprocess,b.name "

                        da.SelectCommand.CommandText = sql
                        da.Fill(Dts, "tabla2")

                        If Dts.Tables("tabla2").Rows.Count >= 1 Then
                            Dim msg As String = ""
                            For Each reg As DataRow In Dts.Tables("tabla2").Rows
                                msg &= vbCrLf & Trim(reg.Item("hostname")).ToString & " - " & reg("sistema").ToString.ToUpper
                            Next

                            MessageBoxEx.Show("Ya se Encuentra Logeado en otro(s) PC " & msg)
                            VerUsuario = False
                            Exit Function
                        Else
                            VerUsuario = True
                            Exit Function
                        End If
                    End If

                End If

                ' Yes marks the remote Log rows with estado = 1 through ExecuteNonQuery on the
                ' still open connection, reusing all four parameters. If no row is updated,
                ' control falls through and the function still returns True.
                If reaccion = DialogResult.Yes Then
                    sql = " UPDATE peldarex.dbo.[Log]"
                    sql = sql & " SET estado = 1"
                    sql = sql & " FROM         sys.sysprocesses AS a INNER JOIN"
                    sql = sql & " sys.sysdatabases AS b ON a.dbid = b.dbid INNER JOIN"
                    sql = sql & " peldarex.dbo.[Log] ON a.hostname = peldarex.dbo.[Log].hostname "
                    sql = sql & " AND a.hostprocess = peldarex.dbo.[Log].hostprocess"
                    sql = sql & " WHERE NAME LIKE '%PELDAREX_%' AND (UPPER(a.program_name) LIKE '%CLIENT%') AND verificado <> 1"
                    sql = sql & " AND login_id=@login_id"
                    sql = sql & " AND a.hostname <> @hostname"
                    sql = sql & " AND peldarex.dbo.[Log].empresa=@empresa_id"
                    sql = sql & " AND sistema=@sistema"
                    da.SelectCommand.CommandText = sql
                    Dim hayRegUpdate As Integer = da.SelectCommand.ExecuteNonQuery
                    If hayRegUpdate >= 1 Then
                        VerUsuario = True
                        Exit Function
                    End If
                Else
                    ' Answering No refuses entry.
                    VerUsuario = False
                    Exit Function
                End If
                cn.Close()
            End Using
            VerUsuario = True
        Catch ex As Exception
            ' Any failure is logged with its message and stack trace, and entry is refused.
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error Loging " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", False)
            VerUsuario = False
        End Try
    End Function

End Class
End Namespace
