Namespace Peldarex
Public Class Registro
    ''' <summary>
    ''' The company fields below are loaded by Leer and saved by Grabar. The branch fields are used
    ''' by the Sucursal methods, and the contact fields by the Contacto methods, all in this same
    ''' object.
    ''' </summary>
    Private _rutemp As String = ""
    Private _empresa As String = ""
    Private _digemp As String = ""
    Private _diremp As String = ""
    ''' <summary>
    ''' Leer fills this from the region column through an implicit conversion to Long. Grabar writes
    ''' it quoted, so 5 is sent as '5'.
    ''' </summary>
    Private _regemp As Long = 0
    ''' <summary>
    ''' _ciuemp is exposed as a property but is not mapped to any column by the queries in this
    ''' class.
    ''' </summary>
    Private _ciuemp As Long = 0
    ''' <summary>
    ''' Unlike the fields around it, this starts as Nothing. The SQL builders pass it through
    ''' EscaparComillas, which turns Nothing into an empty string. The INSERT in Grabar and the
    ''' lookups in leer_comuna and Region_PorComuna then send just the prefixed '0'.
    ''' </summary>
    Private _comemp As String
    Private _fonemp1 As String = ""
    ''' <summary>
    ''' Only the first phone and the first fax map to the fono and fax columns. _fonemp2, _fonemp3
    ''' and _faxemp2 are never loaded or saved here.
    ''' </summary>
    Private _fonemp2 As String = ""
    Private _fonemp3 As String = ""
    Private _faxemp1 As String = ""
    Private _faxemp2 As String = ""
    Private _emaemp As String = ""
    Private _repleg As String = ""
    Private _digrep As String = ""
    Private _rutrep As String = ""
    Private _giremp As String = ""
    Private _codact As String = ""
    ''' <summary>
    ''' _reg1 through _fecha, plus _rut_firmante below, are held only for callers. No query in this
    ''' class loads or saves them.
    ''' </summary>
    Private _reg1 As String = ""
    Private _reg2 As String = ""
    Private _serie As String = ""
    Private _periodo As String = ""
    Private _mes As String = ""
    Private _Version As String = ""
    Private _fecha As String = ""
    Private _oficina_sii As String = ""
    ''' <summary>
    ''' This is kept as text, not a date. Leer cuts the column's string form to ten characters, and
    ''' Grabar sends it back quoted exactly as stored.
    ''' </summary>
    Private _fecha_resol As String = ""
    Private _numero_resol As String = ""
    Private _rut_firmante As String = ""

    'Sucursal
    Private _codsuc As String = ""
    Private _nomsuc As String = ""
    Private _dirsuc As String = ""
    ''' <summary>
    ''' regsuc, ciusuc and comsuc are Long and go into the PriSucursales SQL unquoted. For example,
    ''' 0 is written as the number 0, not as '0'.
    ''' </summary>
    Private _regsuc As Long = 0
    Private _ciusuc As Long = 0
    Private _comsuc As Long = 0
    Private _codigosii As String = ""
    'Contacto
    Private _foncon As String = ""
    Private _faxcon As String = ""
    Private _codcon As String = ""
    Private _nomcon As String = ""
    Private _carcon As String = ""
    Private _emacon As String = ""
    ''' <summary>
    ''' _coment serves two tables. It is the contact's coment column in Leer_Contacto and
    ''' Grabar_Contacto, and the company's observaciones column in the UPDATE built by Grabar.
    ''' </summary>
    Private _coment As String = ""
    ''' <summary>
    ''' _ciudad is shared by the company and the branch. Both Leer and Leer_Sucursal overwrite it,
    ''' and both Grabar and Grabar_Sucursal write it. Reading a branch after the company therefore
    ''' changes the city that a later Grabar saves.
    ''' </summary>
    Private _ciudad As String = ""
    ''' <summary>
    ''' Only leer_comuna fills this, with the upper-cased description looked up from _comemp. No
    ''' Grabar method saves it.
    ''' </summary>
    Private _comuna As String = ""
    Private _nombre_fantasia As String = ""

    ''' <summary>
    ''' Every read goes through obtenerDatos and every write through EjecutarSQL on this single
    ''' wrapper, which is built once in the constructor.
    ''' </summary>
    Private _bd As DorriRex.Conexion
    ''' <summary>
    ''' This one flag is shared by the company, branch and contact methods. Whichever Leer, Grabar
    ''' or Borrar ran last decides whether the next Grabar issues an UPDATE or an INSERT. Call the
    ''' matching Leer first.
    ''' </summary>
    Private _isondatabase As Boolean

    Public Sub New(ByVal strCon As String)
        ' Only the connection wrapper is built here. Every field keeps its initial value until a
        ' Leer method runs or a property is set.
        _bd = New DorriRex.Conexion(strCon)
    End Sub
    Property rutemp() As String
        Get
            Return _rutemp
        End Get
        Set(ByVal value As String)
            _rutemp = value
        End Set
    End Property
    Property empresa() As String
        Get
            Return _empresa
        End Get
        Set(ByVal value As String)
            _empresa = value
        End Set
    End Property
    Property nomsuc() As String
        Get
            Return _nomsuc
        End Get
        Set(ByVal value As String)
            _nomsuc = value
        End Set
    End Property
    Property nomcon() As String
        Get
            Return _nomcon
        End Get
        Set(ByVal value As String)
            _nomcon = value
        End Set
    End Property
    Property carcon() As String
        Get
            Return _carcon
        End Get
        Set(ByVal value As String)
            _carcon = value
        End Set
    End Property
    Property codcon() As String
        Get
            Return _codcon
        End Get
        Set(ByVal value As String)
            _codcon = value
        End Set
    End Property
    Property codsuc() As String
        Get
            Return _codsuc
        End Get
        Set(ByVal value As String)
            _codsuc = value
        End Set
    End Property

    Property digemp() As String
        Get
            Return _digemp
        End Get
        Set(ByVal value As String)
            _digemp = value
        End Set
    End Property

    Property diremp() As String
        Get
            Return _diremp
        End Get
        Set(ByVal value As String)
            _diremp = value
        End Set
    End Property
    Property dirsuc() As String
        Get
            Return _dirsuc
        End Get
        Set(ByVal value As String)
            _dirsuc = value
        End Set
    End Property

    Property regemp() As Long
        Get
            Return _regemp
        End Get
        Set(ByVal value As Long)
            _regemp = value
        End Set
    End Property
    Property ciuemp() As Long
        Get
            Return _ciuemp
        End Get
        Set(ByVal value As Long)
            _ciuemp = value
        End Set
    End Property
    Property comemp() As String
        Get
            Return _comemp
        End Get
        Set(ByVal value As String)
            _comemp = value
        End Set
    End Property
    Property regsuc() As Long
        Get
            Return _regsuc
        End Get
        Set(ByVal value As Long)
            _regsuc = value
        End Set
    End Property
    Property ciusuc() As Long
        Get
            Return _ciusuc
        End Get
        Set(ByVal value As Long)
            _ciusuc = value
        End Set
    End Property
    Property comsuc() As Long
        Get
            Return _comsuc
        End Get
        Set(ByVal value As Long)
            _comsuc = value
        End Set
    End Property

    Property fonemp1() As String
        Get
            Return _fonemp1
        End Get
        Set(ByVal value As String)
            _fonemp1 = value
        End Set
    End Property
    Property foncon() As String
        Get
            Return _foncon
        End Get
        Set(ByVal value As String)
            _foncon = value
        End Set
    End Property

    Property fonemp3() As String
        Get
            Return _fonemp3
        End Get
        Set(ByVal value As String)
            _fonemp3 = value
        End Set
    End Property

    Property fonemp2() As String
        Get
            Return _fonemp2
        End Get
        Set(ByVal value As String)
            _fonemp2 = value
        End Set
    End Property

    Property faxemp1() As String
        Get
            Return _faxemp1
        End Get
        Set(ByVal value As String)
            _faxemp1 = value
        End Set
    End Property
    Property faxcon() As String
        Get
            Return _faxcon
        End Get
        Set(ByVal value As String)
            _faxcon = value
        End Set
    End Property

    Property faxemp2() As String
        Get
            Return _faxemp2
        End Get
        Set(ByVal value As String)
            _faxemp2 = value
        End Set
    End Property

    Property emaemp() As String
        Get
            Return _emaemp
        End Get
        Set(ByVal value As String)
            _emaemp = value
        End Set
    End Property

    Property emacon() As String
        Get
            Return _emacon
        End Get
        Set(ByVal value As String)
            _emacon = value
        End Set
    End Property
    Property repleg() As String
        Get
            Return _repleg
        End Get
        Set(ByVal value As String)
            _repleg = value
        End Set
    End Property

    Property digrep() As String
        Get
            Return _digrep
        End Get
        Set(ByVal value As String)
            _digrep = value
        End Set
    End Property

    Property rutrep() As String
        Get
            Return _rutrep
        End Get
        Set(ByVal value As String)
            _rutrep = value
        End Set
    End Property

    Property giremp() As String
        Get
            Return _giremp
        End Get
        Set(ByVal value As String)
            _giremp = value
        End Set
    End Property

    Property coment() As String
        Get
            Return _coment
        End Get
        Set(ByVal value As String)
            _coment = value
        End Set
    End Property
    Property codact() As String
        Get
            Return _codact
        End Get
        Set(ByVal value As String)
            _codact = value
        End Set
    End Property
    Property codigosii() As String
        Get
            Return _codigosii
        End Get
        Set(ByVal value As String)
            _codigosii = value
        End Set
    End Property
    Property ciudad() As String
        Get
            Return _ciudad
        End Get
        Set(ByVal value As String)
            _ciudad = value
        End Set
    End Property
    Property comuna() As String
        Get
            Return _comuna
        End Get
        Set(ByVal value As String)
            _comuna = value
        End Set
    End Property

    Property reg1() As String
        Get
            Return _reg1
        End Get
        Set(ByVal value As String)
            _reg1 = value
        End Set
    End Property

    Property reg2() As String
        Get
            Return _reg2
        End Get
        Set(ByVal value As String)
            _reg2 = value
        End Set
    End Property

    Property serie() As String
        Get
            Return _serie
        End Get
        Set(ByVal value As String)
            _serie = value
        End Set
    End Property

    Property periodo() As String
        Get
            Return _periodo
        End Get
        Set(ByVal value As String)
            _periodo = value
        End Set
    End Property

    Property mes() As String
        Get
            Return _mes
        End Get
        Set(ByVal value As String)
            _mes = value
        End Set
    End Property

    Property Version() As String
        Get
            Return _Version
        End Get
        Set(ByVal value As String)
            _Version = value
        End Set
    End Property

    Property fecha() As String
        Get
            Return _fecha
        End Get
        Set(ByVal value As String)
            _fecha = value
        End Set
    End Property
    Property oficina_sii() As String
        Get
            Return _oficina_sii
        End Get
        Set(ByVal value As String)
            _oficina_sii = value
        End Set
    End Property
    Property fecha_resol() As String
        Get
            Return _fecha_resol
        End Get
        Set(ByVal value As String)
            _fecha_resol = value
        End Set
    End Property
    Property numero_resol() As String
        Get
            Return _numero_resol
        End Get
        Set(ByVal value As String)
            _numero_resol = value
        End Set
    End Property

    Property rut_firmante() As String
        Get
            Return _rut_firmante
        End Get
        Set(ByVal value As String)
            _rut_firmante = value
        End Set
    End Property

    Property nombre_fantasia() As String
        Get
            Return _nombre_fantasia
        End Get
        Set(ByVal value As String)
            _nombre_fantasia = value
        End Set
    End Property

    'Fin Sub Properties

    Private Shared Function EscaparComillas(ByVal valor As String) As String
        ' Doubles each single quote so the value stays inside its SQL string literal. For example,
        ' O'Higgins becomes O''Higgins. Nothing becomes an empty string.
        If valor Is Nothing Then Return ""
        Return valor.Replace("'", "''")
    End Function

    'EMPRESA
    Function Leer() As Boolean
        ' Only the first row returned is read; any further matches are ignored.
        Dim strSQL As String = " SELECT *" _
                          & " FROM PELDAREX.DBO.EMPRESAS " _
                          & " WHERE RUT= " & (rutempresa)

        Dim rs As SqlClient.SqlDataReader
        rs = _bd.obtenerDatos(strSQL)
        ' A column is copied only when it is not DBNull. A null column therefore leaves the
        ' field's earlier value in place (initially an empty string, 0 or Nothing) instead of
        ' clearing it.
        If rs.Read Then
            If Not IsDBNull(rs("empresa")) Then _empresa = rs("empresa")
            If Not IsDBNull(rs("rut")) Then _rutemp = rs("rut")
            If Not IsDBNull(rs("dv")) Then _digemp = rs("dv")
            If Not IsDBNull(rs("direccion")) Then _diremp = rs("direccion")
            ' The region value is converted implicitly to Long. A non-numeric value in the column
            ' would make the conversion throw.
            If Not IsDBNull(rs("region")) Then _regemp = rs("region")
            If Not IsDBNull(rs("comuna")) Then _comemp = rs("comuna")
            If Not IsDBNull(rs("fono")) Then _fonemp1 = rs("fono")
            If Not IsDBNull(rs("fax")) Then _faxemp1 = rs("fax")
            If Not IsDBNull(rs("email")) Then _emaemp = rs("email")
            If Not IsDBNull(rs("nombre_rep")) Then _repleg = rs("nombre_rep")
            If Not IsDBNull(rs("rut_rep")) Then _rutrep = rs("rut_rep")
            If Not IsDBNull(rs("dv_rep")) Then _digrep = rs("dv_rep")
            If Not IsDBNull(rs("giro")) Then _giremp = rs("giro")
            If Not IsDBNull(rs("codigo_actividad")) Then _codact = rs("codigo_actividad")
            If Not IsDBNull(rs("ciudad")) Then _ciudad = rs("ciudad")
            If Not IsDBNull(rs("oficina_sii")) Then _oficina_sii = rs("oficina_sii")
            ' Keeps the first ten characters of the value's text form. This drops the time part
            ' when that text starts with a ten-character date. Text shorter than ten characters
            ' makes Substring throw ArgumentOutOfRangeException.
            If Not IsDBNull(rs("fecha_resol")) Then _fecha_resol = rs("fecha_resol").ToString.Substring(0, 10)
            If Not IsDBNull(rs("numero_resol")) Then _numero_resol = rs("numero_resol")
            If Not IsDBNull(rs("nombre_fantasia")) Then _nombre_fantasia = rs("nombre_fantasia")

            ' Marks the company as existing, so the next Grabar builds an UPDATE keyed on rut.
            _isondatabase = True
            Leer = True
        Else
            ' When no row is found, the next Grabar builds an INSERT instead.
            _isondatabase = False
            Leer = False

        End If
        rs.Close()
    End Function

    'SUCURSALES
    Function Leer_Sucursal(Optional codisuc As Integer = 0) As Boolean
        '0 para todas las sucursales de la empresa, si se requiere 1, se debe indicar codisuc 
        Dim strSQL As String = " SELECT codsuc, nomsuc, dirsuc, regsuc, ciusuc, comsuc, codigosii, ciudad" _
                                       & " FROM PriSucursales " _
                                       & " WHERE codsuc = '" & EscaparComillas(CStr(IIf(codisuc > 0, CStr(codisuc), _codsuc))) & "'"


        ' The WHERE clause above uses codisuc when it is greater than 0: 4 gives codsuc = '4'.
        ' Otherwise it uses the current _codsuc. Only the first matching row is read.
        Dim rs As SqlClient.SqlDataReader
        rs = _bd.obtenerDatos(strSQL)
        If rs.Read Then
            ' The branch code is replaced by the stored value, so later Grabar_Sucursal and
            ' Borrar_Sucursal calls are keyed on the row actually read.
            If Not IsDBNull(rs("codsuc")) Then _codsuc = rs("codsuc")
            If Not IsDBNull(rs("nomsuc")) Then _nomsuc = rs("nomsuc")
            If Not IsDBNull(rs("dirsuc")) Then _dirsuc = rs("dirsuc")
            If Not IsDBNull(rs("regsuc")) Then _regsuc = rs("regsuc")
            If Not IsDBNull(rs("ciusuc")) Then _ciusuc = rs("ciusuc")
            If Not IsDBNull(rs("comsuc")) Then _comsuc = rs("comsuc")
            If Not IsDBNull(rs("codigosii")) Then _codigosii = rs("codigosii")
            ' This overwrites the city that Leer may have loaded for the company, because both
            ' share _ciudad.
            If Not IsDBNull(rs("ciudad")) Then _ciudad = rs("ciudad")
            ' Setting the shared flag here also makes a following Grabar for the company choose
            ' UPDATE.
            _isondatabase = True
            Leer_Sucursal = True
        Else
            _isondatabase = False
            Leer_Sucursal = False
        End If
        rs.Close()
    End Function

    'CONTACTOS
    Function Leer_Contacto() As Boolean
        ' The stored procedure takes the current _codsuc and _codcon as its two arguments. Set
        ' both before calling.
        Dim strsql As String = " exec sp_solContactos_Sel '" & EscaparComillas(_codsuc) & "', '" & EscaparComillas(_codcon) & "'"

        Dim rs As SqlClient.SqlDataReader
        rs = _bd.obtenerDatos(strsql)
        If rs.Read Then
            ' The row's values replace the keys that were used to search, so the object now holds
            ' exactly the stored codes.
            If Not IsDBNull(rs("codsuc")) Then _codsuc = rs("codsuc")
            If Not IsDBNull(rs("codcon")) Then _codcon = rs("codcon")

            If Not IsDBNull(rs("nomcon")) Then _nomcon = rs("nomcon")
            If Not IsDBNull(rs("carcon")) Then _carcon = rs("carcon")
            If Not IsDBNull(rs("emacon")) Then _emacon = rs("emacon")

            If Not IsDBNull(rs("coment")) Then _coment = rs("coment")
            If Not IsDBNull(rs("foncon")) Then _foncon = rs("foncon")
            If Not IsDBNull(rs("faxcon")) Then _faxcon = rs("faxcon")
            _isondatabase = True
            Leer_Contacto = True
        Else
            _isondatabase = False
            Leer_Contacto = False
        End If
        rs.Close()
    End Function

    'EMPRESA
    Function Grabar() As Boolean
        Dim sql As String


        ' The branch taken depends on the shared flag. For example, if the last call was a
        ' Leer_Sucursal that found no row, this builds an INSERT even when the company row already
        ' exists.
        If _isondatabase = True Then 'Actualizar tabla de empresa
            sql += " UPDATE [Peldarex].[dbo].[Empresas]"

            sql += " SET     [empresa] = '" & EscaparComillas(_empresa) & "'"
            sql += "        ,[dv] = '" & EscaparComillas(_digemp) & "'"
            sql += "        ,[direccion] = '" & EscaparComillas(_diremp) & "'"
            ' The Long value is concatenated inside quotes, so 5 is sent as the string '5'.
            sql += "        ,[region] ='" & _regemp & "'"
            sql += "        ,[ciudad] = '" & EscaparComillas(_ciudad) & "'"
            sql += "        ,[comuna] = '" & EscaparComillas(_comemp) & "'"
            sql += "        ,[fono] = '" & EscaparComillas(_fonemp1) & "'"
            sql += "        ,[fax] = '" & EscaparComillas(_faxemp1) & "'"
            sql += "        ,[email] = '" & EscaparComillas(_emaemp) & "'"
            sql += "        ,[codigo_actividad] = '" & EscaparComillas(_codact) & "'"
            sql += "        ,[nombre_rep] = '" & EscaparComillas(_repleg) & "'"
            sql += "        ,[rut_rep] = '" & EscaparComillas(_rutrep) & "'"
            sql += "        ,[dv_rep] = '" & EscaparComillas(_digrep) & "'"
            sql += "        ,[giro] = '" & EscaparComillas(_giremp) & "'"
            sql += "        ,[oficina_sii] = '" & EscaparComillas(_oficina_sii) & "'"
            sql += "        ,[fecha_resol] = '" & EscaparComillas(_fecha_resol) & "'"
            sql += "        ,[numero_resol] = '" & EscaparComillas(_numero_resol) & "'"
            ' observaciones is taken from _coment, which Leer_Contacto may have filled with a
            ' contact's comment.
            sql += "        ,[observaciones] = '" & EscaparComillas(_coment) & "'"
            ' The WHERE clause matches on _rutemp. Rows with another rut are untouched, and no row
            ' changes when none matches.
            sql += "   WHERE rut = '" & EscaparComillas(_rutemp) & "'"

        Else
            ' region and observaciones are not listed here, so a new row gets whatever the table
            ' supplies for them.
            sql = " INSERT INTO [Peldarex].[dbo].[Empresas] ( "
            sql += " rut "
            sql += " ,dv "
            sql += " ,empresa "
            sql += " ,direccion "
            sql += " ,comuna "
            sql += " ,ciudad "
            sql += " ,fono "
            sql += " ,fax "
            sql += " ,email "
            sql += " ,giro "
            sql += " ,rut_rep "
            sql += " ,dv_rep "
            sql += " ,nombre_rep "
            sql += " ,codigo_actividad "
            sql += ",numero_resol "
            sql += ",fecha_resol "
            sql += ",oficina_sii "
            sql += ")"
            sql += " VALUES ( '" & EscaparComillas(_rutemp) & "'"
            sql += "         ,'" & EscaparComillas(_digemp) & "'"
            sql += "         ,'" & EscaparComillas(_empresa) & "'"
            sql += "         ,'" & EscaparComillas(_diremp) & "'"
            ' A literal 0 is placed before the value, so comuna 101 is stored as '0101'. The same
            ' prefix is applied to rut_rep below and used by the lookups in leer_comuna and
            ' Region_PorComuna.
            sql += "         ,'0" & EscaparComillas(_comemp) & "'"
            sql += "         ,'" & EscaparComillas(_ciudad) & "'"
            sql += "         ,'" & EscaparComillas(_fonemp1) & "'"
            sql += "         ,'" & EscaparComillas(_faxemp1) & "'"
            sql += "         ,'" & EscaparComillas(_emaemp) & "'"
            sql += "         ,'" & EscaparComillas(_giremp) & "'"
            sql += "         ,'0" & EscaparComillas(_rutrep) & "'"
            sql += "         ,'" & EscaparComillas(_digrep) & "'"
            sql += "         ,'" & EscaparComillas(_repleg) & "'"
            sql += "         ,'" & EscaparComillas(_codact) & "'"
            sql += "         ,'" & EscaparComillas(_numero_resol) & "'"
            sql += "         ,'" & EscaparComillas(_fecha_resol) & "'"
            sql += "         ,'" & EscaparComillas(_oficina_sii) & "'"
            sql += " )"

        End If

        ' On success the flag is set so a repeated Grabar updates the new row. On failure it is
        ' cleared, so the next call tries an INSERT.
        If _bd.EjecutarSQL(sql) Then
            _isondatabase = True
            Grabar = True
        Else
            _isondatabase = False
            Grabar = False
        End If

    End Function

    'SUCURSALES
    Function Grabar_Sucursal() As Boolean
        Dim sql As String

        ' The UPDATE is keyed on _codsuc, which Leer_Sucursal refreshes from the row it read.
        If _isondatabase = True Then
            sql = " UPDATE PriSucursales "
            sql += " SET    nomsuc = '" & EscaparComillas(_nomsuc) & "'"
            sql += "       ,dirsuc = '" & EscaparComillas(_dirsuc) & "'"
            sql += "       ,regsuc = " & _regsuc
            sql += "       ,ciusuc = " & _ciusuc
            sql += "       ,comsuc = " & _comsuc
            sql += "       ,codigosii = '" & EscaparComillas(_codigosii) & "'"
            sql += "       ,ciudad = '" & EscaparComillas(_ciudad) & "'"
            sql += " WHERE  codsuc = '" & EscaparComillas(_codsuc) & "'"
        Else
            sql = " INSERT INTO PriSucursales (codsuc "
            sql += "       ,nomsuc "
            sql += "       ,dirsuc "
            sql += "       ,regsuc "
            sql += "       ,ciusuc "
            sql += "       ,comsuc "
            sql += "       ,codigosii "
            sql += "       ,ciudad "
            sql += ")"
            sql += " VALUES ( '" & EscaparComillas(_codsuc) & "'"
            sql += "         ,'" & EscaparComillas(_nomsuc) & "'"
            sql += "         ,'" & EscaparComillas(_dirsuc) & "'"
            sql += "         ," & _regsuc
            sql += "         ," & _ciusuc
            sql += "         ," & _comsuc
            sql += "         ,'" & EscaparComillas(_codigosii) & "'"
            sql += "         ,'" & EscaparComillas(_ciudad) & "'"
            sql += " )"
        End If

        ' On failure the function returns its default False and leaves _isondatabase unchanged.
        If _bd.EjecutarSQL(sql) Then
            _isondatabase = True
            Grabar_Sucursal = True
        End If

    End Function

    'CONTACTOS
    Function Grabar_Contacto(Optional suc As Boolean = False) As Boolean
        Dim sql As String
        ' Passing True forces an INSERT whatever the last read set the flag to. For example, it
        ' adds a new contact right after Leer_Sucursal found the branch.
        If suc Then
            _isondatabase = False
        End If

        If _isondatabase = True Then
            sql = " UPDATE PriContactos "
            ' The UPDATE is keyed on codcon only. Assigning a different _codsuc moves the contact
            ' to that branch.
            sql += " SET    codsuc = '" & EscaparComillas(_codsuc) & "'"
            sql += "       ,nomcon = '" & EscaparComillas(_nomcon) & "'"
            sql += "       ,carcon = '" & EscaparComillas(_carcon) & "'"
            sql += "       ,emacon = '" & EscaparComillas(_emacon) & "'"
            sql += "       ,foncon = '" & EscaparComillas(_foncon) & "'"
            sql += "       ,faxcon = '" & EscaparComillas(_faxcon) & "'"
            sql += "       ,coment = '" & EscaparComillas(_coment) & "'"
            sql += " WHERE  codcon = '" & EscaparComillas(_codcon) & "'"
        Else
            sql = " INSERT INTO PriContactos ( codcon"
            sql += "       ,codsuc "
            sql += "       ,nomcon "
            sql += "       ,carcon "
            sql += "       ,emacon "
            sql += "       ,foncon "
            sql += "       ,faxcon "
            sql += "       ,coment "
            sql += ")"
            sql += " VALUES ( '" & EscaparComillas(_codcon) & "'"
            sql += "         ,'" & EscaparComillas(_codsuc) & "'"
            sql += "         ,'" & EscaparComillas(_nomcon) & "'"
            sql += "         ,'" & EscaparComillas(_carcon) & "'"
            sql += "         ,'" & EscaparComillas(_emacon) & "'"
            sql += "         ,'" & EscaparComillas(_foncon) & "'"
            sql += "         ,'" & EscaparComillas(_faxcon) & "'"
            sql += "         ,'" & EscaparComillas(_coment) & "'"
            sql += ")"
        End If

        ' On failure the function returns False and the flag keeps its earlier value.
        If _bd.EjecutarSQL(sql) Then
            _isondatabase = True
            Grabar_Contacto = True
        End If
    End Function

    'SUCURSALES
    Function Borrar_Sucursal() As Boolean
        ' Nothing is deleted unless the flag is set, which normally means a Leer_Sucursal found
        ' the branch. Otherwise the function returns False.
        If _isondatabase = True Then
            Dim sql As String

            ' Contacts are deleted before the branch, so no PriContactos row is left pointing at
            ' the removed codsuc.
            sql = " DELETE PriContactos "
            sql += " WHERE  codsuc = '" & EscaparComillas(_codsuc) & "'"
            _bd.EjecutarSQL(sql)

            sql = " DELETE PriSucursales "
            sql += " WHERE  codsuc = '" & EscaparComillas(_codsuc) & "'"
            _bd.EjecutarSQL(sql)

            ' True is set without checking either EjecutarSQL result, so it means both statements
            ' were issued.
            Borrar_Sucursal = True
        End If
        ' The flag is cleared in every case, so the next Grabar method inserts instead of
        ' updating.
        _isondatabase = False

    End Function

    'CONTACTOS
    Function Borrar_Contactos() As Boolean
        Dim sql As String

        ' Every contact of branch _codsuc is removed, not only the one in _codcon.
        sql = " DELETE PriContactos "
        sql += " WHERE codsuc = '" & EscaparComillas(_codsuc) & "'"
        _bd.EjecutarSQL(sql)

        ' The result of EjecutarSQL is not checked, so this always returns True.
        Borrar_Contactos = True
        _isondatabase = False

    End Function

    Function leer_comuna() As Boolean
        ' The lookup uses the same '0' prefix that Grabar adds on insert. _comemp 101 searches
        ' IdComuna '0101'.
        Dim strSQL As String = "SELECT UPPER(DESCRIPCION) AS COMUNA" _
                             & " FROM PriComuna" _
                             & " WHERE IdComuna='0" & EscaparComillas(_comemp) & "'"

        Dim rs As SqlClient.SqlDataReader
        rs = _bd.obtenerDatos(strSQL)
        ' With no reader, the function returns False and comuna keeps its earlier value.
        If IsNothing(rs) Then
            Exit Function
        End If
        If rs.Read Then
            ' The description is stored through the comuna property and arrives already
            ' upper-cased by the query.
            If Not IsDBNull(rs("comuna")) Then comuna = rs("comuna")
            leer_comuna = True
        End If
        rs.Close()
    End Function

    Function Region_PorComuna() As String
        Dim region As String = ""
        ' The same '0' prefix is applied before the value goes to the stored procedure.
        Dim strsql As String = "exec sp_solRegion_Sel_Por_Comuna '0" & EscaparComillas(_comemp) & "'"

        Dim rs As SqlClient.SqlDataReader
        rs = _bd.obtenerDatos(strsql)
        ' An empty string means either no reader or no matching row. No field of the object is
        ' changed in either case.
        If IsNothing(rs) Then
            Return region
        End If
        If rs.Read Then
            If Not IsDBNull(rs("Region")) Then region = rs("Region")
        End If
        rs.Close()
        Return region
    End Function

End Class
End Namespace
