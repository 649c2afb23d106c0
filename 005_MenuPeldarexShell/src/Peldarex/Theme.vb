' Holds the light/dark switch, fixed colour palettes, font selection and properties that pick a
' colour by the current mode. SetDark changes a module-level flag that the *Actual properties read
' on each access, so reads after SetDark return the new mode's colours. The named palette fields
' never change. All font functions share one FontFamily that is chosen from a candidate list on
' first use and then cached.
Namespace Peldarex
Module Theme
    Private _esDark As Boolean = False

    Public ReadOnly Property EsDark As Boolean
        Get
            Return _esDark
        End Get
    End Property

    ''' <summary>
    ''' This only stores the flag and repaints nothing; controls pick up the change when they read
    ''' the *Actual properties again.
    ''' </summary>
    Public Sub SetDark(activar As Boolean)
        _esDark = activar
    End Sub

#Region "Colores"
    ' Paleta Light
    Public ReadOnly Rojo As Color = Color.FromArgb(255, 62, 62)
    Public ReadOnly Cyan As Color = Color.FromArgb(0, 124, 133)
    Public ReadOnly Blanco As Color = Color.FromArgb(255, 255, 255)
    Public ReadOnly Gris100 As Color = Color.FromArgb(245, 245, 247)
    Public ReadOnly Gris300 As Color = Color.FromArgb(209, 209, 214)
    Public ReadOnly Gris500 As Color = Color.FromArgb(142, 142, 147)
    Public ReadOnly Gris700 As Color = Color.FromArgb(83, 83, 83)
    Public ReadOnly Gris900 As Color = Color.FromArgb(28, 28, 30)

    ' Semánticos
    Public ReadOnly Success As Color = Color.FromArgb(52, 199, 89)
    Public ReadOnly Warning As Color = Color.FromArgb(255, 149, 0)
    Public ReadOnly ErrorColor As Color = Color.FromArgb(255, 69, 58)
    Public ReadOnly InfoColor As Color = Color.FromArgb(0, 122, 255)

    ' Enlaces sociales (brand, visibles sobre blanco)
    Public ReadOnly Facebook As Color = Color.FromArgb(24, 119, 242)
    Public ReadOnly YouTube As Color = Color.FromArgb(255, 0, 0)
    Public ReadOnly InstagramRosa As Color = Color.FromArgb(221, 42, 123)

    ' Paleta Dark
    Public ReadOnly DarkFondo As Color = Color.FromArgb(30, 30, 30)
    Public ReadOnly DarkFondoElevado As Color = Color.FromArgb(44, 44, 46)
    Public ReadOnly DarkRojo As Color = Color.FromArgb(255, 85, 85)
    Public ReadOnly DarkCyan As Color = Color.FromArgb(0, 165, 176)
    Public ReadOnly DarkTexto As Color = Color.FromArgb(245, 245, 247)
    Public ReadOnly DarkTextoSecundario As Color = Color.FromArgb(174, 174, 178)
#End Region

#Region "Fuentes"
    ''' <summary>
    ''' This stays Nothing until the first font request and is reused after that.
    ''' </summary>
    Private _fuentePrimaria As FontFamily = Nothing

    Private Function ObtenerFuentePrimaria() As FontFamily
        If _fuentePrimaria IsNot Nothing Then Return _fuentePrimaria
        Dim candidatos() As String = {"Inter", "Segoe UI Variable Display", "Segoe UI", "Tahoma"}
        For Each nombre In candidatos
            ' New FontFamily throws when the font is not installed, so if "Inter" is missing the
            ' loop tries "Segoe UI Variable Display" next.
            Try
                Dim ff As New FontFamily(nombre)
                _fuentePrimaria = ff
                Return ff
            Catch
            End Try
        Next
        ' This fallback is used only when none of the four candidates exists.
        _fuentePrimaria = SystemFonts.DefaultFont.FontFamily
        Return _fuentePrimaria
    End Function

    ''' <summary>
    ''' Each call creates a new Font, sized in points by default, which the caller owns and should
    ''' dispose.
    ''' </summary>
    Public Function FontDisplay() As Font
        Return New Font(ObtenerFuentePrimaria(), 32, FontStyle.Bold)
    End Function

    Public Function FontH1() As Font
        Return New Font(ObtenerFuentePrimaria(), 24, FontStyle.Bold)
    End Function

    Public Function FontH2() As Font
        Return New Font(ObtenerFuentePrimaria(), 18, FontStyle.Regular)
    End Function

    Public Function FontBody() As Font
        Return New Font(ObtenerFuentePrimaria(), 14, FontStyle.Regular)
    End Function

    Public Function FontBodyBold() As Font
        Return New Font(ObtenerFuentePrimaria(), 14, FontStyle.Bold)
    End Function

    Public Function FontCaption() As Font
        Return New Font(ObtenerFuentePrimaria(), 12, FontStyle.Regular)
    End Function
#End Region

#Region "Tokens dinámicos (dark-aware)"
    Public ReadOnly Property FondoActual As Color
        Get
            ' When SetDark(True) has been called this returns DarkFondo; otherwise it returns
            ' Blanco.
            Return If(_esDark, DarkFondo, Blanco)
        End Get
    End Property

    Public ReadOnly Property TextoActual As Color
        Get
            Return If(_esDark, DarkTexto, Gris900)
        End Get
    End Property

    Public ReadOnly Property TextoSecundarioActual As Color
        Get
            Return If(_esDark, DarkTextoSecundario, Gris700)
        End Get
    End Property

    Public ReadOnly Property AcentoRojoActual As Color
        Get
            Return If(_esDark, DarkRojo, Rojo)
        End Get
    End Property

    Public ReadOnly Property AcentoCyanActual As Color
        Get
            Return If(_esDark, DarkCyan, Cyan)
        End Get
    End Property
#End Region
End Module
End Namespace
