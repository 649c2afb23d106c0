Namespace Peldarex
''' <summary>
''' Aviso de cierre de Mensaje_Balloom (tipo 4): el mismo de BalloonInfo con otro ícono.
''' </summary>
Public Class BalloonCierre
    Inherits BalloonInfo

    Public Sub New()
        MyBase.New()
        Name = "BalloonCierre"
        reflectionImage1.Image = My.Resources.Resources.apagar
    End Sub
End Class
End Namespace
