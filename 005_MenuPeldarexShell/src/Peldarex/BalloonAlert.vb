Namespace Peldarex
''' <summary>
''' Aviso de alerta de Mensaje_Balloom (tipo 2): el mismo de BalloonInfo con otro ícono.
''' </summary>
Public Class BalloonAlert
    Inherits BalloonInfo

    Public Sub New()
        MyBase.New()
        Name = "BalloonAlert"
        reflectionImage1.Image = My.Resources.Resources.Alertr
    End Sub
End Class
End Namespace
