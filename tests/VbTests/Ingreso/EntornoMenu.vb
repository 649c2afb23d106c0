Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Peldarex
Imports TestSupport

''' <summary>
''' El menú como lo crea el programa, contra el sustituto de SQL Server: config.ini propio en una carpeta
''' temporal, filas propias de cada prueba y los cuadros de mensaje cerrados y leídos.
''' </summary>
Friend Module EntornoMenu

    Friend ReadOnly Property Sql As ServidorSqlPrueba
        Get
            Return ServidorSqlPrueba.Compartido
        End Get
    End Property

    ''' <summary>
    ''' Carpeta temporal con un config.ini que apunta al sustituto; el menú lee y escribe ahí.
    ''' </summary>
    Friend Function PrepararConfig(Optional tipo As Integer = 0, Optional rutCliente As String = "") As String
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "menuprueba-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        MdlVariables.dirini = Path.Combine(carpeta, "config.ini")
        File.WriteAllText(MdlVariables.dirini,
            "[CONEXION]" & vbLf &
            "TIPO=" & tipo & vbLf &
            "SERVIDOR=" & Sql.Servidor & vbLf &
            "USER=sa" & vbLf &
            "PASS=" & Encriptar("prueba") & vbLf &
            "RUTCLIENTE=" & rutCliente & vbLf)
        Return carpeta
    End Function

    Friend Function NuevoMenu() As FrmMenuPrincipal
        Dim f As New FrmMenuPrincipal()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Friend Sub Ejecutar(catalogo As String, sql As String, ParamArray valores() As Object)
        Using cn As New SqlConnection(EntornoMenu.Sql.CadenaConexion(catalogo))
            cn.Open()
            Using cmd As New SqlCommand(sql, cn)
                For i As Integer = 0 To valores.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, valores(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function Valor(catalogo As String, sql As String, ParamArray valores() As Object) As Object
        Using cn As New SqlConnection(EntornoMenu.Sql.CadenaConexion(catalogo))
            cn.Open()
            Using cmd As New SqlCommand(sql, cn)
                For i As Integer = 0 To valores.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, valores(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Corre la acción y cierra cada cuadro modal que abra, con la respuesta dada; devuelve sus textos.
    ''' </summary>
    Friend Function Mensajes(accion As Action, Optional respuesta As DialogResult = DialogResult.OK) As List(Of String)
        Dim textos As New List(Of String)
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.Modal Then
                                           textos.Add(TextoDe(f))
                                           f.DialogResult = respuesta
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Try
            accion()
            Application.DoEvents()
        Finally
            reloj.Stop()
            reloj.Dispose()
        End Try
        Return textos
    End Function

    Private Function TextoDe(f As Form) As String
        Dim partes As New List(Of String) From {f.Text}
        For Each fi In f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            If fi.FieldType Is GetType(String) Then partes.Add(CStr(fi.GetValue(f)))
        Next
        Return String.Join(" | ", partes)
    End Function

    Friend Function Control(Of T As Control)(f As Form, nombre As String) As T
        Return DirectCast(f.Controls.Find(nombre, True).Single(), T)
    End Function

    Friend Function Campo(f As Object, nombre As String) As Object
        Return f.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>
    ''' Un clic en una etiqueta u otro control sin PerformClick pasa por su evento Click.
    ''' </summary>
    Friend Sub Clic(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Atiende los eventos del menú hasta que se cumpla la condición o pasen los segundos; devuelve si se cumplió.
    ''' </summary>
    Friend Function Esperar(condicion As Func(Of Boolean), Optional segundos As Integer = 20) As Boolean
        Dim limite = Date.Now.AddSeconds(segundos)
        Do Until condicion()
            If Date.Now > limite Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Una tecla escrita en un control pasa por su evento KeyPress, como la del teclado.
    ''' </summary>
    Friend Sub Tecla(c As Control, tecla As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(tecla)})
    End Sub

    ''' <summary>
    ''' Un clic en un ítem (mosaico) pasa por su evento Click, como el clic del mouse.
    ''' </summary>
    Friend Sub ClicItem(item As Object)
        item.GetType().GetMethod("RaiseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item, Nothing)
    End Sub

End Module
