' A credential prompt that reports back to its host through two callbacks. Enter on the accept
' button, or a click on it, runs ProcesarCredenciales. That method blocks on Login and then checks
' the role. acceptAction runs only for a SUPER user. closeAction runs on cancel or when the role
' is lower. A failed login clears the fields and keeps the prompt open.
Namespace Peldarex
Public Class paChallenge
    Private closeAction As Action
    Private acceptAction As Action
    ''' <summary>
    ''' Shared authentication object; UsuarioAutenticado is read only after Login returns True.
    ''' </summary>
    Private ReadOnly obusRef As ClsObusAuthentication


    Sub New(closeAction As Action, acceptAction As Action, obusRef As ClsObusAuthentication)
        InitializeComponent()
        Me.closeAction = closeAction
        Me.acceptAction = acceptAction
        Me.obusRef = obusRef
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ProcesarCredenciales()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        closeAction.Invoke()
    End Sub

    Private Sub txtUsuario_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtClave.KeyPress, txtUsuario.KeyPress, btnAceptar.KeyPress
        ' Enter in a text box moves focus to the next control rather than submitting.
        If TypeOf (sender) Is DevComponents.DotNetBar.Controls.TextBoxX Then
            If e.KeyChar = Chr(13) Then
                SendKeys.Send("{TAB}")
                e.Handled = True
            End If
        End If

        If TypeOf (sender) Is DevComponents.DotNetBar.ButtonX Then
            If CType(sender, DevComponents.DotNetBar.ButtonX).Name.Equals(btnAceptar.Name) Then
                If e.KeyChar = Chr(13) Then
                    e.Handled = True
                    ProcesarCredenciales()
                End If
            End If

            If CType(sender, DevComponents.DotNetBar.ButtonX).Name.Equals(btnCancelar.Name) Then
                If e.KeyChar = Chr(13) Then
                    e.Handled = True
                    closeAction.Invoke()
                End If
            End If
        End If
    End Sub

    Private Sub ProcesarCredenciales()
        ' Disabled while GetResult blocks the UI thread, so a second submission cannot start
        ' mid-login.
        Enabled = False
        If obusRef.Login(tokenUsuario).GetAwaiter().GetResult() Then
            If obusRef.UsuarioAutenticado.Usuario.TipoUsuario = ObusConstRoles.SUPER Then
                acceptAction.Invoke()
            Else
                MessageBox.Show("Estimado usuario usted no cuenta con los permisos suficientes para ingresar a este panel.", "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' A valid login without SUPER closes the panel rather than letting the user retry.
                closeAction.Invoke()
            End If
        Else
            MessageBox.Show("Error de autenticación.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Limpiar()
        End If
        Enabled = True
    End Sub


    ''' <summary>
    ''' Also runs on Load, so the prompt always opens empty with focus on the user field.
    ''' </summary>
    Private Sub Limpiar()
        Enabled = True
        txtUsuario.Text = ""
        txtClave.Text = ""
        txtUsuario.Focus()
    End Sub

    Private Sub paChallenge_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Limpiar()
    End Sub
End Class
End Namespace
