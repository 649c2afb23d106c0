Namespace Peldarex
''' <summary>
''' Cómo entra el usuario al menú: Tradicional (usuario de PELDAREX.dbo.Usuarios y empresa de la
''' lista), Obus (token del servicio de ingreso, contrato y empresa de la Api1) o conEmpresa.
''' </summary>
Public Enum enumModalidadIngreso
    Tradicional
    Obus
    conEmpresa
End Enum
End Namespace
