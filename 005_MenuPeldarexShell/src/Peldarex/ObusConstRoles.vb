' Role codes as string constants; paChallenge grants access only when TipoUsuario equals SUPER.
Namespace Peldarex
Public Module ObusConstRoles
    Public Const SUPER = "SUPER"
    Public Const ADM = "ADM"
    Public Const EMP = "EMP"
    Public Const COM = "COM"
End Module
End Namespace
