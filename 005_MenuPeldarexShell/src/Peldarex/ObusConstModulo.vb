' Short module codes kept as compile-time string constants, so callers share one spelling instead
' of repeating literals.
Namespace Peldarex
Public Module ObusConstModulo
    Public Const VEN = "VEN"
    Public Const INV = "INV"
    Public Const FIN = "FIN"
    Public Const PRO = "PRO"
    ''' <summary>
    ''' The brackets are needed because REM otherwise starts a comment in Visual Basic.
    ''' </summary>
    Public Const [REM] = "REM"
    Public Const CON = "CON"
    Public Const RIN = "RIN"
    Public Const TOMA = "TOMA"
    Public Const APRO = "APRO"
    Public Const PVEN = "PVEN"
    Public Const SER = "SER"
End Module
End Namespace
