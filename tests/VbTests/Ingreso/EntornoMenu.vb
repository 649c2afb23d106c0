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
    ''' Carpeta temporal con un config.ini que apunta a los sustitutos ([CONEXION], y [ADMIN], [TICKET], [OBUS] y [API1]
    ''' que el menú lee al iniciar); el menú lee y escribe ahí.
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
            "RUTCLIENTE=" & rutCliente & vbLf &
            "[ADMIN]" & vbLf & "SERVIDOR=" & Sql.Servidor & vbLf & "USER=sa" & vbLf & "PASS=prueba" & vbLf &
            "[TICKET]" & vbLf & "SERVIDOR=" & Sql.Servidor & vbLf & "USER=sa" & vbLf & "PASS=prueba" & vbLf &
            "[OBUS]" & vbLf & "URL=" & ServidorWebPrueba.Compartido.Url & vbLf &
            "[API1]" & vbLf & "URL=" & ServidorWebPrueba.Compartido.Url & vbLf)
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

    ''' <summary>
    ''' El módulo instalado: el sustituto con el nombre del módulo en una carpeta propia, que anota sus argumentos en
    ''' args.txt. Devuelve la carpeta, con separador final, para la caché de sistemas instalados.
    ''' </summary>
    Friend Function InstalarModulo(nombre As String) As String
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "modulos-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(EntornoMenu).Assembly.Location), "Modulo.exe"), IO.Path.Combine(carpeta, nombre & ".exe"))
        Environment.SetEnvironmentVariable("PELDAREX_MODULO_ARGS", IO.Path.Combine(carpeta, "args.txt"))
        Return carpeta & IO.Path.DirectorySeparatorChar
    End Function

    Friend Sub DesinstalarModulos()
        MdlCacheSistemas.InvalidarCache()
        Environment.SetEnvironmentVariable("PELDAREX_MODULO_ARGS", Nothing)
    End Sub

    Private ReadOnly azar As New Random()

    Friend Function Numero(minimo As Integer, maximo As Integer) As Integer
        SyncLock azar
            Return azar.Next(minimo, maximo)
        End SyncLock
    End Function

    ''' <summary>
    ''' Un administrador con contrato (cupos dados), clave en la plataforma y una empresa asignada.
    ''' </summary>
    Friend Class Admin
        Public Login As String = "a" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
        Public Clave As String = "claveAdm"
        Public RutCliente As String = Numero(1000000, 9999999).ToString
        Public IdContrato As Integer = Numero(100000, 999999)
        Public RutEmpresa As Integer = Numero(10000000, 99999999)
    End Class

    Friend Function CrearAdmin(maxEmpresas As Integer, maxUsuarios As Integer, Optional desdePlantilla As Boolean = False) As Admin
        Dim a As New Admin
        Ejecutar("AutoServicio", "INSERT INTO Contratos (idContrato, rutCliente, activoContrato, bloqueoComercial) VALUES (@p0, @p1, 1, 0)", a.IdContrato, a.RutCliente)
        Ejecutar("AutoServicio", "INSERT INTO ContratosDetallesErp (idContrato, maxEmpresas, maxUsuarios) VALUES (@p0, @p1, @p2)", a.IdContrato, maxEmpresas, maxUsuarios)
        Ejecutar("AutoServicio", "INSERT INTO UsuariosAutenticacion (idTipoUsuario, loginUsuario, claveUsuario) VALUES (2, @p0, @p1)", a.Login, a.Clave)
        Dim idUsuario As Integer = CInt(Valor("AutoServicio", "SELECT idUsuario FROM UsuariosAutenticacion WHERE loginUsuario = @p0", a.Login))
        Ejecutar("AutoServicio", "INSERT INTO UsuariosContratos (idUsuario, idContrato, idRol, activoContrato) VALUES (@p0, @p1, 2, 1)", idUsuario, a.IdContrato)
        Ejecutar("PELDAREX", "INSERT INTO Usuarios (login, clave, rutcliente, admin, superADM, idUsuario, idContrato) VALUES (@p0, @p1, @p2, 1, 0, @p3, @p4)",
                 a.Login, a.Clave, a.RutCliente, idUsuario, a.IdContrato)
        Ejecutar("PELDAREX", "INSERT INTO Empresas (rut, dv, empresa, rut_cliente, id_contrato) VALUES (@p0, @p1, @p2, @p3, @p4)",
                 a.RutEmpresa, dv(a.RutEmpresa.ToString), "Empresa " & a.RutEmpresa, a.RutCliente, a.IdContrato)
        Ejecutar("PELDAREX", "INSERT INTO EmpresasUsr (rut, usuario) VALUES (@p0, @p1)", a.RutEmpresa, a.Login)
        If desdePlantilla Then
            Ejecutar("PELDAREX", "EXEC nueva_empresa 'PLANTILLA', @p0", a.RutEmpresa.ToString)
            Ejecutar("PELDAREX", "EXEC nueva_empresa_archivo 'PLANTILLA', @p0", a.RutEmpresa.ToString)
        Else
            Ejecutar("master", "CREATE DATABASE PELDAREX_" & a.RutEmpresa)
        End If
        Return a
    End Function

    ''' <summary>
    ''' Una empresa nueva del cliente, asignada al usuario, con su base PELDAREX_rut; devuelve su rut.
    ''' </summary>
    Friend Function AsignarEmpresa(login As String, rutCliente As String) As Integer
        Dim rutEmpresa As Integer = Numero(10000000, 99999999)
        Ejecutar("PELDAREX", "INSERT INTO Empresas (rut, dv, empresa, rut_cliente) VALUES (@p0, @p1, @p2, @p3)", rutEmpresa, dv(rutEmpresa.ToString), "Empresa " & rutEmpresa, rutCliente)
        Ejecutar("PELDAREX", "INSERT INTO EmpresasUsr (rut, usuario) VALUES (@p0, @p1)", rutEmpresa, login)
        Ejecutar("master", "CREATE DATABASE PELDAREX_" & rutEmpresa)
        Return rutEmpresa
    End Function

    ''' <summary>
    ''' El menú con su config.ini; ingreso tradicional, empresa y, si se pide, la configuración.
    ''' </summary>
    Friend Function Entrar(a As Admin, Optional configurar As Boolean = True, Optional iniExtra As String = "") As FrmMenuPrincipal
        PrepararConfig(0, a.RutCliente)
        If iniExtra <> "" Then IO.File.AppendAllText(dirini, iniExtra)
        Dim f = NuevoMenu()
        Assert.Empty(Ingresar(f, a.Login, a.Clave))
        Assert.Empty(Mensajes(Sub() f.btnIngresarCliente.PerformClick()))
        Assert.Same(f.PageModulos, f.PageSlider1.SelectedPage)
        If configurar Then
            Assert.Empty(Mensajes(Sub() Clic(f.navConfigurar)))
            Assert.Same(f.PageConfigurar, f.PageSlider1.SelectedPage)
        End If
        Return f
    End Function

    Friend Function Ingresar(f As FrmMenuPrincipal, login As String, clave As String) As List(Of String)
        f.LoginTxtUser.Text = login
        f.LoginTxtPassword.Text = clave
        Return Mensajes(Sub() f.LoginBtnIngresar.PerformClick())
    End Function

    ''' <summary>
    ''' Contrato propio en AutoServicio con una empresa, el módulo dado (Ventas, 1, si no) contratado y activo para un
    ''' usuario Obus (empleado, o del tipo dado: 1 SUPER), la empresa en PELDAREX y su base PELDAREX_rut.
    ''' </summary>
    Friend Function CrearContratoObus(bloqueado As Boolean, ByRef idContrato As Integer, ByRef rutEmpresa As Integer, Optional tipoUsuario As Integer = 3, Optional modulo As Integer = 1) As String
        Dim login As String = "o" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
        idContrato = Numero(10000000, 99999999)
        rutEmpresa = Numero(10000000, 99999999)
        Ejecutar("AutoServicio", "INSERT INTO Contratos (idContrato, rutCliente, activoContrato, bloqueoComercial) VALUES (@p0, 7700, 1, @p1)", idContrato, If(bloqueado, 1, 0))
        Dim idEmpresa As Integer = Valor("AutoServicio", "INSERT INTO ContratosEmpresas (idContrato, numeroLegal, dv, razonSocial, activo) VALUES (@p0, @p1, @p2, @p3, 1); SELECT CAST(SCOPE_IDENTITY() AS int)",
                                         idContrato, rutEmpresa.ToString, dv(rutEmpresa.ToString), "Empresa Obus " & rutEmpresa)
        Ejecutar("AutoServicio", "INSERT INTO ContratosModulos (idContrato, codModulo) VALUES (@p0, @p1)", idContrato, modulo)
        ' La Api1 entrega como instancia del contrato el servidor cuyo PELDAREX guarda sus empresas.
        Ejecutar("PELDAREX", "INSERT INTO Empresas (rut, dv, empresa, rut_cliente, id_contrato) VALUES (@p0, @p1, @p2, 7700, @p3)", rutEmpresa, dv(rutEmpresa.ToString), "Empresa Obus " & rutEmpresa, idContrato)
        Dim idUsuario As Integer = Valor("AutoServicio", "INSERT INTO UsuariosAutenticacion (loginUsuario, claveUsuario, idTipoUsuario) VALUES (@p0, 'Clave-123', @p1); SELECT CAST(SCOPE_IDENTITY() AS int)", login, tipoUsuario)
        Ejecutar("AutoServicio", "INSERT INTO UsuariosContratos (idUsuario, idContrato, idRol, activoContrato) VALUES (@p0, @p1, 3, 1)", idUsuario, idContrato)
        Ejecutar("AutoServicio", "INSERT INTO UsuariosEmpresas (idUsuario, idEmpresa, idModulo, idContrato, activoModulo, idPerfil) VALUES (@p0, @p1, @p2, @p3, 1, 1)", idUsuario, idEmpresa, modulo, idContrato)
        Ejecutar("master", "CREATE DATABASE PELDAREX_" & rutEmpresa)
        Return login
    End Function

    ''' <summary>
    ''' Ingreso Obus hasta la página de contrato y empresa; elige la empresa del contrato (el primero, o el dado) y pulsa
    ''' Ingresar.
    ''' </summary>
    Friend Function IngresarObus(f As FrmMenuPrincipal, login As String, Optional idContrato As Integer = 0) As List(Of String)
        Dim textos = Ingresar(f, login, "Clave-123")
        Assert.Empty(textos)
        Assert.Same(f.PageSliderContratoEmpresa, f.PageSlider1.SelectedPage)
        If idContrato <> 0 Then f.contratoEmpresaCmbNumeroContrato.SelectedValue = idContrato
        textos.AddRange(Mensajes(Sub() f.txtContratoEmpresaBuscar.Controls.OfType(Of Button).First().PerformClick()))
        f.contratoEmpresaCmbEmpresas.DroppedDown = False
        f.contratoEmpresaCmbEmpresas.SelectedIndex = 0
        textos.AddRange(Mensajes(Sub() f.contratoEmpresaBtnIngresar.PerformClick()))
        Return textos
    End Function

End Module
