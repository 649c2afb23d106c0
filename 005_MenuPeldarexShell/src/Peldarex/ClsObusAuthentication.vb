Imports Peldarex.ObusTokenV2
Imports Peldarex.ObusTokenV2.Client
Imports Peldarex.ObusTokenV2.User
Imports Peldarex.ObusTokenV2.User.Entities
Imports Peldarex.ObusTokenV2.Utils
Imports System.Net.Http
Imports System.Text

Namespace Peldarex
Public Class ClsObusAuthentication

    ' HttpClient compartido: socket-safe y con timeout configurado.
    ' Se crea una sola vez por instancia de aplicación.
    Private Shared ReadOnly _httpClient As HttpClient = CrearHttpClient()

    Private Shared Function CrearHttpClient() As HttpClient
        Dim client = New HttpClient()
        client.Timeout = TimeSpan.FromSeconds(15)
        client.DefaultRequestHeaders.ConnectionClose = False
        Return client
    End Function


    Private _obusToken As String = ""
    Friend Property Token As String
        Get
            Return _obusToken
        End Get
        Private Set(value As String)
            _obusToken = value
        End Set
    End Property

    Private _ObusClienteAutenticado As New ObusTokenV2.Client.ObusTokenV2ClientData
    Friend Property ClienteAutenticado As ObusTokenV2.Client.ObusTokenV2ClientData
        Get
            Return _ObusClienteAutenticado
        End Get
        Private Set(value As ObusTokenV2.Client.ObusTokenV2ClientData)
            _ObusClienteAutenticado = value
        End Set
    End Property

    Private _ObusUsuarioAutenticado As New ObusTokenV2.User.ObusTokenV2UserData
    Friend Property UsuarioAutenticado As ObusTokenV2.User.ObusTokenV2UserData
        Get
            Return _ObusUsuarioAutenticado
        End Get
        Private Set(value As ObusTokenV2.User.ObusTokenV2UserData)
            _ObusUsuarioAutenticado = value
        End Set
    End Property

    Friend ReadOnly Property UsuarioAutenticadoOk As Boolean
        Get
            Return Not IsNothing(UsuarioAutenticado) AndAlso UsuarioAutenticado.DataOk
        End Get
    End Property

    Friend ReadOnly Property UsuarioSuper As Boolean
        Get
            Return Not IsNothing(UsuarioAutenticado) AndAlso UsuarioAutenticado.DataOk AndAlso UsuarioAutenticado.Usuario.TipoUsuario.Equals("SUPER")
        End Get
    End Property

    Friend ReadOnly Property UsuarioAdmnistrador As Boolean
        Get
            Return Not IsNothing(UsuarioAutenticado) AndAlso UsuarioAutenticado.DataOk AndAlso
                   Not IsNothing(ContratoSeleccionado) AndAlso
                   ContratoSeleccionado.Rol = "ADM"
        End Get
    End Property

    Private _ObusEmpresaSeleccionada As New UsuarioEmpresa
    Friend Property EmpresaSeleccionada As UsuarioEmpresa
        Get
            Return _ObusEmpresaSeleccionada
        End Get
        Private Set(value As UsuarioEmpresa)
            _ObusEmpresaSeleccionada = value
        End Set
    End Property

    Private _ObusContratoSeleccionado As New UsuarioContrato
    Friend Property ContratoSeleccionado As UsuarioContrato
        Get
            Return _ObusContratoSeleccionado
        End Get
        Private Set(value As UsuarioContrato)
            _ObusContratoSeleccionado = value
        End Set
    End Property


    Private _Api1 As New ClsApi1AutoServicio
    Friend Property Api1AutoServicio As ClsApi1AutoServicio
        Get
            Return _Api1
        End Get
        Private Set(value As ClsApi1AutoServicio)
            _Api1 = value
        End Set
    End Property

    Friend Enum LimpiarModalidad
        Todo
        AutoServicioEntidades
        AutenticacionToken
        EmpresaContratoSeleccionado
        EmpresaSeleccionada
        ContratoSeleccionado
    End Enum
    Friend Sub Limpiar(modo As LimpiarModalidad)
        Select Case modo

            Case LimpiarModalidad.Todo
                Token = ""
                ClienteAutenticado.ClearAll()
                UsuarioAutenticado.ClearAll()
                Api1AutoServicio.Limpiar(ClsApi1AutoServicio.Api1LimpiarModalidad.Todo)

                EmpresaSeleccionada = New UsuarioEmpresa
                ContratoSeleccionado = New UsuarioContrato

            Case LimpiarModalidad.AutoServicioEntidades
                Api1AutoServicio.Limpiar(ClsApi1AutoServicio.Api1LimpiarModalidad.Todo)

            Case LimpiarModalidad.AutenticacionToken
                Token = ""
                ClienteAutenticado.ClearAll()
                UsuarioAutenticado.ClearAll()

            Case LimpiarModalidad.EmpresaSeleccionada
                EmpresaSeleccionada = New UsuarioEmpresa

            Case LimpiarModalidad.ContratoSeleccionado
                ContratoSeleccionado = New UsuarioContrato

            Case LimpiarModalidad.EmpresaContratoSeleccionado
                EmpresaSeleccionada = New UsuarioEmpresa
                ContratoSeleccionado = New UsuarioContrato

        End Select
    End Sub
    Friend Sub SeleccionarEmpresa(idEmpresa As Integer, idContrato As Integer, numeroLegal As String)
        Try
            Limpiar(LimpiarModalidad.EmpresaSeleccionada)
            If UsuarioAutenticadoOk = False Then Throw New Exception("Usuario no autenticado.")
            If UsuarioSuper Then
                EmpresaSeleccionada = New UsuarioEmpresa With {.IdContrato = idContrato, .IdEmpresa = idEmpresa, .NumLegal = numeroLegal, .RepLegal = True, .Modulos = New List(Of UsuarioModulo)}
            Else
                EmpresaSeleccionada = New UsuarioEmpresa With {.IdContrato = idContrato, .IdEmpresa = idEmpresa, .NumLegal = numeroLegal, .RepLegal = True, .Modulos = New List(Of UsuarioModulo)}
            End If
            If IsNothing(EmpresaSeleccionada) = True Then Throw New Exception("Empresa no encontrada.")
        Catch ex As Exception
            Limpiar(LimpiarModalidad.EmpresaSeleccionada)
            Throw New Exception("Error. No se pudo seleccionar empresa. " + ex.Message)
        End Try
    End Sub

    Friend Sub SeleccionarContrato(idContrato As Integer)
        Try
            Limpiar(LimpiarModalidad.ContratoSeleccionado)
            If UsuarioAutenticadoOk = False Then Throw New Exception("Usuario no autenticado.")
            If UsuarioSuper Then
                ContratoSeleccionado = New UsuarioContrato With {.Activo = True, .IdContrato = idContrato, .Rol = "SUPER"}
            Else
                ContratoSeleccionado = UsuarioAutenticado.Usuario.UsuarioContratos.FirstOrDefault(Function(x) x.IdContrato = idContrato)
            End If
            If IsNothing(ContratoSeleccionado) = True Then Throw New Exception("Contrato no encontrado.")
        Catch ex As Exception
            Limpiar(LimpiarModalidad.ContratoSeleccionado)
            Throw New Exception("Error. No se pudo seleccionar contrato. " + ex.Message)
        End Try
    End Sub

    Friend Function ActualizarApi1AutoServicio(ByRef errorMsg As String) As Boolean
        ActualizarApi1AutoServicio = False
        errorMsg = ""
        If UsuarioAutenticadoOk Then
            If UsuarioSuper Then
                ActualizarApi1AutoServicio = Api1AutoServicio.ActualizarComoSuperUsuario(Token, UsuarioAutenticado.Usuario.IdUsuario, errorMsg)
            Else
                ActualizarApi1AutoServicio = Api1AutoServicio.Actualizar(Token, UsuarioAutenticado.Usuario.IdUsuario, errorMsg)
            End If
        Else
            errorMsg = "Usuario no autenticado."
        End If

    End Function

    Friend Sub Logout()
        Limpiar(LimpiarModalidad.Todo)
    End Sub

    Public Shared Function IntentarObtenerPerfilValor(ByRef obusRef As ClsObusAuthentication, modulo As String, defaultValue As String) As String
        IntentarObtenerPerfilValor = defaultValue
        Try
            If IsNothing(obusRef) Then Throw New Exception("Error. obusRef es nothing.")
            If IsNothing(obusRef.EmpresaSeleccionada) Then Throw New Exception("Error. obusRef.UsuarioAutenticadio es nothing.")
            If IsNothing(obusRef.EmpresaSeleccionada.Modulos) Then Throw New Exception("Error. obusRef.UsuarioAutenticadio.Modulos es nothing.")
            Dim moduloXml = obusRef.EmpresaSeleccionada.Modulos.FirstOrDefault(Function(x) x.Modulo.Equals(modulo, StringComparison.InvariantCultureIgnoreCase))
            If IsNothing(moduloXml) OrElse IsNothing(moduloXml.Perfil) Then Throw New Exception("Error. Modulo no encontrado.")

            ' ultimo parametro es el valor(en nuestro caso).
            If moduloXml.Perfil.Split("|").Length = 3 Then IntentarObtenerPerfilValor = moduloXml.Perfil.Substring(moduloXml.Perfil.LastIndexOf("|") + 1)
            If IsNothing(IntentarObtenerPerfilValor) OrElse IsNumeric(IntentarObtenerPerfilValor) = False Then IntentarObtenerPerfilValor = defaultValue

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Function

    Friend Async Function Login(tokenObus As String) As Threading.Tasks.Task(Of Boolean)
        Try
            Limpiar(LimpiarModalidad.Todo)
            Dim tokenFormateado As String = ""
            ObusTokenV2Converter.TryFormatRawTokenV2(tokenObus, tokenFormateado)
            Token = tokenFormateado
            tokenUsuario = Token

            'cliente
            ClienteAutenticado = ObusTokenV2ClientDataProvider.Get(Token)

            'usuario
            UsuarioAutenticado = ObusTokenV2.User.ObusTokenV2UserDataProvider.Get(Token)

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Return UsuarioAutenticadoOk
    End Function

    Public Async Function ObtenerTokenAsync(mail As String, contrasena As String) As Task(Of String)

        Dim userJson = "{""clientId"":""YOUR_CLIENT_ID"",""clientSecret"":""YOUR_CLIENT_SECRET"",""userId"":" & Newtonsoft.Json.JsonConvert.ToString(If(mail, "")) & ",""userPassword"":" & Newtonsoft.Json.JsonConvert.ToString(If(contrasena, "")) & "}"
        Try

            Using stringContent = New StringContent(userJson, System.Text.Encoding.UTF8, "application/json")
                ' Reusar el cliente compartido.
                Using Response = Await _httpClient.PostAsync(UrlObus & "/oauth2/v2/client_credentials/get_token", stringContent).ConfigureAwait(False)
                    Return Await Response.Content.ReadAsStringAsync().ConfigureAwait(False)
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try

    End Function

End Class
End Namespace
