Imports DevComponents.DotNetBar

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' El gemelo de entradaSistema para el ingreso Obus: antes de abrir el módulo revisa el
    ''' contrato elegido (activo, sin bloqueo comercial, el usuario activo en él, con la empresa
    ''' activa, el módulo contratado y activo para el usuario en esa empresa) y el perfil del módulo
    ''' que trae el token (0 = sin acceso). Luego, como entradaSistema: versión de la base, instalador
    ''' si falta el ejecutable, registro de la sesión y arranque del módulo.
    ''' </summary>
    Private Sub EntradaSistemaPorObus(obus As ClsObusAuthentication, nomSistema As String, sistema As String, ByRef ubicacion As String,
                                      strCon As String, idModulo As Integer)
        If Not ConexionOK(True, "Master") Then Exit Sub

        Dim idContrato As Integer = 0
        Dim idEmpresa As Integer = 0
        Dim idUsuario As Integer = 0
        If Not IsNothing(obus.ContratoSeleccionado) Then idContrato = obus.ContratoSeleccionado.IdContrato
        If Not IsNothing(obus.EmpresaSeleccionada) Then idEmpresa = obus.EmpresaSeleccionada.IdEmpresa
        If Not IsNothing(obus.UsuarioAutenticado) AndAlso Not IsNothing(obus.UsuarioAutenticado.Usuario) Then
            idUsuario = obus.UsuarioAutenticado.Usuario.IdUsuario
        End If

        Dim motivo As String = ""
        Try
            motivo = MotivoContrato(idUsuario, idContrato)
            If motivo <> "" Then Exit Try
            If Not contrato.ValidarActivoEmpresa(idContrato, idEmpresa) Then
                motivo = "Empresa no activa en el contrato, contacte administrador"
            ElseIf Not contrato.ValidarModuloContrato(idContrato, idModulo) Then
                motivo = "Módulo no contratado, contacte administrador"
            ElseIf Not contrato.ValidarActivoModuloUsuario(idUsuario, idContrato, idEmpresa, idModulo) Then
                motivo = "Usuario no tiene acceso al sistema, contacte administrador"
            End If
        Catch ex As Exception
            motivo = "No fue posible validar el contrato: " & ex.Message
        End Try
        If motivo = "" AndAlso Val(ClsObusAuthentication.IntentarObtenerPerfilValor(obus, sistema, "0")) = 0 Then
            motivo = "Usuario no tiene acceso al sistema, contacte administrador"
        End If
        If motivo <> "" Then
            MessageBoxEx.Show(motivo, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim baseDatos As New DorriRex.Conexion(strCon)
        Dim tablaVersion As String = IIf(sistema = "fin", "cob", sistema) & "Parametros"
        Dim verBD As String = baseDatos.ObtenerValor("SELECT version FROM " & tablaVersion)
        baseDatos.CerrarBD()

        Dim str As String = nomSistema & ".exe"
        ' Sesión única por usuario, como en entradaSistema.
        If Not VerUsuario(sistema) Then Exit Sub
        If Not IO.File.Exists(ubicacion & str) Then
            Dim msgSist As String = MessageBoxEx.Show("Sistema NO Instalado" + vbCrLf +
                $"¿Desea Instalar el Sistema {nomSistema}?",
                    "Instalar Modulo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If msgSist = vbYes Then
                Dim nomInst As String = IIf(sistema = "apro", "APB", sistema.ToUpper)
                Process.Start("C:\Program Files (x86)\Alremex\Actualizador\IxmeRex.exe", (nomInst & "&&&" & verBD & "&&&" & "INS"))
                Application.DoEvents()
            End If
            Exit Sub
        End If

        elUsuarioObus = New ClsUsuariosMenu(strCon)
        empresa_id = Val(rutempresaUsuario)
        If elUsuarioObus.CreaTabla(empresa_id.ToString, login_id, sistema, procidencrypt) Then
            If passencryp = "" Then
                passencryp = passencrypGuardada
            End If
            argumentosLogin = sistema & login_id & "&&&" & mi_Servidor & "&&&" & user & "&&&" & passencryp
            Process.Start(ubicacion & str, argumentosLogin)
            Application.DoEvents()
            WindowState = FormWindowState.Minimized
        End If
    End Sub

    ''' <summary>
    ''' Las revisiones del contrato mismo y del usuario en él (activo, sin bloqueo comercial, usuario
    ''' activo), con sus mensajes; "" si pasa. Deja en contrato el ClsContrato de AutoServicio. El
    ''' ingreso tradicional las corre sobre el contrato del usuario (ClsUsuariosMenu.idContrato).
    ''' </summary>
    Private Function MotivoContrato(idUsuario As Integer, idContrato As Integer) As String
        Try
            contrato = New ClsContrato(StrConAdmin)
            If Not contrato.ValidarContrato(idContrato) Then Return "Contrato no activo, contacte administrador"
            If contrato.ValidarBloqueoComercial(idContrato) Then Return "Contrato con bloqueo comercial, contacte administrador"
            If Not contrato.ValidarActivoUsuarioContrato(idUsuario, idContrato) Then Return "Usuario no activo en el contrato, contacte administrador"
            Return ""
        Catch ex As Exception
            Return "No fue posible validar el contrato: " & ex.Message
        End Try
    End Function

End Class
End Namespace
