' Lets the user pick an avatar from thirty picture boxes, puts the clicked image into one avatar
' slot on FrmMenuPrincipal, then closes and disposes the picker.
Namespace Peldarex
Public Class AyuAvatar
    ''' <summary>
    ''' Set this before the user clicks: False (the default) fills imageAvatarConfi, True fills
    ''' imageAvatarUsuario.
    ''' </summary>
    Public avatarPrincipal As Boolean = False
    Private Sub AyuAvatar_Load(sender As Object, e As EventArgs) Handles MyBase.Load

      

    End Sub

    Private Sub cambia_avatar(ByVal new_avatar As PictureBox)

        If Not avatarPrincipal Then
            FrmMenuPrincipal.imageAvatarConfi.Image = new_avatar.Image
        Else
            FrmMenuPrincipal.imageAvatarUsuario.Image = new_avatar.Image
        End If
        ' Closing raises FormClosed, which disposes this form, so it cannot be shown again.
        Me.Close()
    End Sub
    Private Sub AyuAvatar_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub

    Private Sub avatar1_Click(sender As Object, e As EventArgs) Handles avatar1.Click, avatar10.Click, avatar11.Click, avatar12.Click, avatar13.Click, avatar14.Click, avatar15.Click, avatar16.Click, avatar17.Click, avatar18.Click, avatar19.Click, avatar2.Click, avatar20.Click, avatar21.Click, avatar22.Click, avatar23.Click, avatar24.Click, avatar25.Click, avatar26.Click, avatar27.Click, avatar28.Click, avatar29.Click, avatar3.Click, avatar30.Click, avatar4.Click, avatar5.Click, avatar6.Click, avatar7.Click, avatar8.Click, avatar9.Click
        ' The cast holds because only the listed PictureBoxes raise this handler.
        cambia_avatar(CType(sender, PictureBox))
    End Sub
End Class
End Namespace
