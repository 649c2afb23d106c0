' Holds after-sales parameters stored in postventaParametros and accessed through one
' DorriRex.Conexion built from the constructor's connection string. Leer loads version, año and
' the two ticket fields from the first row, and records in _isondatabase whether a row exists.
' Grabar uses that flag to choose between UPDATE and INSERT, so if Leer is skipped on a table that
' already has a row, another row gets inserted. Most other properties are only held in memory,
' since no method here reads or writes them. Fecha_Server asks the server for its current date and
' reports only whether a row came back.
Namespace Peldarex
Public Class ClsParametrosPV
    '----------- propiedades de la clase -----------
    Dim _conconta, _coninven, _conpedido, _conventa As String
    Dim _moniva As Int64
    Dim _cenxdetalle As String
    Dim _fechaincorp, _ctaanticipo, _año, _fecha, _coment As String
    Dim _directorio1, _directorio2, _directorio3, _version As String
    Dim _tolerancia, _operadorticket, _responsableticket As String
    Dim _bd As DorriRex.Conexion
    ''' <summary>
    ''' Starts False and is set by Leer and by Grabar; it decides whether Grabar updates or inserts.
    ''' </summary>
    Private _isondatabase As Boolean

    Public Sub New(strCon As String)
        _bd = New DorriRex.Conexion(strCon)
    End Sub

    Public Property conconta() As String
        Get
            Return _conconta
        End Get
        Set(ByVal value As String)
            _conconta = value
        End Set
    End Property

    Public Property coninven() As String
        Get
            Return _coninven
        End Get
        Set(ByVal value As String)
            _coninven = value
        End Set
    End Property

    Public Property conventa() As String
        Get
            Return _conventa
        End Get
        Set(ByVal value As String)
            _conventa = value
        End Set
    End Property

    Public Property conpedido() As String
        Get
            Return _conpedido
        End Get
        Set(ByVal value As String)
            _conpedido = value
        End Set
    End Property

    Public Property moniva() As Int64
        Get
            Return _moniva
        End Get
        Set(ByVal value As Int64)
            _moniva = value
        End Set
    End Property

    Public Property cenxdetalle() As String
        Get
            Return _cenxdetalle
        End Get
        Set(ByVal value As String)
            _cenxdetalle = value
        End Set
    End Property

    Public Property fechaincorp() As String
        Get
            Return _fechaincorp
        End Get
        Set(ByVal value As String)
            _fechaincorp = value
        End Set
    End Property

    Public Property ctaanticipo() As String
        Get
            Return _ctaanticipo
        End Get
        Set(ByVal value As String)
            _ctaanticipo = value
        End Set
    End Property
    Public Property año() As String
        Get
            Return _año
        End Get
        Set(ByVal value As String)
            _año = value
        End Set
    End Property

    Public Property fecha() As String
        Get
            Return _fecha
        End Get
        Set(ByVal value As String)
            _fecha = value
        End Set
    End Property

    Public Property coment() As String
        Get
            Return _coment
        End Get
        Set(ByVal value As String)
            _coment = value
        End Set
    End Property

    Public Property directorio1() As String
        Get
            Return _directorio1
        End Get
        Set(ByVal value As String)
            _directorio1 = value
        End Set
    End Property
    Public Property directorio2() As String
        Get
            Return _directorio2
        End Get
        Set(ByVal value As String)
            _directorio2 = value
        End Set
    End Property
    Public Property directorio3() As String
        Get
            Return _directorio3
        End Get
        Set(ByVal value As String)
            _directorio3 = value
        End Set
    End Property
    Public Property version() As String
        Get
            Return _version
        End Get
        Set(ByVal value As String)
            _version = value
        End Set
    End Property
    Public Property tolerancia() As String
        Get
            Return _tolerancia
        End Get
        Set(ByVal value As String)
            _tolerancia = value
        End Set
    End Property
    Public Property operadorticket() As String
        Get
            Return _operadorticket
        End Get
        Set(ByVal value As String)
            _operadorticket = value
        End Set
    End Property

    Public Property responsableticket() As String
        Get
            Return _responsableticket
        End Get
        Set(ByVal value As String)
            _responsableticket = value
        End Set
    End Property

    ''' <summary>
    ''' Reads all columns with no filter and uses only the first row. Each column is assigned to a
    ''' String field by implicit conversion, and NULL columns keep the field's previous value.
    ''' Nothing is caught here, so database errors reach the caller.
    ''' </summary>
    Public Function Leer() As Boolean
        Dim sqlCmd As String
        sqlCmd = " SELECT * FROM postventaParametros "
        Dim rdr As SqlClient.SqlDataReader = _bd.obtenerDatos(sqlCmd)

        If rdr.Read Then
            If Not IsDBNull(rdr.Item("version")) Then _version = rdr.Item("version")
            If Not IsDBNull(rdr.Item("año")) Then _año = rdr.Item("año")
            If Not IsDBNull(rdr.Item("operadorTicket")) Then _operadorticket = rdr.Item("operadorTicket")
            If Not IsDBNull(rdr.Item("responsableTicket")) Then _responsableticket = rdr.Item("responsableTicket")
            ' Remembering that a row exists makes the next Grabar issue an UPDATE instead of an
            ' INSERT.
            _isondatabase = True
            Leer = True
        Else
            _isondatabase = False
            Leer = False
        End If
        rdr.Close()
    End Function


    ''' <summary>
    ''' Only año and version are written; the ticket fields loaded by Leer are not saved. The UPDATE
    ''' has no WHERE clause, so it touches every row. Exceptions are not caught, so apart from them
    ''' the function returns True.
    ''' </summary>
    Public Function Grabar() As Boolean

        Dim Comando As String
        If _isondatabase Then
            Comando = " UPDATE postventaParametros "
            ' Parsing with the invariant culture turns "2024" into 2024, while Nothing or
            ' non-numeric text throws here before any SQL runs.
            Comando &= " SET   año = " & Integer.Parse(_año, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
            Comando &= "       ,version = '" & Replace(_version, "'", "''") & "'"
        Else
            Comando = " INSERT INTO postventaParametros (año "
            Comando &= "       ,version "
            Comando &= ")"
            Comando &= " VALUES ( " & Integer.Parse(_año, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
            Comando &= "         ,'" & Replace(_version, "'", "''") & "'"
            Comando &= " )"
        End If

        _bd.EjecutarSQL(Comando)
        ' After an INSERT the row exists, so setting the flag makes a second Grabar update that
        ' row instead of adding another one.
        _isondatabase = True
        Return True
    End Function


    ''' <summary>
    ''' Style 105 formats the server date as dd-mm-yyyy, but the value read is not stored on the
    ''' object. The result is True only when the query returns a row.
    ''' </summary>
    Public Function Fecha_Server() As Boolean
        Dim Dr As SqlClient.SqlDataReader
        Dim Comando As String

        Comando = "SELECT     CONVERT(varchar, GETDATE(), 105) AS fecha_servidor"
        Dr = _bd.obtenerDatos(Comando)
        If Dr.Read Then
            Fecha_Server = True
        Else
            Fecha_Server = False
        End If

        Dr.Close()
    End Function

End Class
End Namespace
