' Shared state and helpers for the menu shell: connection strings built from server, user and
' password fields, a session registry in the Log tables that ConexionOK polls for close or message
' signals, daily log files, DotNetBar message boxes and balloons, and small validators for e-mail,
' digit keys and the Rut check digit. Most members are public module fields that other forms read
' and write directly. Because of that, mi_Servidor, user, pass, Miproceso, login_id and rutempresa
' must be assigned before the connection and log routines run. Insertar_Log registers the running
' process, and ConexionOK later matches that registration against the server's session list.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Rendering
Imports System.Text.RegularExpressions
Imports System.Drawing

Namespace Peldarex
Module MdlVariables

    ''' <summary>
    ''' Builds a pooled connection string for the given catalog from the shared server and
    ''' credential fields. For example, BuildConnString("X") yields Connect Timeout=15 with a pool
    ''' of 2 to 100 connections. The values are concatenated as they are, so they must already be
    ''' valid connection-string values.
    ''' </summary>
    Public Function BuildConnString(catalog As String, Optional connectTimeout As Integer = 15) As String
        Return "Data Source=" & mi_Servidor & ";Initial Catalog=" & catalog & ";Persist Security Info=True;User ID=" & user & ";Password=" & pass & ";Connect Timeout=" & connectTimeout.ToString & ";Pooling=true;Min Pool Size=2;Max Pool Size=100;ConnectRetryCount=1;Application Name=MenuPeldarex"
    End Function

    Public superAdmin As Boolean = False

    ''' <summary>
    ''' Registers this process in the Log table so ConexionOK can find it. With inicio True it first
    ''' deletes earlier rows for the same login, system, host and company, then records a LogSistema
    ''' row and returns its identity. With inicio False only the conditional insert runs. Any
    ''' failure is swallowed, and the function returns no value.
    ''' </summary>
    Public Function Insertar_Log(ByVal inicio As Boolean)
        Try
            Dim Hostname As String = System.Net.Dns.GetHostName()
            Dim cmdstrDel As String = ""
            ' The delete runs on its own connection before the insert batch, so a restart on the
            ' same host replaces that host's previous rows instead of accumulating them.
            If inicio = True Then
                cmdstrDel = "  DELETE peldarex.dbo.[Log]"
                cmdstrDel &= " WHERE login_id=@login_id"
                cmdstrDel &= " AND sistema = @sistema"
                cmdstrDel &= " AND hostname = @hostname"
                cmdstrDel &= " AND empresa = @empresa"
                Using conec2 As New SqlConnection(StrCon)
                    Dim comando As New SqlCommand(cmdstrDel, conec2)
                    comando.Parameters.AddWithValue("@login_id", If(login_id, ""))
                    comando.Parameters.AddWithValue("@sistema", If(sistema, ""))
                    comando.Parameters.AddWithValue("@hostname", If(Hostname, ""))
                    comando.Parameters.AddWithValue("@empresa", If(rutempresa, ""))
                    conec2.Open()
                    comando.ExecuteScalar()
                End Using
            End If
            Dim cmdstr As String = ""
            If inicio = True Then
                cmdstr = "INSERT INTO [PELDAREX].[dbo].[LogSistema] "
                cmdstr &= "(empresa,sistema,hostname,hostprocess, login_id) "
                cmdstr &= "VALUES "
                cmdstr &= "(@empresa,@sistema,@hostname, @hostprocess, @login_id) "
                cmdstr &= "SELECT @@Identity"
            End If
            ' The IF NOT EXISTS guard keys on the process id as well, so repeated calls from
            ' ConexionOK add at most one row per running process.
            cmdstr &= " IF NOT EXISTS (SELECT TOP(1)id_log FROM [PELDAREX].[dbo].[Log]"
            cmdstr &= " WHERE empresa=@empresa AND sistema=@sistema AND hostname=@hostname"
            cmdstr &= " AND hostprocess=@hostprocess AND login_id = @login_id)"
            cmdstr &= " BEGIN INSERT INTO [PELDAREX].[dbo].[Log] "
            cmdstr &= " (empresa,sistema,hostname,hostprocess, login_id) VALUES (@empresa,@sistema,@hostname, @hostprocess, @login_id)"
            cmdstr &= " END"
            Using conec As New SqlConnection(StrCon)
                Dim comando As New SqlCommand(cmdstr, conec)
                comando.Parameters.AddWithValue("@empresa", rutempresa)
                comando.Parameters.AddWithValue("@sistema", sistema)
                comando.Parameters.AddWithValue("@hostname", Hostname)
                ' Miproceso must be assigned before this call; if it is Nothing, the exception is
                ' caught and nothing is written.
                comando.Parameters.AddWithValue("@hostprocess", Miproceso.Id)
                comando.Parameters.AddWithValue("@login_id", login_id)
                conec.Open()
                comando.ExecuteScalar()
            End Using
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns True when a connection to the catalog (Master by default) opens within 5 seconds,
    ''' and records the server version. While terminarapp is False, it also reads any pending signal
    ''' for this process from the Log table. A signal with estado 1 sets terminarapp, and estado 2
    ''' copies its text into msgusr. The signal is then reset to 0 so it is acted on once. With
    ''' Log_ins True it first re-registers the process through Insertar_Log(False).
    ''' </summary>
    Public Function ConexionOK(ByVal Log_ins As Boolean, Optional ByVal catalogo As String = "Master") As Boolean
        Try
            Dim data As New DataTable
            Dim s2 As String
            Dim da As SqlDataAdapter
            If Log_ins = True Then
                Insertar_Log(False)
            End If
            s2 = "Data Source=" + mi_Servidor + ";Initial Catalog=" & catalogo & ";Persist Security Info=False;User ID=" & user & ";Password=" & pass & ";Connect Timeout=5"
            Using cnn As New SqlConnection(s2)
                cnn.Open()
                server_version = cnn.ServerVersion
                da = New SqlDataAdapter(Nothing, cnn)
                ' Once terminarapp is True the Log lookup is skipped entirely, so later calls only
                ' test connectivity.
                If terminarapp = False Then

                    Dim Hostname As String = System.Net.Dns.GetHostName()
                    Dim strcmd As String = "  SELECT estado,msg"
                    ' The row is found only while this process holds a session in sysprocesses
                    ' whose current database matches the name pattern. The master connection
                    ' opened here does not match. In LIKE, "_" is a single-character wildcard, so
                    ' any name with PELDAREX followed by at least one character qualifies.
                    strcmd &= " FROM         sys.sysprocesses AS a INNER JOIN"
                    strcmd &= " sys.sysdatabases AS b ON a.dbid = b.dbid INNER JOIN"
                    strcmd &= " peldarex.dbo.[Log] ON a.hostname = peldarex.dbo.[Log].hostname "
                    strcmd &= " AND a.hostprocess = peldarex.dbo.[Log].hostprocess"
                    strcmd &= " WHERE NAME LIKE '%PELDAREX_%'"
                    strcmd &= " AND login_id=@login_id"
                    strcmd &= " AND sistema =@sistema"
                    strcmd &= " AND estado >= 1 "
                    strcmd &= " AND a.hostname = @hostname"
                    ' The process id is concatenated into the SQL rather than passed as a
                    ' parameter; it is an Integer, so the text is always a number.
                    strcmd &= " AND a.hostprocess = " & Miproceso.Id
                    da.SelectCommand.CommandText = strcmd
                    da.SelectCommand.Parameters.AddWithValue("@login_id", If(login_id, ""))
                    da.SelectCommand.Parameters.AddWithValue("@sistema", If(sistema, ""))
                    da.SelectCommand.Parameters.AddWithValue("@hostname", If(Hostname, ""))
                    da.Fill(data)
                    If data.Rows.Count > 0 Then
                        If data.Rows(0)("estado") = 1 Then
                            terminarapp = True
                        End If
                        If data.Rows(0)("estado") = 2 Then
                            msgusr = data.Rows(0)("msg")
                        End If
                        ' The update reuses the same join and filters as the select, so it clears
                        ' exactly the rows that were just read, and no other session's signals.
                        strcmd = "  UPDATE peldarex.dbo.[Log]"
                        strcmd &= " SET estado = 0"
                        strcmd &= " FROM         sys.sysprocesses AS a INNER JOIN"
                        strcmd &= " sys.sysdatabases AS b ON a.dbid = b.dbid INNER JOIN"
                        strcmd &= " peldarex.dbo.[Log] ON a.hostname = peldarex.dbo.[Log].hostname "
                        strcmd &= " AND a.hostprocess = peldarex.dbo.[Log].hostprocess"
                        strcmd &= " WHERE NAME LIKE '%PELDAREX_%'"
                        strcmd &= " AND login_id=@login_id"
                        strcmd &= " AND sistema =@sistema"
                        strcmd &= " AND estado >= 1 "
                        strcmd &= " AND a.hostname = @hostname"
                        strcmd &= " AND a.hostprocess = " & Miproceso.Id
                        da.SelectCommand.CommandText = strcmd
                        ' ExecuteScalar on the adapter's SelectCommand is used only to run the
                        ' UPDATE; its result is ignored.
                        da.SelectCommand.ExecuteScalar()
                    End If
                End If
                cnn.Close()
                Return True
            End Using

        Catch ex As SqlException
            ' count_errores starts at 0 and is reset right after reaching 1, so every SqlException
            ' is logged. Passing False as the last argument keeps these errors from triggering the
            ' error report in Log.
            count_errores += 1
            If count_errores = 1 Then
                count_errores = 0
                Log(dirdellog, String.Format("ERROR – ‘{0}’", "SENSOR: Sin Conexión "), ex.Message, False, MessageBoxIcon.Information, "Cuadro de Mensaje", False)
            End If
            Return False
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "SENSOR: Sin Conexión "), ex.Message, False, MessageBoxIcon.Information, "Cuadro de Mensaje", False)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Shows a bottom-right balloon on the screen that contains obj. tipo 1 to 4 selects
    ''' BalloonInfo, BalloonAlert, BalloonError or BalloonCierre, and any other value shows nothing.
    ''' The two texts are not handed to the balloon; they are stored bold-wrapped in msjballoon1 and
    ''' msjballoon2 before the balloon is created. Errors are swallowed.
    ''' </summary>
    Public Sub Mensaje_Balloom(ByVal obj As Object, ByVal mensaje1 As String, ByVal mensaje2 As String, ByVal tiempo As Integer, Optional ByVal tipo As Integer = 1)
        Try
            Dim rect As Rectangle
            Select Case tipo
                Case 1
                    msjballoon1 = "<b>" & mensaje1 & "</b>"
                    msjballoon2 = "<b>" & mensaje2 & "</b>"
                    m_AlertOnLoad = New BalloonInfo
                    rect = Screen.GetWorkingArea(obj)
                    ' The position uses the balloon's own width and height, so its bottom-right
                    ' corner sits on the bottom-right corner of the working area, above the
                    ' taskbar.
                    m_AlertOnLoad.Location = New Point(rect.Right - m_AlertOnLoad.Width, rect.Bottom - m_AlertOnLoad.Height)

                    m_AlertOnLoad.AutoClose = True

                    m_AlertOnLoad.AutoCloseTimeOut = tiempo
                    m_AlertOnLoad.AlertAnimation = eAlertAnimation.BottomToTop
                    m_AlertOnLoad.AlertAnimationDuration = 300

                    m_AlertOnLoad.Show(False)
                Case 2
                    msjballoon1 = "<b>" & mensaje1 & "</b>"
                    msjballoon2 = "<b>" & mensaje2 & "</b>"
                    m_AlertOnLoad = New BalloonAlert
                    rect = Screen.GetWorkingArea(obj)
                    m_AlertOnLoad.Location = New Point(rect.Right - m_AlertOnLoad.Width, rect.Bottom - m_AlertOnLoad.Height)

                    m_AlertOnLoad.AutoClose = True

                    m_AlertOnLoad.AutoCloseTimeOut = tiempo
                    m_AlertOnLoad.AlertAnimation = eAlertAnimation.BottomToTop
                    m_AlertOnLoad.AlertAnimationDuration = 300

                    m_AlertOnLoad.Show(False)
                Case 3
                    msjballoon1 = "<b>" & mensaje1 & "</b>"
                    msjballoon2 = "<b>" & mensaje2 & "</b>"
                    m_AlertOnLoad = New BalloonError
                    rect = Screen.GetWorkingArea(obj)
                    m_AlertOnLoad.Location = New Point(rect.Right - m_AlertOnLoad.Width, rect.Bottom - m_AlertOnLoad.Height)

                    m_AlertOnLoad.AutoClose = True

                    m_AlertOnLoad.AutoCloseTimeOut = tiempo
                    m_AlertOnLoad.AlertAnimation = eAlertAnimation.BottomToTop
                    m_AlertOnLoad.AlertAnimationDuration = 300

                    m_AlertOnLoad.Show(False)
                Case 4
                    msjballoon1 = "<b>" & mensaje1 & "</b>"
                    msjballoon2 = "<b>" & mensaje2 & "</b>"
                    m_AlertOnLoad = New BalloonCierre
                    rect = Screen.GetWorkingArea(obj)
                    m_AlertOnLoad.Location = New Point(rect.Right - m_AlertOnLoad.Width, rect.Bottom - m_AlertOnLoad.Height)

                    m_AlertOnLoad.AutoClose = True

                    m_AlertOnLoad.AutoCloseTimeOut = tiempo
                    m_AlertOnLoad.AlertAnimation = eAlertAnimation.BottomToTop
                    m_AlertOnLoad.AlertAnimationDuration = 300

                    m_AlertOnLoad.Show(False)

            End Select


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the message to the daily log in sPathName, optionally shows it in a MessageBoxEx, and
    ''' then calls Enviar_inf_error only when both the global informar_errores and the per-call
    ''' info_error flag are True.
    ''' </summary>
    Public Sub Log(ByVal sPathName As String, ByVal sMsg As String, Optional ByVal sMsg2 As String = Nothing, Optional ByVal MostrarMsgBox As Boolean = False, Optional ByVal TipoDeMsgBox As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal titulo As String = "Cuadro de Mensaje", Optional ByVal info_error As Boolean = True)
        ErrorLog(sPathName, sMsg, sMsg2)
        If MostrarMsgBox = True Then
            MessageBoxEx.Show(sMsg, titulo, MessageBoxButtons.OK, TipoDeMsgBox)
        End If
        If informar_errores = True And info_error = True Then
            ' DoEvents lets the UI repaint, for example after the message box closes, before the
            ' report step runs.
            Application.DoEvents()
            Enviar_inf_error()
        End If
    End Sub
    ''' <summary>
    ''' Appends a line to a per-day file named from the short date with "/" turned into "-". The
    ''' first write of a day adds an environment block in place of sErrMsg2. On that first entry,
    ''' any second message from the caller is therefore not written. Any IO failure clears
    ''' log_activo instead of throwing.
    ''' </summary>
    Public Sub ErrorLog(ByVal sPathName As String, ByVal sErrMsg1 As String, Optional ByVal sErrMsg2 As String = Nothing)
        Try
            If Not System.IO.Directory.Exists(sPathName) Then
                System.IO.Directory.CreateDirectory(sPathName)
            End If
            sErrorTime = Date.Now.ToShortDateString.ToString.Replace("/", "")
            ' sLogFormat normalises "-" to "/" in the date prefix, so entries read the same
            ' whichever separator the culture uses.
            sLogFormat = Date.Now.ToShortDateString.ToString.Replace("-", "/") & " " & Date.Now.ToLongTimeString.ToString & " ==> "

            Dim NombreDelArchivo As String = "PostVenta_Log_" & DateTime.Now.ToShortDateString.ToString.Replace("/", "-") & ".log"

            Dim NombreCompletoDelArchivo As String = IO.Path.Combine(sPathName, NombreDelArchivo)

            If Not IO.File.Exists(NombreCompletoDelArchivo) Then
                sErrMsg2 = vbCrLf &
                        "                        SISTEMA: " & Application.ProductName & " Version: " & Application.ProductVersion
                sErrMsg2 &= vbCrLf &
                        "                        SERVIDOR :" & mi_Servidor
                sErrMsg2 &= vbCrLf &
                       "                        SISTEMA OPERATIVO:" & My.Computer.Info.OSFullName.ToString & IIf(IntPtr.Size = 8, " 64 Bits", " 32 Bits").ToString()
                sErrMsg2 &= vbCrLf &
                        "                        RAM: " & GetMemoriaRam()
                sErrMsg2 &= vbCrLf &
                        "                        PC Name: " & My.Computer.Name
                sErrMsg2 &= vbCrLf &
                        "                        USUARIO WINDOWS: " & My.User.Name
                sErrMsg2 &= vbCrLf &
                        "                        FRAMEWORK VERSION: " & System.Runtime.InteropServices.RuntimeEnvironment.GetSystemVersion
                sErrMsg2 &= vbCrLf &
                        "                        DIRECTORIO INSTALACIÓN: " & My.Application.Info.DirectoryPath
                sErrMsg2 &= vbCrLf &
                        "                        CARGA INICIAL: " & IIf(carga_inicial = "1", "Activada", "Desactivada").ToString
                sErrMsg2 &= vbCrLf &
                        "                        SENSOR BD : " & IIf(carga_sensor = "1", "Activado", "Desactivado").ToString
            End If

            ' The writer opens in append mode, so entries from every call on the same day
            ' accumulate in one file. logfile keeps the last path written.
            Dim sw As New System.IO.StreamWriter(NombreCompletoDelArchivo, True)
            sw.WriteLine(sLogFormat & sErrMsg1)
            If sErrMsg2 <> Nothing Then
                sw.WriteLine("                        " & sErrMsg2)
            End If
            sw.Flush()
            sw.Close()
            sw.Dispose()
            logfile = NombreCompletoDelArchivo
        Catch e As Exception
            log_activo = False
        End Try
    End Sub
    Private Sub Enviar_inf_error()

    End Sub

    ''' <summary>
    ''' Formats total physical memory as text. The tier is chosen with decimal limits (1000,
    ''' 1000000, 1000000000), and the value is then divided by powers of 1024. For example,
    ''' 8589934592 bytes falls in the last tier: divided by 1024 three times it is 8, and
    ''' Convert.ToInt32 rounds it, so the result is "8.00 GB".
    ''' </summary>
    Public Function GetMemoriaRam() As String
        GetMemoriaRam = My.Computer.Info.TotalPhysicalMemory
        Dim VarString As String
        VarString = GetMemoriaRam
        Dim Cantidad_Bytes As Decimal
        Cantidad_Bytes = VarString
        If Cantidad_Bytes >= 0 And Cantidad_Bytes <= 999.999D Then
            VarString = Format(Convert.ToInt32(CDec(VarString)), "###,###,###,###,##0 bytes")
        ElseIf Cantidad_Bytes >= 1000 And Cantidad_Bytes <= 999999.999D Then
            VarString = Format(Convert.ToInt32(Cantidad_Bytes / 1024), "###,###,###,##0 KB")
        ElseIf Cantidad_Bytes >= 1000000 And Cantidad_Bytes <= 999999999.999D Then
            VarString = Format(Convert.ToInt32(Cantidad_Bytes / 1024 / 1024), "###,###,##0 MB")
        ElseIf Cantidad_Bytes >= 1000000000 Then
            VarString = Format(Convert.ToInt32(Cantidad_Bytes / 1024 / 1024 / 1024), "#,###.00 GB")
        End If
        GetMemoriaRam = VarString
    End Function

    Public Sub Error_Msgbox(mensaje As String, Optional titulo As String = "Error")
        DevComponents.DotNetBar.MessageBoxEx.Show(mensaje, titulo, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Application.DoEvents()
    End Sub

    Public Sub Info_Msgbox(mensaje As String, Optional titulo As String = "Información")
        If IsNothing(mensaje) Then
            mensaje = ""
        End If
        DevComponents.DotNetBar.MessageBoxEx.Show(mensaje, titulo, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Application.DoEvents()
    End Sub

    Public Sub Alerta_Msgbox(mensaje As String, Optional titulo As String = "Alerta")
        DevComponents.DotNetBar.MessageBoxEx.Show(mensaje, titulo, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the DialogResult as an Integer: Yes is 6, No is 7 and Cancel is 2.
    ''' </summary>
    Public Function Pregunta_Msgbox(mensaje As String, Optional titulo As String = "Confirmación") As Int32
        Dim r As DialogResult
        r = DevComponents.DotNetBar.MessageBoxEx.Show(mensaje, titulo, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
        Return r
    End Function
    ''' <summary>
    ''' Same as Pregunta_Msgbox with only Yes (6) and No (7), and a default question text.
    ''' </summary>
    Public Function PreguntaSimple_Msgbox(Optional mensaje As String = " ¿ Está Seguro ? ", Optional titulo As String = "Confirmación") As Int32
        Dim r As DialogResult
        r = DevComponents.DotNetBar.MessageBoxEx.Show(mensaje, titulo, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        Return r
    End Function

    ''' <summary>
    ''' Valor de una columna leída como texto sin espacios ("" si es nulo).
    ''' </summary>
    Friend Function Texto(ByVal valor As Object) As String
        If IsNothing(valor) OrElse IsDBNull(valor) Then Return ""
        Return valor.ToString.Trim
    End Function

    ''' <summary>
    ''' Valor de una columna leída como entero (0 si es nulo o no numérico).
    ''' </summary>
    Friend Function Numero(ByVal valor As Object) As Integer
        If IsNothing(valor) OrElse IsDBNull(valor) OrElse Not IsNumeric(valor) Then Return 0
        ' CInt rounds half to even, so "2.5" gives 2 and "3.5" gives 4.
        Return CInt(valor)
    End Function

    ''' <summary>
    ''' Returns True for any character that is not a digit, Backspace or Enter, so True marks a key
    ''' to reject rather than to accept.
    ''' </summary>
    Public Function SoloNumeros(valor As Char) As Boolean
        If (InStr("0123456789", valor) = 0 And valor <> ControlChars.Back And valor <> ControlChars.Cr) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The pattern has no IgnoreCase option, so addresses with capital letters fail. The final
    ''' label must be 2 to 4 letters. A Nothing argument makes Regex.IsMatch throw.
    ''' </summary>
    Public Function validar_Mail(ByVal sMail As String) As Boolean
        ' retorna true o false   
        Return Regex.IsMatch(sMail, "^[_a-z0-9-]+(\.[_a-z0-9-]+)*@[a-z0-9-]+(\.[a-z0-9-]+)*(\.[a-z]{2,4})$")
    End Function

    ''' <summary>
    ''' Also case-sensitive: only lowercase letters, digits and the listed symbols match before the
    ''' @. Domain labels may not start or end with a hyphen.
    ''' </summary>
    Public Function validar_Mail_Rfc5322(ByVal sMail As String) As Boolean

        Return Regex.IsMatch(sMail,
               "^[a-z0-9!#$%&'*+/=?^_`{|}~-]+(?:\.[a-z0-9!#$%&'*+/=?^_`{|}~-]+)*@(?:[a-z0-9](?:[a-z0-9-]*[a-z0-9])?\.)+[a-z0-9](?:[a-z0-9-]*[a-z0-9])?$")
    End Function
    ''' <summary>
    ''' Computes the modulo-11 check digit for a Rut given without its digit; dots are removed
    ''' first. Factors 2 to 7 repeat from the rightmost digit. For "12345678", the sum is
    ''' 8*2+7*3+6*4+5*5+4*6+3*7+2*2+1*3 = 138. Since 138 Mod 11 = 6 and 11 - 6 = 5, the result is
    ''' "5". A result of 11 becomes "0" and 10 becomes "K". Empty, non-numeric or zero input returns
    ''' Nothing.
    ''' </summary>
    Public Function dv(ByVal Rut As String) As String
        Try
            Dim Suma As Integer
            Dim Digito As String
            Rut = Rut.Trim
            Rut = Rut.Replace(".", "")
            Dim SerieFactores As String = "765432765432"
            Suma = 0
            Digito = Rut
            If Rut = "0" Or Rut = "" Then
                Return Nothing
            End If
            If Not IsNumeric(Digito) Then
                Return Nothing
            Else
                ' The string is compared with the number 0 through late binding, so "000" is also
                ' treated as zero and returns Nothing.
                If Digito = 0 Then
                    Return Nothing
                End If
            End If
            Dim largo1 As String = Digito.Length
            Dim largo2 As String = SerieFactores.Length
            Dim Multiplica, Posicion As Integer


            Suma = 0
            For Multiplica = 1 To largo1
                Dim RutItem As String = Digito.Substring(largo1 - Multiplica, 1)
                ' Indexing both strings from their ends aligns the last Rut digit with factor 2.
                ' The factor series has twelve entries, so it covers Ruts of up to twelve digits.
                Dim Cadena As String = SerieFactores.Substring(largo2 - Multiplica, 1)
                Suma += CInt(RutItem) * CInt(Cadena)
            Next
            Posicion = 11 - (Suma Mod 11)
            Dim Resultado As String
            Select Case Posicion
                Case 11
                    Resultado = "0"
                    Exit Select
                Case 10
                    Resultado = "K"
                    Exit Select
                Case Else
                    Resultado = Posicion
                    Exit Select
            End Select
            Return Resultado
        Catch ex As Exception
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' Converts stored image bytes to a Bitmap, returning Nothing for a Nothing array or for bytes
    ''' that are not a readable image.
    ''' </summary>
    Public Function Bytes2Image(ByVal bytes As Byte()) As System.Drawing.Image
        If bytes Is Nothing Then Return Nothing
        ' The stream is left open because a GDI+ Bitmap created from a stream needs that stream
        ' for as long as the image is used.
        Dim ms As New System.IO.MemoryStream(bytes)
        Dim bmp As Bitmap = Nothing
        Try
            bmp = New Bitmap(ms)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.Message)
        End Try
        Return bmp
    End Function

    ''' <summary>
    ''' Uses the standard MessageBox rather than MessageBoxEx, so it does not take the DotNetBar
    ''' styling used by the other helpers.
    ''' </summary>
    Public Sub ErrorMessage(ByVal errorMsg As String)
        MessageBox.Show(errorMsg, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub WarningMessage(ByVal warningMsg As String)
        MessageBox.Show(warningMsg, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Public m_BaseColorScheme As eOffice2007ColorScheme
    Public eColor As Color
    Public m_ColorSelected As Boolean = False
    Public colores As Integer

#Region "VARIABLES"

    Public StrCon As String
    Public codigocen, perfil, login_id, rutconexion As String
    Public codigocte, codigopag, codigocob, codigosuc, codigogru1, codigogru2, codigogru3 As String
    Public grut, gtipo, gnumero As Integer
    Public codigoban, cuenta, codigodoc, grupodoc, numerodoc, numerodoc2 As String
    Public codigodep, codigoEst As String
    Public gtipocompromiso As Integer
    ''' <summary>
    ''' Log files go to a Log folder beside the executable; ErrorLog creates the folder on first
    ''' use.
    ''' </summary>
    Public dirdellog As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "Log")
    Private rutaDocumentos As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    Private rutaMenuPeldarex As String = IO.Path.Combine(rutaDocumentos, "Peldarex\Menu_Principal")
    ''' <summary>
    ''' config.ini is read from the user's Documents folder, so each Windows user has separate host
    ''' settings.
    ''' </summary>
    Public dirini As String = rutaMenuPeldarex & "\config.ini"
    ''' <summary>
    ''' Hosts are read from config.ini ([ADMIN] and [TICKET] SERVIDOR/USER/PASS, [OBUS] URL, [API1] URL); the values the
    ''' code named are the defaults.
    ''' </summary>
    Private Function LeeHost(seccion As String, llave As String, porDefecto As String) As String
        ' A new ConfigIni reader is created for every key, so each LeeHosts call reads the file
        ' once per value.
        Return New DorriRex.ConfigIni(dirini).LeeIni(seccion, llave, porDefecto)
    End Function

    ''' <summary>
    ''' StrConTicket, StrConAdmin, UrlObus y UrlApi1 del config.ini de dirini; el menú los lee al iniciar (LeerConfiguracion).
    ''' </summary>
    Public Sub LeeHosts()
        StrConTicket = "Data Source=" & LeeHost("TICKET", "SERVIDOR", "tickets.example,49680") & ";Initial Catalog=PELDAREX_00000000;Persist Security Info=False;User ID=" & LeeHost("TICKET", "USER", "sa") & ";Password=" & LeeHost("TICKET", "PASS", "<password>") & ";Connect Timeout=40"
        StrConAdmin = "Data Source=" & LeeHost("ADMIN", "SERVIDOR", "admin.example,57209") & ";Initial Catalog=AutoServicio;Persist Security Info=False;User ID=" & LeeHost("ADMIN", "USER", "sa") & ";Password=" & LeeHost("ADMIN", "PASS", "<password>") & ";Connect Timeout=40"
        UrlObus = LeeHost("OBUS", "URL", "https://auth.example")
        UrlApi1 = LeeHost("API1", "URL", "https://api1.example")
    End Sub

    Private log_activo As Boolean
    Public tablatemp As String
    Public passencryp, passencrypGuardada As String
    Public monto As Long
    Public serie As String
    Public fpago, banco As Integer
    Public fechav, fechamov, fechadoc, fechaven, fecharec As DateTime
    Public montosugerido As Long
    Public debe As Long
    Public rut As Integer
    Public nombreCli As String
    Public version_Sistema As String = ""
    Public idanticipo, exan As Integer
    Public sErrorTime As String
    Public sLogFormat As String
    Public logfile As String
    Public StrConTicket As String
    ''' <summary>
    ''' This string is built once, when the module's fields are initialised. Assigning mi_Servidor,
    ''' bd_new, user or pass later does not change it; BuildConnString builds from the current
    ''' values instead.
    ''' </summary>
    Public StrConNew = "Data Source=" + mi_Servidor + ";Initial Catalog=" & bd_new & ";Persist Security Info=False;User ID=" & user & ";Password=" & pass & ";Connect Timeout=30"
    Public StrConAdmin
    Public UrlObus As String
    Public UrlApi1 As String
    Public StrConNewArchivos = "Data Source=" + mi_Servidor + ";Initial Catalog=" & bd_new_archivos & ";Persist Security Info=False;User ID=" & user & ";Password=" & pass & ";Connect Timeout=30"
    ''' <summary>
    ''' Starts with no rows (upper bound -1 in the first dimension) and six columns per row.
    ''' </summary>
    Public arraypagos(-1, 5) As String
    Public arrayexcedentes(-1, 2) As String
    Public arraydepositos(1, 4) As String
    Public informar_errores As Boolean = True
    Public paso As Integer
    Public mi_Servidor As String
    Public user As String
    Public pass As String
    Public puerto As Integer
    Public carga_sensor As Integer '  0 - Desactivado   1- Activado
    Public time_sensor As Integer
    Public proxy As Boolean = False
    Public myProxy As System.Net.WebProxy
    Public show_tray As Integer  ' 0 - Desactivado   1- Activado
    Public carga_inicial As Integer ' 0 - Desactivado   1- Activado
    Public bdempresa As String
    Public rutempresa As String
    Public hosts As String
    Public server_version As String
    Public mensaje_ex As String = ""
    Public msjballoon1, msjballoon2 As String
    Public m_AlertOnLoad As Balloon
    Public nuevo_registro As Boolean = False
    Public default_printer As String
    Public imp_doc_elec As String
    Public imp_bol_elec As String
    Public retornoString As String
    Public retornoString2 As String
    Public retornoInteger As Integer
    Public edicion_rapida As Boolean
    Public abridoc As Boolean = False
    Public abrir_comprobante As Boolean = False
    Public form_close As Boolean = False
    Public formsocios As Boolean = False
    Public formInformeGestion As Boolean = False
    Public forminscripciones As Boolean = False
    Public rutformsocio As Integer = 0
    Public rutinscripcion As Integer = 0
    Public txtrutCliente_G As String
    Public txtdircte_G As String
    Public txtfoncte_G As String
    Public txtfaxcte_G As String
    Public txtCiudad_G As String
    Public cmbregcte_G As String
    Public cmbciucte_G As String
    Public cmbcomcte_G As String
    Public uni_import As String
    Public uni_export As String
    Public existecorrelativo As Boolean = False
    Public Tipo_Analisis As Integer
    Public lanomina As Integer
    ''' <summary>
    ''' Set by ConexionOK when the server flags this session with estado 1; once True, ConexionOK
    ''' stops checking for signals.
    ''' </summary>
    Public terminarapp As Boolean = False

    Public Lista_programas As New DataTable
    Public sqls As New DataTable
    ''' <summary>
    ''' Identifies this application in the Log and LogSistema rows and in the ConexionOK filters.
    ''' </summary>
    Private sistema As String = "PostVenta"

    Public nuevo_registro_ok As Boolean
    Public mensajes_exp() As String
    Public exmessage As String = ""
    ''' <summary>
    ''' Counts SqlExceptions in ConexionOK; it is reset as soon as it reaches 1.
    ''' </summary>
    Private count_errores As Integer
    ''' <summary>
    ''' Its Id is the hostprocess value matched against sys.sysprocesses, so it must be set before
    ''' Insertar_Log or ConexionOK run.
    ''' </summary>
    Public Miproceso As Process ' proceso donde corre la aplicación
    Public msgusr As String
    Public proxydefault As Boolean = False

    Public numerocaso As String
    Public numerogestioncaso As String
    Public numcasoGestion As String
    Public folio As String = ""
    Public abrircaso As Boolean = False
    Public abrirgestioncaso As Boolean = False
    Public abrirgestiongrilla As Boolean = False

    Public empresa_id As Integer
    Public argumentosLogin As String
    'variable buscar rut empresa
    Public rutEmpresaBuscar As Integer
    Public rutClienteBuscar As String = "0"
    Public idEmpresaBuscar As Integer = 0
    Public nomEmpresaBuscar As String
    Public dvEmpresaBuscar As String
    Public UsuarioBuscar As String
    Public usuarioNuevo As Boolean = False


    ''''''''''''''CONFIGURAR EMPRESA NUEVA'''''''''''''
    Public lookupEmpresaConfigurar As Boolean = False
    Public nuevaEmpresa As Boolean = False
    Public muestraMensajeEmpresa As Boolean = False
    Public rutEmpresaConfigurar As Integer
    Public bd_ori As String
    Public bd_new As String
    Public bd_new_archivos As String
    Public datos_empresa As Dictionary(Of String, String)
    Public idUsuarioEmpresa As Integer = 0
    Public idContratoUsuarioEmpresa As Integer = 0
    Public tokenUsuario As String = ""
    Public codigoRecuperacionContraseña As String = ""
    Public rutempresaUsuario As String
#End Region

End Module
End Namespace
