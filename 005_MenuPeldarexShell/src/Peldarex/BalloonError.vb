Imports DevComponents.DotNetBar

Namespace Peldarex
''' <summary>
''' Aviso de error de Mensaje_Balloom (tipo 3): el mismo de BalloonInfo con otro ícono.
''' </summary>
Public Class BalloonError

    ''' <summary>
    ''' Read once on Load, so assign msjballoon1 and msjballoon2 before the balloon is shown.
    ''' </summary>
    Private Sub AlertCustom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.labelX1.Text = msjballoon1
        Me.LabelX2.Text = msjballoon2

    End Sub
End Class
End Namespace
