Namespace Peldarex
''' <summary>
''' Aviso de error de Mensaje_Balloom (tipo 3): el mismo de BalloonInfo con otro ícono.
''' </summary>
Public Class BalloonError
    Inherits BalloonInfo

    Public Sub New()
        MyBase.New()
        Name = "BalloonError"
        reflectionImage1.Image = My.Resources.Resources._Error
    End Sub
End Class
End Namespace
