' Reads, writes and deletes rows of the conContactos table, holding one row's columns in fields
' that are exposed as properties and keyed by rutcte, codsuc and codcon. A caller sets the key
' properties, then calls Leer, LeerUno or LeerContacto11, which copy non-null columns into the
' fields and set _isondatabase. Grabar then picks UPDATE or INSERT from that flag, while
' actualizaContactoCaso only updates. Key values pass through SqlNumero and text values through
' SqlTexto before being joined into SQL run on the DorriRex.Conexion made in the constructor. Uso
' and the DataTable overload of Leer query without changing the fields.
Imports System.Data.SqlClient
Namespace Peldarex
Public Class ClsContactos
    ''' <summary>
    ''' All columns are held as strings, including the numeric keys, which must parse as whole
    ''' numbers whenever a query uses them.
    ''' </summary>
    Private _rutcte As String
    Private _codsuc As String
    Private _codcon As String
    Private _dircon As String
    Private _nomcon As String
    Private _carcon As String
    Private _emacon As String
    Private _foncon1 As String
    Private _foncon2 As String
    Private _faxcon1 As String
    Private _coment As String
    Private _correodte As String
    ''' <summary>
    ''' loging, fecing, logmod and fecmod only keep what a caller assigns: no read fills them and no
    ''' statement writes them.
    ''' </summary>
    Private _loging As String
    Private _fecing As String
    Private _logmod As String
    Private _fecmod As String
    ''' <summary>
    ''' One connection object per instance, built from the string passed to New; every statement in
    ''' the class goes through it.
    ''' </summary>
    Private _bd As DorriRex.Conexion
    ''' <summary>
    ''' Starts False, so a fresh instance inserts on Grabar; it becomes True when a read finds the
    ''' row or after a write, and False when a read finds nothing.
    ''' </summary>
    Private _isondatabase As Boolean
    Public Sub New(strCon As String)
        _bd = New DorriRex.Conexion(strCon)
    End Sub
    Public Property rutcte() As String
        Get
            Return _rutcte
        End Get
        Set(value As String)
            _rutcte = value
        End Set
    End Property
    Public Property codsuc() As String
        Get
            Return _codsuc
        End Get
        Set(value As String)
            _codsuc = value
        End Set
    End Property
    Public Property codcon() As String
        Get
            Return _codcon
        End Get
        Set(value As String)
            _codcon = value
        End Set
    End Property
    Public Property dircon() As String
        Get
            Return _dircon
        End Get
        Set(value As String)
            _dircon = value
        End Set
    End Property
    Public Property nomcon() As String
        Get
            Return _nomcon
        End Get
        Set(value As String)
            _nomcon = value
        End Set
    End Property
    Public Property carcon() As String
        Get
            Return _carcon
        End Get
        Set(value As String)
            _carcon = value
        End Set
    End Property
    Public Property emacon() As String
        Get
            Return _emacon
        End Get
        Set(value As String)
            _emacon = value
        End Set
    End Property
    Public Property foncon1() As String
        Get
            Return _foncon1
        End Get
        Set(value As String)
            _foncon1 = value
        End Set
    End Property
    Public Property foncon2() As String
        Get
            Return _foncon2
        End Get
        Set(value As String)
            _foncon2 = value
        End Set
    End Property
    Public Property faxcon1() As String
        Get
            Return _faxcon1
        End Get
        Set(value As String)
            _faxcon1 = value
        End Set
    End Property
    Public Property coment() As String
        Get
            Return _coment
        End Get
        Set(value As String)
            _coment = value
        End Set
    End Property
    Public Property correodte() As String
        Get
            Return _correodte
        End Get
        Set(value As String)
            _correodte = value
        End Set
    End Property
    Public Property loging() As String
        Get
            Return _loging
        End Get
        Set(value As String)
            _loging = value
        End Set
    End Property
    Public Property fecing() As String
        Get
            Return _fecing
        End Get
        Set(value As String)
            _fecing = value
        End Set
    End Property
    Public Property logmod() As String
        Get
            Return _logmod
        End Get
        Set(value As String)
            _logmod = value
        End Set
    End Property
    Public Property fecmod() As String
        Get
            Return _fecmod
        End Get
        Set(value As String)
            _fecmod = value
        End Set
    End Property
    Private Shared Function SqlTexto(ByVal valor As String) As String
        ' Doubles single quotes so the value can sit inside a '...' literal, e.g. O'Hara becomes
        ' O''Hara; an empty or Nothing value ends up as the empty literal ''.
        Return Replace(valor, "'", "''")
    End Function
    Private Shared Function SqlNumero(ByVal valor As String) As String
        Dim numero As Long
        ' Accepts only a whole number in Long range, allowing surrounding spaces and a sign, and
        ' rewrites it plainly: "007" becomes 7 and " -3 " becomes -3. "", Nothing, "1.5" or "12a"
        ' throw ArgumentException before any SQL is sent.
        If Not Long.TryParse(valor, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, numero) Then
            Throw New ArgumentException("Valor numérico no válido.")
        End If
        Return numero.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' The codcon argument only switches the third filter on when it is greater than zero, and the
    ''' value compared is the _codcon field. With 0, the first row the server returns for rutcte and
    ''' codsuc is loaded, and its codsuc and codcon replace the fields so a later Grabar targets
    ''' that row.
    ''' </summary>
    Public Function Leer(Optional ByVal codcon As Integer = 0) As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader

        ' Nothing also compares equal to "" here, so an unset key returns False without querying
        ' and leaves _isondatabase unchanged.
        If _rutcte = "" Then
            Return False
        End If

        strSQL = " SELECT * FROM conContactos "
        strSQL += "WHERE rutcte = " & SqlNumero(_rutcte)
        strSQL += "AND codsuc = " & SqlNumero(_codsuc)
        If codcon > 0 Then strSQL += "AND codcon = " & SqlNumero(_codcon)

        readerQuery = _bd.obtenerDatos(strSQL)

        ' Only the first row is used. A null column leaves the field's previous value, so a reused
        ' instance can keep values from an earlier contact.
        If readerQuery.Read Then
            If Not IsDBNull(readerQuery("codsuc")) Then _codsuc = readerQuery("codsuc")
            If Not IsDBNull(readerQuery("codcon")) Then _codcon = readerQuery("codcon")
            If Not IsDBNull(readerQuery("dircon")) Then _dircon = readerQuery("dircon")
            If Not IsDBNull(readerQuery("nomcon")) Then _nomcon = readerQuery("nomcon")
            If Not IsDBNull(readerQuery("carcon")) Then _carcon = readerQuery("carcon")
            If Not IsDBNull(readerQuery("emacon")) Then _emacon = readerQuery("emacon")
            If Not IsDBNull(readerQuery("foncon1")) Then _foncon1 = readerQuery("foncon1")
            If Not IsDBNull(readerQuery("foncon2")) Then _foncon2 = readerQuery("foncon2")
            If Not IsDBNull(readerQuery("faxcon1")) Then _faxcon1 = readerQuery("faxcon1")
            If Not IsDBNull(readerQuery("coment")) Then _coment = readerQuery("coment")
            If Not IsDBNull(readerQuery("correodte")) Then _correodte = readerQuery("correodte")
            _isondatabase = True
            readerQuery.Close()
            Return True
        Else
            ' No row was found, so the next Grabar on this instance inserts.
            _isondatabase = False
            readerQuery.Close()
            Return False
        End If
    End Function
    ''' <summary>
    ''' All three keys must be set and numeric. Unlike Leer, it does not copy codsuc or codcon back
    ''' from the row.
    ''' </summary>
    Public Function LeerUno() As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader

        If _rutcte = "" Then
            Return False
        End If

        strSQL = " SELECT * FROM conContactos "
        strSQL += " WHERE rutcte = " & SqlNumero(_rutcte)
        strSQL += " AND codsuc = " & SqlNumero(_codsuc)
        strSQL += " AND codcon = " & SqlNumero(_codcon)

        readerQuery = _bd.obtenerDatos(strSQL)

        If readerQuery.Read Then
            If Not IsDBNull(readerQuery("dircon")) Then _dircon = readerQuery("dircon")

            If Not IsDBNull(readerQuery("nomcon")) Then _nomcon = readerQuery("nomcon")
            If Not IsDBNull(readerQuery("carcon")) Then _carcon = readerQuery("carcon")
            If Not IsDBNull(readerQuery("emacon")) Then _emacon = readerQuery("emacon")
            If Not IsDBNull(readerQuery("foncon1")) Then _foncon1 = readerQuery("foncon1")
            If Not IsDBNull(readerQuery("foncon2")) Then _foncon2 = readerQuery("foncon2")
            If Not IsDBNull(readerQuery("faxcon1")) Then _faxcon1 = readerQuery("faxcon1")
            If Not IsDBNull(readerQuery("coment")) Then _coment = readerQuery("coment")
            If Not IsDBNull(readerQuery("correodte")) Then _correodte = readerQuery("correodte")
            _isondatabase = True
            readerQuery.Close()
            Return True
        Else
            _isondatabase = False
            readerQuery.Close()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True whenever EjecutarSQL does not throw; no affected-row count is checked.
    ''' </summary>
    Public Function Grabar() As Boolean
        Dim strSQL As String
        ' Update path: the row is found by the three keys. codsuc is both set and matched, so its
        ' value is written back unchanged, and dircon is not updated.
        If _isondatabase Then
            strSQL = " UPDATE conContactos "
            strSQL += " SET    codsuc = '" & SqlTexto(_codsuc) & "'"
            strSQL += "       ,nomcon = '" & SqlTexto(_nomcon) & "'"
            strSQL += "       ,carcon = '" & SqlTexto(_carcon) & "'"
            strSQL += "       ,emacon = '" & SqlTexto(_emacon) & "'"
            strSQL += "       ,foncon1 = '" & SqlTexto(_foncon1) & "'"
            strSQL += "       ,foncon2 = '" & SqlTexto(_foncon2) & "'"
            strSQL += "       ,faxcon1 = '" & SqlTexto(_faxcon1) & "'"
            strSQL += "       ,coment = '" & SqlTexto(_coment) & "'"
            strSQL += "       ,correodte = '" & SqlTexto(_correodte) & "'"
            strSQL += "       ,logmod = '" & login_id & "'"
            ' The date is sent as text in the current culture's short date format.
            strSQL += "       ,fecmod = '" & Date.Today.ToShortDateString.ToString.Trim & "'"
            strSQL += " WHERE  codcon = " & SqlNumero(_codcon)
            strSQL += " AND rutcte = " & SqlNumero(_rutcte)
            strSQL += " AND codsuc = " & SqlNumero(_codsuc)

        Else

            ' Insert path: codcon must already hold a numeric code, because the statement supplies
            ' it. loging and logmod are fixed to 'ADMIN', and both date columns get today's short
            ' date.
            strSQL = " INSERT INTO conContactos (rutcte "
            strSQL += "                      ,codsuc "
            strSQL += "                      ,codcon "
            strSQL += "                      ,dircon "
            strSQL += "                      ,nomcon "
            strSQL += "                      ,carcon "
            strSQL += "                      ,emacon "
            strSQL += "                      ,foncon1 "
            strSQL += "                      ,foncon2 "
            strSQL += "                      ,faxcon1 "
            strSQL += "                      ,coment "
            strSQL += "                      ,correodte "
            strSQL += "                      ,loging "
            strSQL += "                      ,fecing "
            strSQL += "                      ,logmod "
            strSQL += "                      ,fecmod "
            strSQL += ")"

            strSQL += " VALUES ( " & SqlNumero(_rutcte)
            strSQL += "         ," & SqlNumero(_codsuc)
            strSQL += "         ," & SqlNumero(_codcon)
            strSQL += "         ,'" & SqlTexto(_dircon) & "'"
            strSQL += "         ,'" & SqlTexto(_nomcon) & "'"
            strSQL += "         ,'" & SqlTexto(_carcon) & "'"
            strSQL += "         ,'" & SqlTexto(_emacon) & "'"
            strSQL += "         ,'" & SqlTexto(_foncon1) & "'"
            strSQL += "         ,'" & SqlTexto(_foncon2) & "'"
            strSQL += "         ,'" & SqlTexto(_faxcon1) & "'"
            strSQL += "         ,'" & SqlTexto(_coment) & "'"
            strSQL += "         ,'" & SqlTexto(_correodte) & "'"
            strSQL += "         , 'ADMIN' "
            strSQL += "         ,'" & Date.Today.ToShortDateString.ToString.Trim & "'"
            strSQL += "         , 'ADMIN' "
            strSQL += "         ,'" & Date.Today.ToShortDateString.ToString.Trim & "'"
            strSQL += " )"
        End If

        _bd.EjecutarSQL(strSQL)
        ' Setting the flag makes a second Grabar on the same instance update the row just written
        ' instead of inserting it again.
        _isondatabase = True
        Return True
    End Function
    ''' <summary>
    ''' Partial update for a contact already found by a read: only nomcon, emacon and foncon1
    ''' change, plus the modification stamp. Without a prior successful read it returns False and
    ''' sends nothing.
    ''' </summary>
    Public Function actualizaContactoCaso() As Boolean
        Dim strSQL As String
        If _isondatabase Then
            strSQL = " UPDATE conContactos "
            strSQL += " SET    codsuc = '" & SqlTexto(_codsuc) & "'"
            strSQL += "       ,nomcon = '" & SqlTexto(_nomcon) & "'"
            strSQL += "       ,emacon = '" & SqlTexto(_emacon) & "'"
            strSQL += "       ,foncon1 = '" & SqlTexto(_foncon1) & "'"
            strSQL += "       ,logmod = '" & login_id & "'"
            strSQL += "       ,fecmod = '" & Date.Today.ToShortDateString.ToString.Trim & "'"
            strSQL += " WHERE  codcon = " & SqlNumero(_codcon)
            strSQL += " AND rutcte = " & SqlNumero(_rutcte)
            strSQL += " AND codsuc = " & SqlNumero(_codsuc)

        Else
            Return False
        End If

        _bd.EjecutarSQL(strSQL)
        _isondatabase = True
        Return True
    End Function

    ''' <summary>
    ''' Removes this contact, matched by rutcte, codsuc and codcon. Returns True
    ''' once EjecutarSQL returns.
    ''' </summary>
    Public Function Borrar() As Boolean
        Dim strSQL As String
        ' A non-numeric key makes SqlNumero throw before the DELETE is sent. _isondatabase is not
        ' reset, so a later Grabar on this instance takes the UPDATE path.
        Borrar = False
        strSQL = " DELETE ConContactos "
        strSQL += " WHERE rutcte = " & SqlNumero(_rutcte)
        strSQL += " AND   codsuc = " & SqlNumero(_codsuc)
        strSQL += " AND   codcon = " & SqlNumero(_codcon)
        _bd.EjecutarSQL(strSQL)
        Borrar = True
    End Function
    ''' <summary>
    ''' Asks sp_solContacto_uso for usage totals and adds one "* ..." line, ending in CR LF, for
    ''' each positive column. For example, TOTVEN 3, TOTCOT 0 and TOTINV 1 give the Ventas line then
    ''' the Inventario line. An empty result means no row, no usage or no reader.
    ''' </summary>
    Public Function Uso(ByVal codcon As Integer) As String
        Dim strSQL As String
        Dim readerQuery As SqlClient.SqlDataReader

        strSQL = "exec sp_solContacto_uso " & SqlNumero(_rutcte)
        ' The "0" prefix turns an empty codsuc into 0. The codcon argument is appended straight
        ' after "0", so 15 is sent as 015.
        strSQL += " ," & SqlNumero("0" & _codsuc)
        strSQL += " ,0" & codcon

        readerQuery = _bd.obtenerDatos(strSQL)

        Uso = ""
        ' Leaving here returns the empty string without reaching Close.
        If IsNothing(readerQuery) Then
            Exit Function
        End If
        If readerQuery.HasRows Then
            If readerQuery.Read Then
                ' CInt is applied directly, so TOTVEN, TOTCOT and TOTINV must come back as
                ' non-null numbers.
                If CInt(readerQuery("TOTVEN")) > 0 Then
                    Uso += "* Sistema de Ventas" & vbCrLf
                End If
                If CInt(readerQuery("TOTCOT")) > 0 Then
                    Uso += "* Cotizaciones" & vbCrLf
                End If
                If CInt(readerQuery("TOTINV")) > 0 Then
                    Uso += "* Sistema de Inventario" & vbCrLf
                End If
            End If
        End If
        readerQuery.Close()

    End Function
    ''' <summary>
    ''' The "0" prefixes make an empty or Nothing codsuc or codcon read as 0; for example "12"
    ''' becomes "012" and then 12. correodte is not loaded, so that field keeps its earlier value.
    ''' </summary>
    Public Function LeerContacto11() As Boolean
        Dim strSQL As String
        Dim readerQuery As SqlDataReader

        If _rutcte = "" Then
            Return False
        End If

        strSQL = " SELECT * FROM ConContactos "
        strSQL += " WHERE rutcte = " & SqlNumero(_rutcte)
        strSQL += " AND codsuc = " & SqlNumero("0" & _codsuc)
        strSQL += " AND codcon = " & SqlNumero("0" & _codcon)

        readerQuery = _bd.obtenerDatos(strSQL)

        If readerQuery.Read Then
            If Not IsDBNull(readerQuery("dircon")) Then _dircon = readerQuery("dircon")
            If Not IsDBNull(readerQuery("nomcon")) Then _nomcon = readerQuery("nomcon")
            If Not IsDBNull(readerQuery("carcon")) Then _carcon = readerQuery("carcon")
            If Not IsDBNull(readerQuery("emacon")) Then _emacon = readerQuery("emacon")
            If Not IsDBNull(readerQuery("foncon1")) Then _foncon1 = readerQuery("foncon1")
            If Not IsDBNull(readerQuery("foncon2")) Then _foncon2 = readerQuery("foncon2")
            If Not IsDBNull(readerQuery("faxcon1")) Then _faxcon1 = readerQuery("faxcon1")
            If Not IsDBNull(readerQuery("coment")) Then _coment = readerQuery("coment")
            _isondatabase = True
            readerQuery.Close()
            Return True
        Else
            _isondatabase = False
            readerQuery.Close()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Lists every contact for the given keys without touching this instance's fields. Columns get
    ''' display headings, text columns are upper-cased, and rows are ordered by codcon. The ByRef
    ''' arguments are only read.
    ''' </summary>
    Public Function Leer(ByRef rutCliente As String, ByRef codsuc As String) As DataTable
        Dim dtDefault As New DataTable("Contactos")
        Dim ds_rd As SqlClient.SqlDataReader
        Dim sqlStr As String

        sqlStr = "SELECT codcon as 'Cod.', UPPER(nomcon) as 'Nombre', UPPER(carcon) as 'Cargo', UPPER(emacon) as 'e-mail', "
        sqlStr &= "foncon1  as 'Telefono 1', foncon2 as 'Telefono 2', faxcon1 as 'Fax', UPPER(coment) as 'Comentario' "
        sqlStr &= String.Format("FROM ConContactos WHERE rutcte = {0} And   codsuc = {1} ORDER BY  codcon", SqlNumero(rutCliente), SqlNumero(codsuc))
        ds_rd = _bd.obtenerDatos(sqlStr)
        ' Load pulls every row from the reader into the table.
        dtDefault.Load(ds_rd)
        Return dtDefault
    End Function


End Class
End Namespace
