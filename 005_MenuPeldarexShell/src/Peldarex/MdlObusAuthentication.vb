Namespace Peldarex
Module MdlObusAuthentication
    Private _Obus As ClsObusAuthentication = New ClsObusAuthentication
    ''' <summary>
    ''' Rebuilds the instance if it is Nothing, so every caller shares one session object.
    ''' </summary>
    Public ReadOnly Property Obus As ClsObusAuthentication
        Get
            If IsNothing(_Obus) = True Then _Obus = New ClsObusAuthentication
            Return _Obus
        End Get
    End Property
End Module
End Namespace
