Imports DevComponents.DotNetBar
Imports System.Data.SqlClient

Namespace Peldarex
''' <summary>
''' ClsClientes keeps one record's column values in private fields, exposed through properties, and
''' turns them into SQL text run through _bd. The read methods fill the fields from conCtacte,
''' ConSucursales or condirecciones and set _isondatabase. The matching save methods then issue an
''' UPDATE when that flag is True and an INSERT when it is False. A caller therefore reads first (or
''' sets the key properties on a fresh instance) and then saves. The remaining methods run stored
''' procedures and interpret the rows they return.
''' </summary>
Public Class ClsClientes
    Dim _tipo As String
    Dim _rutcte, _codcte, _codsuc, _coddes, _nomsuc, _digcte, _nomcte, _dircte As String
    ''' <summary>
    ''' These three are Integers, while the matching branch and dispatch fields (_comsuc, _comdes
    ''' and the rest) are Strings. The save methods rely on that difference: Integer fields can
    ''' never be Nothing or non-numeric when they are concatenated into SQL.
    ''' </summary>
    Dim _comcte, _ciucte, _regcte As Integer

    Dim _dirdes, _comdes, _ciudes, _regdes As String

    Dim _foncte1, _foncte2, _faxcte1, _emacte As String
    Dim _gircte As String
    Dim _codpag, _plapag As String
    Dim _coment As String
    Dim _bancopago, _cuentapago As String
    Dim _cuentaclientes As String
    Dim _status As String
    Dim _fecsta As String
    Dim _motivo As String
    Dim _maxcred As String
    Dim _uticred As String
    Dim _discred As String
    Dim _ingcte As String
    Dim _codlis, _codven, _codcen As String
    Dim _cobrador As String
    ''' <summary>
    ''' The branch fields and the dispatch fields share this one instance with the account fields.
    ''' For example, _dirdes is written by LeerSucursal and by LeerDespacho alike, so whichever read
    ''' ran last decides the value the next save sends.
    ''' </summary>
    Dim _dirsuc, _comsuc, _ciusuc, _regsuc, _fonsuc, _faxsuc As String
    Dim _nomreg, _nomcom, _nomciu As String
    Dim _ciudad As String
    Dim _medpag As String
    Dim _idcomuna As String
    Dim _fantasia As String
    ''' <summary>
    ''' All queries and commands go through this connection object, which is built once in the
    ''' constructor. The readers it returns are closed by each method, and some methods also call
    ''' CerrarBD afterwards.
    ''' </summary>
    Dim _bd As DorriRex.Conexion
    ''' <summary>
    ''' This one flag is shared by the account, branch and dispatch methods. Whichever read or save
    ''' ran last decides whether the next Grabar, GrabarSucursal or GrabarDespacho issues an UPDATE
    ''' or an INSERT. Reading a branch that does not exist therefore also makes a later Grabar
    ''' insert the account.
    ''' </summary>
    Dim _isondatabase As Boolean
    Dim _retenedor As String


    Dim _logmod As String
    Dim _fecmod As String
    Dim _logmodestado As String
    Dim _fecmodestado As String
    Dim _pais As String
    Dim _codaduana As String


    ''' <summary>
    ''' The connection string is handed straight to the connection object. pais is set so that
    ''' LeerPais and Grabar, which place _pais into SQL without quotes, get a number even if no
    ''' account row was read.
    ''' </summary>
    Public Sub New(strCon As String)
        _bd = New DorriRex.Conexion(strCon)
        ' The Integer 0 goes into a String property, so _pais becomes the text "0".
        Me.pais = 0
    End Sub


    Property codaduana() As String
        Get
            Return _codaduana
        End Get
        Set(ByVal Value As String)
            _codaduana = Value
        End Set
    End Property
    Property pais() As String
        Get
            Return _pais
        End Get
        Set(ByVal Value As String)
            _pais = Value
        End Set
    End Property
    Property tipo() As String
        Get
            Return _tipo
        End Get
        Set(ByVal Value As String)
            _tipo = Value
        End Set
    End Property
    Property codcte() As String
        Get
            Return _codcte
        End Get
        Set(ByVal Value As String)
            _codcte = Value
        End Set
    End Property
    Property codsuc() As String
        Get
            Return _codsuc
        End Get
        Set(ByVal Value As String)
            _codsuc = Value
        End Set
    End Property
    Property coddes() As String
        Get
            Return _coddes
        End Get
        Set(ByVal Value As String)
            _coddes = Value
        End Set
    End Property
    Property nomsuc() As String
        Get
            Return _nomsuc
        End Get
        Set(ByVal Value As String)
            _nomsuc = Value
        End Set
    End Property
    Property nomcte() As String
        Get
            Return _nomcte
        End Get
        Set(ByVal Value As String)
            _nomcte = Value
        End Set
    End Property
    Property rutcte() As String
        Get
            Return _rutcte
        End Get
        Set(ByVal Value As String)
            _rutcte = Value
        End Set
    End Property
    Property digcte() As String
        Get
            Return _digcte
        End Get
        Set(ByVal Value As String)
            _digcte = Value
        End Set
    End Property
    Property dircte() As String
        Get
            Return _dircte
        End Get
        Set(ByVal Value As String)
            _dircte = Value
        End Set
    End Property
    Property dirsuc() As String
        Get
            Return _dirsuc
        End Get
        Set(ByVal Value As String)
            _dirsuc = Value
        End Set
    End Property
    Property comsuc() As String
        Get
            Return _comsuc
        End Get
        Set(ByVal Value As String)
            _comsuc = Value
        End Set
    End Property
    Property ciusuc() As String
        Get
            Return _ciusuc
        End Get
        Set(ByVal Value As String)
            _ciusuc = Value
        End Set
    End Property
    Property regsuc() As String
        Get
            Return _regsuc
        End Get
        Set(ByVal Value As String)
            _regsuc = Value
        End Set
    End Property
    Property comdes() As String
        Get
            Return _comdes
        End Get
        Set(ByVal Value As String)
            _comdes = Value
        End Set
    End Property
    Property ciudes() As String
        Get
            Return _ciudes
        End Get
        Set(ByVal Value As String)
            _ciudes = Value
        End Set
    End Property
    Property regdes() As String
        Get
            Return _regdes
        End Get
        Set(ByVal Value As String)
            _regdes = Value
        End Set
    End Property
    Property fonsuc() As String
        Get
            Return _fonsuc
        End Get
        Set(ByVal Value As String)
            _fonsuc = Value
        End Set
    End Property
    Property faxsuc() As String
        Get
            Return _faxsuc
        End Get
        Set(ByVal Value As String)
            _faxsuc = Value
        End Set
    End Property
    Property dirdes() As String
        Get
            Return _dirdes
        End Get
        Set(ByVal Value As String)
            _dirdes = Value
        End Set
    End Property
    Property gircte() As String
        Get
            Return _gircte
        End Get
        Set(ByVal Value As String)
            _gircte = Value
        End Set
    End Property
    ''' <summary>
    ''' These three properties are typed Integer, so assigning text such as "12" is converted on the
    ''' way in; text that is not a number fails at the assignment instead of in the SQL.
    ''' </summary>
    Property comcte() As Integer
        Get
            Return _comcte
        End Get
        Set(ByVal Value As Integer)
            _comcte = Value
        End Set
    End Property
    Property ciucte() As Integer
        Get
            Return _ciucte
        End Get
        Set(ByVal Value As Integer)
            _ciucte = Value
        End Set
    End Property
    Property regcte() As Integer
        Get
            Return _regcte
        End Get
        Set(ByVal Value As Integer)
            _regcte = Value
        End Set
    End Property
    Public Property foncte1() As String
        Get
            Return _foncte1
        End Get
        Set(ByVal Value As String)
            _foncte1 = Value
        End Set
    End Property
    Public Property foncte2() As String
        Get
            Return _foncte2
        End Get
        Set(ByVal Value As String)
            _foncte2 = Value
        End Set
    End Property
    Public Property emacte() As String
        Get
            Return _emacte
        End Get
        Set(ByVal Value As String)
            _emacte = Value
        End Set
    End Property
    Public Property faxcte1() As String
        Get
            Return _faxcte1
        End Get
        Set(ByVal Value As String)
            _faxcte1 = Value
        End Set
    End Property
    Public Property codpag() As String
        Get
            Return _codpag
        End Get
        Set(ByVal Value As String)
            _codpag = Value
        End Set
    End Property
    Public Property plapag() As String
        Get
            Return _plapag
        End Get
        Set(ByVal Value As String)
            _plapag = Value
        End Set
    End Property
    Public Property coment() As String
        Get
            Return _coment
        End Get
        Set(ByVal Value As String)
            _coment = Value
        End Set
    End Property
    Public Property bancopago() As String
        Get
            Return _bancopago
        End Get
        Set(ByVal Value As String)
            _bancopago = Value
        End Set
    End Property
    Public Property cuentapago() As String
        Get
            Return _cuentapago
        End Get
        Set(ByVal Value As String)
            _cuentapago = Value
        End Set
    End Property
    Public Property cuentaclientes() As String
        Get
            Return _cuentaclientes
        End Get
        Set(ByVal Value As String)
            _cuentaclientes = Value
        End Set
    End Property
    Public Property status() As String
        Get
            Return _status
        End Get
        Set(ByVal Value As String)
            _status = Value
        End Set
    End Property
    Public Property fecsta() As String
        Get
            Return _fecsta
        End Get
        Set(ByVal Value As String)
            _fecsta = Value
        End Set
    End Property
    Public Property motivo() As String
        Get
            Return _motivo
        End Get
        Set(ByVal Value As String)
            _motivo = Value
        End Set
    End Property
    Public Property maxcred() As String
        Get
            Return _maxcred
        End Get
        Set(ByVal Value As String)
            _maxcred = Value
        End Set
    End Property
    Public Property uticred() As String
        Get
            Return _uticred
        End Get
        Set(ByVal Value As String)
            _uticred = Value
        End Set
    End Property
    Public Property discred() As String
        Get
            Return _discred
        End Get
        Set(ByVal Value As String)
            _discred = Value
        End Set
    End Property
    Public Property ingcte() As String
        Get
            Return _ingcte
        End Get
        Set(ByVal Value As String)
            _ingcte = Value
        End Set
    End Property
    Public Property codlis() As String
        Get
            Return _codlis
        End Get
        Set(ByVal Value As String)
            _codlis = Value
        End Set
    End Property
    Public Property codcen() As String

        Get
            Return _codcen
        End Get
        Set(Value As String)
            _codcen = Value
        End Set

    End Property
    Public Property codven() As String
        Get
            Return _codven
        End Get
        Set(ByVal Value As String)
            _codven = Value
        End Set
    End Property
    Public Property cobrador() As String
        Get
            Return _cobrador
        End Get
        Set(ByVal Value As String)
            _cobrador = Value
        End Set
    End Property
    Public Property nomreg() As String
        Get
            Return _nomreg
        End Get
        Set(ByVal Value As String)
            _nomreg = Value
        End Set
    End Property
    Public Property nomcom() As String
        Get
            Return _nomcom
        End Get
        Set(ByVal Value As String)
            _nomcom = Value
        End Set
    End Property
    Public Property nomciu() As String
        Get
            Return _nomciu
        End Get
        Set(ByVal Value As String)
            _nomciu = Value
        End Set
    End Property
    Public Property ciudad() As String
        Get
            Return _ciudad
        End Get
        Set(ByVal Value As String)
            _ciudad = Value
        End Set
    End Property
    Public Property medpag() As String
        Get
            Return _medpag
        End Get
        Set(ByVal Value As String)
            _medpag = Value
        End Set
    End Property
    Public Property idcomuna() As String
        Get
            Return _idcomuna
        End Get
        Set(ByVal Value As String)
            _idcomuna = Value
        End Set
    End Property
    Public Property fantasia() As String
        Get
            Return _fantasia
        End Get
        Set(ByVal Value As String)
            _fantasia = Value
        End Set
    End Property
    Public Property retenedor() As String
        Get
            Return _retenedor
        End Get
        Set(ByVal Value As String)
            _retenedor = Value
        End Set
    End Property

    Public Property logmod() As String
        Get
            Return _logmod
        End Get
        Set(ByVal Value As String)
            _logmod = Value
        End Set
    End Property
    Public Property fecmod() As String
        Get
            Return _fecmod
        End Get
        Set(ByVal Value As String)
            _fecmod = Value
        End Set
    End Property
    Public Property logmodestado() As String
        Get
            Return _logmodestado
        End Get
        Set(ByVal Value As String)
            _logmodestado = Value
        End Set
    End Property
    Public Property fecmodestado() As String
        Get
            Return _fecmodestado
        End Get
        Set(ByVal Value As String)
            _fecmodestado = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads the conCtacte row whose rutcte equals _rutcte, limited to rows whose tipo is 1 or 9.
    ''' It returns True and sets _isondatabase when a row is found. If _rutcte is empty or Nothing,
    ''' no query runs, the result is False and _isondatabase keeps its previous value.
    ''' </summary>
    Public Function Leer() As Boolean

        Dim sql As String
        sql = " SELECT * FROM conCtacte "
        ' Texto doubles single quotes, so a key such as ab'c is sent as 'ab''c' and stays inside
        ' the string literal.
        sql += " WHERE rutcte = '" & Texto(_rutcte) & "'"
        sql += " AND (tipo = 1 OR tipo = 9)"
        ' VB treats Nothing as equal to an empty string here, so an unset key also skips the
        ' query.
        If _rutcte <> "" Then
            ' A Nothing reader is treated like a missing row. Both paths set _isondatabase to
            ' False so a later Grabar inserts.
            Dim dr As SqlDataReader = _bd.obtenerDatos(sql)

            If IsNothing(dr) Then
                _isondatabase = False
                Leer = False
            Else
                If dr.Read Then
                    ' Each column is copied only when it is not NULL. A NULL leaves whatever the
                    ' field held before, so reusing an instance for another account can carry over
                    ' values from the previous one.
                    If Not IsDBNull(dr("tipo")) Then
                        _tipo = dr("tipo")
                    End If
                    If Not IsDBNull(dr("nomcte")) Then
                        _nomcte = dr("nomcte")
                    End If
                    If Not IsDBNull(dr("codcte")) Then
                        _codcte = dr("codcte")
                    End If
                    If Not IsDBNull(dr("digcte")) Then
                        _digcte = dr("digcte")
                    End If
                    If Not IsDBNull(dr("dircte")) Then
                        _dircte = dr("dircte")
                    End If
                    If Not IsDBNull(dr("comcte")) Then
                        ' The Integer field accepts the column value through implicit conversion;
                        ' a value outside Integer range would throw here.
                        _comcte = dr("comcte")
                    End If
                    If Not IsDBNull(dr("ciucte")) Then
                        _ciucte = dr("ciucte")
                    End If
                    If Not IsDBNull(dr("regcte")) Then
                        _regcte = dr("regcte")
                    End If
                    If Not IsDBNull(dr("foncte1")) Then
                        _foncte1 = dr("foncte1")
                    End If
                    If Not IsDBNull(dr("foncte2")) Then
                        _foncte2 = dr("foncte2")
                    End If
                    If Not IsDBNull(dr("faxcte1")) Then
                        _faxcte1 = dr("faxcte1")
                    End If
                    If Not IsDBNull(dr("emacte")) Then
                        _emacte = dr("emacte")
                    End If
                    If Not IsDBNull(dr("gircte")) Then
                        _gircte = dr("gircte")
                    End If
                    If Not IsDBNull(dr("coment")) Then
                        _coment = dr("coment")
                    End If
                    If Not IsDBNull(dr("codpag")) Then
                        _codpag = dr("codpag")
                    End If
                    If Not IsDBNull(dr("plapag")) Then
                        _plapag = dr("plapag")
                    End If
                    If Not IsDBNull(dr("cuentapago")) Then
                        _cuentapago = dr("cuentapago")
                    End If
                    If Not IsDBNull(dr("cuentaclientes")) Then
                        _cuentaclientes = dr("cuentaclientes")
                    End If
                    If Not IsDBNull(dr("status")) Then
                        _status = dr("status")
                    End If
                    If Not IsDBNull(dr("fecsta")) Then
                        _fecsta = dr("fecsta")
                    End If
                    If Not IsDBNull(dr("motivo")) Then
                        _motivo = dr("motivo")
                    End If
                    If Not IsDBNull(dr("maxcred")) Then
                        _maxcred = dr("maxcred")
                    End If
                    If Not IsDBNull(dr("uticred")) Then
                        _uticred = dr("uticred")
                    End If
                    If Not IsDBNull(dr("discred")) Then
                        _discred = dr("discred")
                    End If
                    If Not IsDBNull(dr("ingcte")) Then
                        _ingcte = dr("ingcte")
                    End If
                    If Not IsDBNull(dr("codlis")) Then
                        _codlis = dr("codlis")
                    End If

                    If Not IsDBNull(dr("codcen")) Then
                        _codcen = dr("codcen")
                    End If
                    If Not IsDBNull(dr("codven")) Then
                        _codven = dr("codven")
                    End If
                    If Not IsDBNull(dr("cobrador")) Then
                        _cobrador = dr("cobrador")
                    End If
                    ' Unlike most columns, medpag, fantasia and retenedor get a fixed value when
                    ' NULL instead of keeping the old one. The Integer -1 is stored as the text
                    ' "-1" in the String field.
                    If Not IsDBNull(dr("medpag")) Then
                        _medpag = dr("medpag")
                    Else
                        _medpag = -1
                    End If
                    If Not IsDBNull(dr("ciudad")) Then
                        _ciudad = dr("ciudad")
                    End If

                    If Not IsDBNull(dr("fantasia")) Then
                        _fantasia = dr("fantasia")
                    Else
                        Me.fantasia = ""
                    End If
                    If Not IsDBNull(dr("retenedor")) Then
                        _retenedor = dr("retenedor")

                    Else
                        ' retenedor is written unquoted by Grabar, so a NULL column is turned into
                        ' the text "0" to keep that statement numeric.
                        Me.retenedor = 0

                    End If

                    If Not IsDBNull(dr("logmod")) Then
                        _logmod = dr("logmod")
                    End If

                    If Not IsDBNull(dr("fecmod")) Then
                        _fecmod = dr("fecmod")
                    End If

                    If Not IsDBNull(dr("logmodestado")) Then
                        _logmodestado = dr("logmodestado")
                    End If
                    If Not IsDBNull(dr("fecmodestado")) Then
                        _fecmodestado = dr("fecmodestado")
                    End If
                    If Not IsDBNull(dr("pais")) Then
                        _pais = dr("pais")
                    End If
                    ' Setting the flag here makes the next Grabar an UPDATE keyed on the same
                    ' rutcte.
                    _isondatabase = True
                    Leer = True
                Else
                    _isondatabase = False
                    Leer = False
                End If
                ' The reader is closed before CerrarBD so the connection is released only after
                ' the data has been consumed.
                dr.Close()
                _bd.CerrarBD()
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes every account field to conCtacte, updating the row keyed by _rutcte when
    ''' _isondatabase is True and inserting a new one otherwise. On success the flag becomes True,
    ''' so a second call updates what the first one inserted. On failure it returns False and leaves
    ''' the flag unchanged. discred, medpag and fantasia are read by Leer but are not part of either
    ''' statement.
    ''' </summary>
    Function Grabar() As Boolean
        Dim sql As String
        If _isondatabase Then
            sql = " UPDATE conCtacte "
            sql += " SET    nomcte  = '" & Texto(_nomcte) & "'"
            sql += "       ,codcte  =  '" & Texto(_codcte) & "'"
            ' tipo, plapag, status, maxcred, uticred, retenedor and pais are placed without
            ' quotes, so they must already hold numeric text; an empty value leaves a bare comma
            ' in the SET list.
            sql += "       ,tipo    =  " & _tipo
            sql += "       ,digcte  = '" & Texto(_digcte) & "'"
            sql += "       ,dircte  = '" & Texto(_dircte) & "'"
            sql += "       ,gircte  = '" & Texto(_gircte) & "'"
            ' Prefixing "0" makes the text a number even when the value is empty; for example
            ' comcte 13 gives 013, which SQL reads as 13, and an empty string gives 0.
            sql += "       ,comcte  =  0" & _comcte
            sql += "       ,ciucte  =  0" & _ciucte
            sql += "       ,regcte  =  0" & _regcte
            sql += "       ,foncte1 = '" & Texto(_foncte1) & "'"
            sql += "       ,foncte2 = '" & Texto(_foncte2) & "'"
            sql += "       ,faxcte1 = '" & Texto(_faxcte1) & "'"
            sql += "       ,emacte  = '" & Texto(_emacte) & "'"
            ' CInt converts the stored text first, so a non-numeric codpag throws before any SQL
            ' is sent; 5 produces 05.
            sql += "       ,codpag  = 0" & CInt(_codpag).ToString
            sql += "       ,plapag  = " & _plapag
            sql += "       ,coment  = '" & Texto(_coment) & "'"

            sql += "       ,status  = " & _status
            sql += "       ,fecsta  = '" & Texto(_fecsta) & "'"
            sql += "       ,motivo  = '" & Texto(_motivo) & "'"
            sql += "       ,maxcred = " & _maxcred
            sql += "       ,uticred = " & _uticred
            sql += "       ,ingcte = '" & Texto(_ingcte) & "'"
            sql += "       ,codlis = 0" & _codlis
            sql += "       ,codven = 0" & CInt(_codven).ToString
            sql += "       ,codcen = 0" & CInt(_codcen).ToString
            sql += "       ,cuentapago = '" & Texto(_cuentapago) & "'"
            sql += "       ,cuentaclientes = 0" & _cuentaclientes
            sql += "       ,cobrador = 0" & _cobrador
            ' login_id and GETDATE() stamp who changed the row and when, ignoring the logmod and
            ' fecmod values read by Leer.
            sql += "       ,logmod = '" & login_id & "'"
            sql += "       ,fecmod = GETDATE()"
            sql += "       ,ciudad = '" & Texto(_ciudad) & "'"
            sql += "       ,retenedor = " & _retenedor
            sql += "       ,logmodestado = '" & Texto(Me.logmodestado) & "'"
            sql += "       ,fecmodestado= '" & Texto(Me.fecmodestado) & "'"
            sql += "       ,pais= " & _pais
            ' The key comes from _rutcte, so changing rutcte on an instance that was read updates
            ' a different row rather than renaming this one.
            sql += " WHERE  rutcte  =  '" & Texto(_rutcte) & "'"
        Else
            ' The INSERT also fills loging and fecing with the same user and server time as logmod
            ' and fecmod, so a new row starts with equal creation and modification stamps.
            sql = " INSERT INTO conCtacte (rutcte "
            sql += ",codcte "
            sql += ",nomcte "
            sql += ",digcte "
            sql += ",dircte "
            sql += ",gircte "
            sql += ",comcte "
            sql += ",ciucte "
            sql += ",regcte "
            sql += ",foncte1 "
            sql += ",foncte2 "
            sql += ",faxcte1 "
            sql += ",emacte "
            sql += ",codpag "
            sql += ",plapag "
            sql += ",coment "
            sql += ",tipo "
            sql += ",status "
            sql += ",fecsta "
            sql += ",motivo "
            sql += ",maxcred "
            sql += ",uticred "
            sql += ",ingcte "
            sql += ",codlis "
            sql += ",codven "
            sql += ",codcen "
            sql += ",cuentapago "
            sql += ",cuentaclientes "
            sql += ",cobrador "
            sql += ",loging "
            sql += ",ciudad "
            sql += ",retenedor "
            sql += ",fecing "
            sql += ",logmod "
            sql += ",fecmod "
            sql += ",logmodestado "
            sql += ",fecmodestado "
            sql += ",pais "

            sql += ")"
            sql += " VALUES ( '" & Texto(_rutcte) & "'"
            sql += "        ,'" & Texto(_codcte) & "'"
            sql += "        ,'" & Texto(_nomcte) & "'"
            sql += "        ,'" & Texto(_digcte) & "'"
            sql += "        ,'" & Texto(_dircte) & "'"
            sql += "        ,'" & Texto(_gircte) & "'"
            sql += "        , 0" & _comcte
            sql += "        , 0" & _ciucte
            sql += "        , 0" & _regcte
            sql += "        ,'" & Texto(_foncte1) & "'"
            sql += "        ,'" & Texto(_foncte2) & "'"
            sql += "        ,'" & Texto(_faxcte1) & "'"
            sql += "        ,'" & Texto(_emacte) & "'"
            ' Trim is called on the String fields here, so codpag, maxcred and uticred must not be
            ' Nothing when inserting.
            sql += "        , 0" & _codpag.Trim
            sql += "        , " & _plapag
            sql += "        ,'" & Texto(_coment) & "'"
            sql += "        , " & _tipo
            sql += "        , " & _status
            sql += "        ,'" & Texto(_fecsta) & "'"
            sql += "        ,'" & Texto(_motivo) & "'"
            sql += "        , 0" & _maxcred.Trim
            sql += "        , 0" & _uticred.Trim
            sql += "        ,'" & Texto(_ingcte) & "'"
            ' codlis, codven and codcen get no "0" prefix in the INSERT, so each must hold a
            ' non-empty number or the statement is malformed.
            sql += "        ," & _codlis
            sql += "        ," & _codven
            sql += "        ," & _codcen
            sql += "        ,'" & Texto(_cuentapago) & "'"
            sql += "        ,0" & _cuentaclientes
            ' CInt requires cobrador to be numeric text; for example "7" becomes 07 in the VALUES
            ' list.
            sql += "        ,0" & CInt(_cobrador).ToString
            sql += "        ,'" & login_id & "'"
            sql += "        ,'" & Texto(_ciudad) & "'"
            sql += "        ," & _retenedor
            sql += "        , GETDATE()"
            sql += "        ,'" & login_id & "'"
            sql += "        , GETDATE()"
            sql += "        ,'" & Texto(_logmodestado) & "'"
            sql += "        ,'" & Texto(_fecmodestado) & "'"
            sql += "        ," & _pais
            sql += ")"
        End If
        ' The flag is only set after the database reports success, so a failed insert can be
        ' retried as an insert.
        If Not _bd.EjecutarSQL(sql) Then Return False
        _isondatabase = True
        Return True
    End Function

    ''' <summary>
    ''' Reads a conCtacte row by codcte instead of rutcte, with no tipo filter and no empty-key
    ''' check. It also copies rutcte from the row, so later saves and deletes work on the account
    ''' that was found. When several rows share the codcte, only the first one returned is used.
    ''' </summary>
    Public Function LeerCtaImportadorNP() As Boolean
        Dim sql As String

        ' With _codcte empty or Nothing the condition becomes codcte = '', so the query still
        ' runs.
        sql = " SELECT * FROM conCtacte "
        sql += " WHERE codcte = '" & Texto(_codcte) & "'"
        Dim dr As SqlDataReader = _bd.obtenerDatos(sql)

        If IsNothing(dr) Then
            _isondatabase = False
            LeerCtaImportadorNP = False
        Else
            If dr.Read Then
                If Not IsDBNull(dr("tipo")) Then
                    _tipo = dr("tipo")
                End If
                If Not IsDBNull(dr("nomcte")) Then
                    _nomcte = dr("nomcte")
                End If
                If Not IsDBNull(dr("rutcte")) Then
                    _rutcte = dr("rutcte")
                End If
                If Not IsDBNull(dr("digcte")) Then
                    _digcte = dr("digcte")
                End If
                If Not IsDBNull(dr("dircte")) Then
                    _dircte = dr("dircte")
                End If
                If Not IsDBNull(dr("comcte")) Then
                    _comcte = dr("comcte")
                End If
                If Not IsDBNull(dr("ciucte")) Then
                    _ciucte = dr("ciucte")
                End If
                If Not IsDBNull(dr("regcte")) Then
                    _regcte = dr("regcte")
                End If
                If Not IsDBNull(dr("foncte1")) Then
                    _foncte1 = dr("foncte1")
                End If
                If Not IsDBNull(dr("foncte2")) Then
                    _foncte2 = dr("foncte2")
                End If
                If Not IsDBNull(dr("faxcte1")) Then
                    _faxcte1 = dr("faxcte1")
                End If
                If Not IsDBNull(dr("emacte")) Then
                    _emacte = dr("emacte")
                End If
                If Not IsDBNull(dr("gircte")) Then
                    _gircte = dr("gircte")
                End If
                If Not IsDBNull(dr("coment")) Then
                    _coment = dr("coment")
                End If
                If Not IsDBNull(dr("codpag")) Then
                    _codpag = dr("codpag")
                End If
                If Not IsDBNull(dr("plapag")) Then
                    _plapag = dr("plapag")
                End If
                If Not IsDBNull(dr("cuentapago")) Then
                    _cuentapago = dr("cuentapago")
                End If
                If Not IsDBNull(dr("cuentaclientes")) Then
                    _cuentaclientes = dr("cuentaclientes")
                End If
                If Not IsDBNull(dr("status")) Then
                    _status = dr("status")
                End If
                If Not IsDBNull(dr("fecsta")) Then
                    _fecsta = dr("fecsta")
                End If
                If Not IsDBNull(dr("motivo")) Then
                    _motivo = dr("motivo")
                End If
                If Not IsDBNull(dr("maxcred")) Then
                    _maxcred = dr("maxcred")
                End If
                If Not IsDBNull(dr("uticred")) Then
                    _uticred = dr("uticred")
                End If
                If Not IsDBNull(dr("discred")) Then
                    _discred = dr("discred")
                End If
                If Not IsDBNull(dr("ingcte")) Then
                    _ingcte = dr("ingcte")
                End If
                If Not IsDBNull(dr("codlis")) Then
                    _codlis = dr("codlis")
                End If

                If Not IsDBNull(dr("codcen")) Then
                    _codcen = dr("codcen")
                End If
                If Not IsDBNull(dr("codven")) Then
                    _codven = dr("codven")
                End If
                If Not IsDBNull(dr("cobrador")) Then
                    _cobrador = dr("cobrador")
                End If
                If Not IsDBNull(dr("medpag")) Then
                    _medpag = dr("medpag")
                Else
                    _medpag = -1
                End If
                If Not IsDBNull(dr("ciudad")) Then
                    _ciudad = dr("ciudad")
                End If

                If Not IsDBNull(dr("fantasia")) Then
                    _fantasia = dr("fantasia")
                Else
                    Me.fantasia = ""
                End If
                If Not IsDBNull(dr("retenedor")) Then
                    _retenedor = dr("retenedor")

                Else
                    Me.retenedor = 0

                End If

                If Not IsDBNull(dr("logmod")) Then
                    _logmod = dr("logmod")
                End If

                If Not IsDBNull(dr("fecmod")) Then
                    _fecmod = dr("fecmod")
                End If

                If Not IsDBNull(dr("logmodestado")) Then
                    _logmodestado = dr("logmodestado")
                End If
                If Not IsDBNull(dr("fecmodestado")) Then
                    _fecmodestado = dr("fecmodestado")
                End If
                If Not IsDBNull(dr("pais")) Then
                    _pais = dr("pais")
                End If
                _isondatabase = True
                LeerCtaImportadorNP = True
            Else
                _isondatabase = False
                LeerCtaImportadorNP = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
    End Function

    ''' <summary>
    ''' Inserts a reduced set of conCtacte columns for a new account. It refuses with False when the
    ''' instance is already marked as stored and leaves the other columns to the database. The
    ''' EjecutarSQL result is not checked, so the method reports True and marks the row as stored
    ''' even if the insert failed.
    ''' </summary>
    Function Grabar_Basico() As Boolean
        Dim sql As String = Nothing
        If _isondatabase Then
            Return False


        Else
            sql = " INSERT INTO conCtacte (rutcte "
            sql += ",codcte "
            sql += ",nomcte "
            sql += ",digcte "
            sql += ",dircte "
            sql += ",gircte "
            sql += ",comcte "
            sql += ",ciucte "
            sql += ",regcte "
            sql += ",foncte1 "
            sql += ",emacte "
            sql += ",loging "
            sql += ",fecing "
            sql += ",logmod "
            sql += ",fecmod "

            sql += ")"
            sql += " VALUES ( '" & Texto(_rutcte) & "'"
            sql += "        ,'" & Texto(_codcte) & "'"
            sql += "        ,'" & Texto(_nomcte) & "'"
            sql += "        ,'" & Texto(_digcte) & "'"
            sql += "        ,'" & Texto(_dircte) & "'"
            sql += "        ,'" & Texto(_gircte) & "'"
            ' comcte, ciucte and regcte are Integers, so the "0" prefix always yields a valid
            ' number, e.g. 0 gives 00.
            sql += "        , 0" & _comcte
            sql += "        , 0" & _ciucte
            sql += "        , 0" & _regcte
            sql += "        ,'" & Texto(_foncte1) & "'"
            sql += "        ,'" & Texto(_emacte) & "'"
            sql += "        ,'" & login_id & "'"
            sql += "        , GETDATE()"
            sql += "        ,'" & login_id & "'"
            sql += "        , GETDATE()"
            sql += ")"
        End If
        _bd.EjecutarSQL(sql)
        _isondatabase = True
        Return True
    End Function
    ''' <summary>
    ''' Deletes the account and then every ConSucursales, conDirecciones and conContactos row with
    ''' the same rutcte. Each statement's result is ignored. The method returns True only when the
    ''' instance was marked as stored, and it always clears the flag so a later Grabar inserts.
    ''' </summary>
    Function Borrar() As Boolean
        Dim resp As Boolean = False
        If _isondatabase Then
            Dim sql As String
            sql = " DELETE conCtacte "
            sql += " WHERE  rutcte = '" & Texto(_rutcte) & "'"
            _bd.EjecutarSQL(sql)
            sql = " DELETE conSucursales "
            sql += " WHERE  rutcte = '" & Texto(_rutcte) & "'"
            _bd.EjecutarSQL(sql)
            sql = " DELETE conDirecciones "
            sql += " WHERE  rutcte = '" & Texto(_rutcte) & "'"
            _bd.EjecutarSQL(sql)
            sql = " DELETE conContactos "
            sql += " WHERE  rutcte = '" & Texto(_rutcte) & "'"
            _bd.EjecutarSQL(sql)
            resp = True
        End If
        _isondatabase = False
        Return resp
    End Function

    '      S U C U R S A L E S
    '----------------------------------------------------------------------
    Function LeerSucursal() As Boolean
        ' Loads the ConSucursales row matching _rutcte and _codsuc. It sets _isondatabase from
        ' whether the row exists, so GrabarSucursal knows whether to update or insert. An empty
        ' _rutcte returns False without querying.
        Dim res As Boolean = False
        Dim sql As String
        sql = " SELECT * FROM ConSucursales "
        sql += " WHERE rutcte = '" & Texto(_rutcte) & "'"
        ' codsuc is placed without quotes or a "0" prefix, so _codsuc must be numeric text; an
        ' empty value leaves the condition incomplete.
        sql += " AND codsuc = " & _codsuc
        sql += " ORDER BY codsuc"
        If _rutcte <> "" Then
            Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
            If dr.Read Then
                If Not IsDBNull(dr("nomsuc")) Then
                    _nomsuc = dr("nomsuc")
                End If
                If Not IsDBNull(dr("codsuc")) Then
                    _codsuc = dr("codsuc")
                End If
                If Not IsDBNull(dr("dirdes")) Then
                    _dirdes = dr("dirdes")
                End If
                If Not IsDBNull(dr("dirsuc")) Then
                    _dirsuc = dr("dirsuc")
                End If
                If Not IsDBNull(dr("comsuc")) Then
                    _comsuc = dr("comsuc")
                End If
                If Not IsDBNull(dr("ciusuc")) Then
                    _ciusuc = dr("ciusuc")
                End If
                If Not IsDBNull(dr("regsuc")) Then
                    _regsuc = dr("regsuc")
                End If
                If Not IsDBNull(dr("fonsuc")) Then
                    _fonsuc = dr("fonsuc")
                End If
                If Not IsDBNull(dr("faxsuc")) Then
                    _faxsuc = dr("faxsuc")
                End If
                _isondatabase = True
                res = True
            Else
                _isondatabase = False
                res = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
        Return res
    End Function

    'Llena Valores Lectura Sucursal de Cliente
    Function LeerSucursal_Cliente() As Boolean
        Dim res As Boolean = False
        Dim sql As String
        sql = " SELECT * FROM ConSucursales "
        sql += " WHERE rutcte = '" & Texto(_rutcte) & "'"
        sql += " AND codsuc = " & _codsuc
        If _rutcte <> "" Then
            Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
            If dr.Read Then
                If Not IsDBNull(dr("nomsuc")) Then
                    _nomsuc = dr("nomsuc")
                End If
                If Not IsDBNull(dr("codsuc")) Then
                    _codsuc = dr("codsuc")
                End If
                If Not IsDBNull(dr("dirdes")) Then
                    _dirdes = dr("dirdes")
                End If
                If Not IsDBNull(dr("dirsuc")) Then
                    _dirsuc = dr("dirsuc")
                End If
                If Not IsDBNull(dr("comsuc")) Then
                    _comsuc = dr("comsuc")
                End If
                If Not IsDBNull(dr("ciusuc")) Then
                    _ciusuc = dr("ciusuc")
                End If
                If Not IsDBNull(dr("regsuc")) Then
                    _regsuc = dr("regsuc")
                End If
                If Not IsDBNull(dr("fonsuc")) Then
                    _fonsuc = dr("fonsuc")
                End If
                If Not IsDBNull(dr("faxsuc")) Then
                    _faxsuc = dr("faxsuc")
                End If
                If Not IsDBNull(dr("ciudad")) Then
                    _ciudad = dr("ciudad")
                End If
                _isondatabase = True
                res = True
            Else
                _isondatabase = False
                res = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
        Return res
    End Function

    ''' <summary>
    ''' Saves the branch fields to ConSucursales. The target row is keyed by rutcte and codsuc when
    ''' the shared flag is True, otherwise a new row is inserted. It returns True and sets the flag
    ''' only when EjecutarSQL succeeds.
    ''' </summary>
    Function GrabarSucursal() As Boolean
        Dim resp As Boolean = False
        Dim sql As String
        If _isondatabase Then
            sql = " UPDATE ConSucursales "
            sql += " SET    nomsuc  = '" & Texto(_nomsuc) & "'"
            sql += "       ,dirdes  = '" & Texto(_dirdes) & "'"
            sql += "       ,dirsuc  = '" & Texto(_dirsuc) & "'"
            ' comsuc, ciusuc and regsuc go in bare on the UPDATE path, while the INSERT path
            ' prefixes "0"; the UPDATE therefore needs them non-empty.
            sql += "       ,comsuc  =  " & _comsuc
            sql += "       ,ciusuc  =  " & _ciusuc
            sql += "       ,regsuc  =  " & _regsuc
            sql += "       ,fonsuc  = '" & Texto(_fonsuc) & "'"
            sql += "       ,faxsuc  = '" & Texto(_faxsuc) & "'"
            sql += " WHERE  rutcte  =  '" & Texto(_rutcte) & "'"
            sql += " AND codsuc =  " & _codsuc
        Else
            sql = " INSERT INTO ConSucursales ("
            sql += "rutcte "
            sql += ",codsuc "
            sql += ",nomsuc "
            sql += ",dirdes "
            sql += ",dirsuc "
            sql += ",comsuc "
            sql += ",ciusuc "
            sql += ",regsuc "
            sql += ",fonsuc "
            sql += ",faxsuc "
            sql += ")"
            sql += " VALUES ( "
            sql += "         '" & Texto(_rutcte) & "'"
            ' On insert codsuc is quoted as a string literal, whereas the WHERE clauses elsewhere
            ' compare it unquoted.
            sql += "        ,'" & Texto(_codsuc) & "'"
            sql += "        ,'" & Texto(_nomsuc) & "'"
            sql += "        ,'" & Texto(_dirdes) & "'"
            sql += "        ,'" & Texto(_dirsuc) & "'"
            sql += "        , 0" & _comsuc
            sql += "        , 0" & _ciusuc
            sql += "        , 0" & _regsuc
            sql += "        ,'" & Texto(_fonsuc) & "'"
            sql += "        ,'" & Texto(_faxsuc) & "'"
            sql += ")"
        End If
        If _bd.EjecutarSQL(sql) Then
            _isondatabase = True
            resp = True
        End If
        Return resp
    End Function

    ''' <summary>
    ''' Branch save that also writes ciudad and the logmod/fecmod stamps, and on insert the
    ''' loging/fecing stamps, all from login_id and GETDATE(). It follows the same flag rule as
    ''' GrabarSucursal and only reports success when the command succeeds.
    ''' </summary>
    Function GrabarSucursal_Cliente() As Boolean
        Dim resp As Boolean = False
        Dim sql As String
        If _isondatabase Then
            sql = " UPDATE ConSucursales "
            sql += " SET    nomsuc  = '" & Texto(_nomsuc) & "'"
            sql += "       ,dirdes  = '" & Texto(_dirdes) & "'"
            sql += "       ,dirsuc  = '" & Texto(_dirsuc) & "'"
            sql += "       ,comsuc  =  0" & _comsuc
            sql += "       ,ciusuc  =  0" & _ciusuc
            sql += "       ,regsuc  =  0" & _regsuc
            sql += "       ,fonsuc  = '" & Texto(_fonsuc) & "'"
            sql += "       ,faxsuc  = '" & Texto(_faxsuc) & "'"
            sql += "       ,ciudad  = '" & Texto(_ciudad) & "'"
            sql += "       ,logmod = '" & login_id & "'"
            sql += "       ,fecmod = GETDATE() "
            sql += " WHERE  rutcte  =  '" & Texto(_rutcte) & "'"
            sql += " AND codsuc =  " & _codsuc
        Else
            sql = " INSERT INTO ConSucursales ("
            sql += "rutcte "
            sql += ",codsuc "
            sql += ",nomsuc "
            sql += ",dirdes "
            sql += ",dirsuc "
            sql += ",comsuc "
            sql += ",ciusuc "
            sql += ",regsuc "
            sql += ",fonsuc "
            sql += ",faxsuc "
            sql += ",loging "
            sql += ",fecing "
            sql += ",logmod "
            sql += ",fecmod "
            sql += ",ciudad "
            sql += ")"
            sql += " VALUES ( "
            sql += "          '" & Texto(_rutcte) & "'"
            sql += "        ," & _codsuc
            sql += "        ,'" & Texto(_nomsuc) & "'"
            sql += "        ,'" & Texto(_dirdes) & "'"
            sql += "        ,'" & Texto(_dirsuc) & "'"
            ' Trim and CInt require comsuc and ciusuc to be non-Nothing and regsuc to be numeric;
            ' for example regsuc " 8" becomes 8 and then 08.
            sql += "        , 0" & _comsuc.Trim
            sql += "        , 0" & _ciusuc.Trim
            sql += "        , 0" & CInt(_regsuc).ToString().Trim
            sql += "        ,'" & Texto(_fonsuc) & "'"
            sql += "        ,'" & Texto(_faxsuc) & "'"
            sql += "        , '" & login_id & "'"
            sql += "        , GETDATE()"
            sql += "        ,'" & login_id & "'"
            sql += "        , GETDATE()"
            sql += "        ,'" & Texto(_ciudad) & "'"
            sql += ")"
        End If
        If _bd.EjecutarSQL(sql) Then
            _isondatabase = True
            resp = True
        End If
        Return resp
    End Function

    ''' <summary>
    ''' Deletes one branch and the ConContactos rows filed under the same rutcte and codsuc. Both
    ''' statements run regardless of each other's result. The flag is cleared afterwards whether or
    ''' not anything was deleted.
    ''' </summary>
    Function BorrarSucursal() As Boolean
        Dim resp As Boolean = False
        If _isondatabase Then
            Dim sql As String
            sql = " DELETE ConSucursales "
            sql += " WHERE  rutcte = '" & Texto(_rutcte) & "'"
            sql += " AND codsuc = " & _codsuc
            _bd.EjecutarSQL(sql)
            sql = " DELETE ConContactos "
            sql += " WHERE  rutcte = '" & Texto(_rutcte) & "'"
            sql += " AND codsuc = " & _codsuc
            _bd.EjecutarSQL(sql)
            resp = True
        End If
        _isondatabase = False
        Return resp
    End Function
    '                    D I R E C C I O N    D E S P A C H O
    '----------------------------------------------------------------------
    Function LeerDespacho() As Boolean
        ' Loads the condirecciones row for _rutcte and _coddes into the dispatch fields and sets
        ' the shared flag for GrabarDespacho. An empty _rutcte skips the query and returns False.
        Dim res As Boolean = False
        Dim sql As String
        sql = " SELECT * FROM condirecciones "
        sql += " WHERE rutcte = '" & Texto(_rutcte) & "'"
        ' The "0" prefix turns an empty coddes into 0; for example 4 becomes 04.
        sql += " AND coddes = 0" & _coddes
        If _rutcte <> "" Then
            Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
            If dr.Read Then
                If Not IsDBNull(dr("coddes")) Then
                    _coddes = dr("coddes")
                End If
                If Not IsDBNull(dr("dirdes")) Then
                    _dirdes = dr("dirdes")
                End If
                If Not IsDBNull(dr("comdes")) Then
                    _comdes = dr("comdes")
                End If
                If Not IsDBNull(dr("ciudes")) Then
                    _ciudes = dr("ciudes")
                End If
                If Not IsDBNull(dr("regdes")) Then
                    _regdes = dr("regdes")
                End If
                _isondatabase = True
                res = True
            Else
                _isondatabase = False
                res = False
            End If
            dr.Close()
        End If
        Return res
    End Function

    'Leer Dirección de Despacho Importador NP
    Function LeerDespachoImportNP() As Boolean
        Dim res As Boolean = False
        Dim sql As String
        sql = " SELECT * FROM condirecciones "
        sql += " WHERE rutcte = '" & Texto(_rutcte) & "'"
        If _rutcte <> "" Then
            Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
            If dr.Read Then
                If Not IsDBNull(dr("coddes")) Then
                    _coddes = dr("coddes")
                End If
                If Not IsDBNull(dr("dirdes")) Then
                    _dirdes = dr("dirdes")
                End If
                If Not IsDBNull(dr("comdes")) Then
                    _comdes = dr("comdes")
                End If
                If Not IsDBNull(dr("ciudes")) Then
                    _ciudes = dr("ciudes")
                End If
                If Not IsDBNull(dr("regdes")) Then
                    _regdes = dr("regdes")
                End If
                _isondatabase = True
                res = True
            Else
                _isondatabase = False
                res = False
            End If
            dr.Close()
        End If
        Return res
    End Function

    ''' <summary>
    ''' Checks through a join with venVendedores that the account's codven matches a vendor row and
    ''' copies that codven. It returns True only when such a row exists. It also rewrites the shared
    ''' _isondatabase flag, so the next save method's choice between UPDATE and INSERT follows this
    ''' lookup.
    ''' </summary>
    Public Function LeerVendedorCliente() As Boolean
        Dim res As Boolean = False
        Dim sql As String

        sql = " select top(1) * from venVendedores join conctacte "
        sql += " on venVendedores.codven = conctacte.codven"
        sql += " where rutcte ='" & Texto(_rutcte) & "'"
        sql += "order by conctacte.codven asc"
        If _rutcte <> "" Then
            Dim dr As SqlDataReader = _bd.obtenerDatos(sql)

            If dr.Read Then
                If Not IsDBNull(dr("codven")) Then
                    _codven = dr("codven")
                End If

                _isondatabase = True
                res = True
            Else
                _isondatabase = False
                res = False
            End If
            dr.Close()
        End If
        Return res

    End Function

    ''' <summary>
    ''' Looks up a dispatch address by the account number and the exact trimmed text of dirdes. The
    ''' flag is cleared first, so a miss makes the next GrabarDespacho insert. direccion must not be
    ''' Nothing because Trim is called on it.
    ''' </summary>
    Function LeerDespachoNombre(ByVal cliente As Integer, ByVal direccion As String) As Boolean
        Dim res As Boolean = False
        Dim sql As String
        Dim dr As SqlDataReader
        _isondatabase = False
        sql = " SELECT * FROM condirecciones "
        ' cliente is an Integer and is compared without quotes, so rutcte must be comparable to a
        ' number for this query.
        sql += " WHERE rutcte = " & cliente
        sql += " AND dirdes = '" & Texto(direccion.Trim) & "'"
        dr = _bd.obtenerDatos(sql)
        If dr.Read Then
            If Not IsDBNull(dr("coddes")) Then
                _coddes = dr("coddes")
            End If
            If Not IsDBNull(dr("dirdes")) Then
                _dirdes = dr("dirdes")
            End If
            If Not IsDBNull(dr("comdes")) Then
                _comdes = dr("comdes")
            End If
            If Not IsDBNull(dr("ciudes")) Then
                _ciudes = dr("ciudes")
            End If
            If Not IsDBNull(dr("regdes")) Then
                _regdes = dr("regdes")
            End If
            res = True
            _isondatabase = True
        End If
        dr.Close()
        Return res
    End Function

    ''' <summary>
    ''' Updates the condirecciones row identified by rutcte and coddes when the flag is True,
    ''' otherwise inserts a row with only rutcte and the address columns. The command result is not
    ''' checked, so the method always returns True and marks the row as stored.
    ''' </summary>
    Function GrabarDespacho() As Boolean
        Dim sql As String
        If _isondatabase Then
            sql = " UPDATE condirecciones "
            sql += " SET    dirdes  = '" & Texto(_dirdes) & "'"
            sql += "       ,comdes  = '" & Texto(_comdes) & "'"
            sql += "       ,ciudes  = '" & Texto(_ciudes) & "'"
            sql += "       ,regdes  = '" & Texto(_regdes) & "'"
            sql += " WHERE  rutcte  =  '" & Texto(_rutcte) & "'"
            ' coddes is placed bare here, so it must hold a number; LeerDespacho and
            ' LeerDespachoNombre fill it from the database.
            sql += " AND coddes =  " & _coddes
        Else
            sql = " INSERT INTO condirecciones ("
            sql += "rutcte "
            sql += ",dirdes "
            sql += ",comdes "
            sql += ",ciudes "
            sql += ",regdes "
            sql += ")"
            sql += " VALUES ( "
            sql += "         '" & Texto(_rutcte) & "'"
            sql += "        ,'" & Texto(_dirdes) & "'"
            sql += "        ,'" & Texto(_comdes) & "'"
            sql += "        ,'" & Texto(_ciudes) & "'"
            sql += "        ,'" & Texto(_regdes) & "'"
            sql += ")"
        End If
        _bd.EjecutarSQL(sql)
        _isondatabase = True
        Return True
    End Function

    'Grabar Despacho Carga de Clientes
    Function GrabarDespachoCarga() As Boolean
        Dim sqlI As String
        sqlI = " INSERT INTO condirecciones ("
        sqlI += "rutcte "
        sqlI += ",dirdes "
        sqlI += ",comdes "
        sqlI += ",ciudes "
        sqlI += ",regdes "
        sqlI += ")"
        sqlI += " VALUES ( "
        sqlI += "         '" & Texto(_rutcte) & "'"
        sqlI += "        ,'" & Texto(_dirdes) & "'"
        sqlI += "        ,'" & Texto(_comdes) & "'"
        sqlI += "        ,'" & Texto(_ciudes) & "'"
        sqlI += "        ,'" & Texto(_regdes) & "'"
        sqlI += ")"
        Return _bd.EjecutarSQL(sqlI)
    End Function

    ''' <summary>
    ''' Deletes the single address keyed by rutcte and coddes when the instance is marked as stored.
    ''' The flag is then cleared either way.
    ''' </summary>
    Function BorrarDespacho() As Boolean
        Dim resp As Boolean = False
        If _isondatabase Then
            Dim sql As String
            sql = " DELETE condirecciones "
            sql += " WHERE  rutcte = '" & Texto(_rutcte) & "'"
            sql += " AND coddes = " & _coddes
            _bd.EjecutarSQL(sql)
            resp = True
        End If
        _isondatabase = False
        Return resp
    End Function
    ''' <SUMMARY>
    ''' Función para importar datos de Clientes
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Public Function Importar_Clientes(ByVal archivo As String, ByVal tipo As Integer, ByVal unidad As String) As Boolean

        Dim res As Boolean = False
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec Contabilidad..sp_Importacion_Clientes "
        sql += "'" & Texto(archivo) & "'"
        sql += ", " & tipo
        sql += ", '" & Texto(unidad) & "'"
        sql += ", '" & mi_Servidor & "'" 'Caso 1776
        dr = _bd.obtenerDatos(sql)
        Dim ArrAux As New ArrayList() 'Caso 1776
        While dr.Read

            If Not IsDBNull(dr("output")) Then
                ArrAux.Add(dr("output")) 'Caso 1776
            End If

            res = True
        End While
        ' ReDim with Count - 1 sizes the array to exactly the collected messages; three rows give
        ' indices 0 to 2, and zero rows give ReDim(-1), an empty array.
        ReDim mensajes_exp(ArrAux.Count - 1) 'Caso 1776
        ArrAux.CopyTo(mensajes_exp) 'Caso 1776
        dr.Close()
        Return res
    End Function
    ''' <SUMMARY>
    ''' Función para exportar datos de Clientes - Cuenta Corriente
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Public Function Exportar_Clientes_CC(ByVal hora As String, ByVal unidad As String) As Boolean

        Dim res As Boolean = False
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec sp_VenExportacion_Clientes_CC "
        sql += "'" & Texto(hora) & "'"
        sql += ", '" & Texto(unidad) & "'"
        sql += ", '" & mi_Servidor & "'" 'Caso 1776
        dr = _bd.obtenerDatos(sql)

        If IsNothing(dr) Then

            Return False
        Else


            Dim ArrAux As New ArrayList() 'Caso 1776
            While dr.Read

                If Not IsDBNull(dr("output")) Then
                    ArrAux.Add(dr("output")) 'Caso 1776
                End If

                res = True
            End While
            ReDim mensajes_exp(ArrAux.Count - 1) 'Caso 1776
            ArrAux.CopyTo(mensajes_exp) 'Caso 1776
            dr.Close()

            Return res
        End If

    End Function
    ''' <SUMMARY>
    ''' Función para exportar datos de Clientes - Contactos
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Public Function Exportar_Clientes_CON(ByVal hora As String, ByVal unidad As String) As Boolean

        Dim res As Boolean = False
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec sp_VenExportacion_Clientes_CON "
        sql += "'" & Texto(hora) & "'"
        sql += ", '" & Texto(unidad) & "'"
        sql += ", '" & mi_Servidor & "'" 'Caso 1776
        dr = _bd.obtenerDatos(sql)
        Dim ArrAux As New ArrayList() 'Caso 1776
        While dr.Read

            If Not IsDBNull(dr("output")) Then
                ArrAux.Add(dr("output")) 'Caso 1776
            End If

            res = True
        End While
        ReDim mensajes_exp(ArrAux.Count - 1) 'Caso 1776
        ArrAux.CopyTo(mensajes_exp) 'Caso 1776
        dr.Close()
        Return res
    End Function
    ''' <SUMMARY>
    ''' Función para exportar datos de Clientes - Despacho
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Public Function Exportar_Clientes_DES(ByVal hora As String, ByVal unidad As String) As Boolean

        Dim res As Boolean = False
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec sp_VenExportacion_Clientes_DES "
        sql += "'" & Texto(hora) & "'"
        sql += ", '" & Texto(unidad) & "'"
        sql += ", '" & mi_Servidor & "'" 'Caso 1776
        dr = _bd.obtenerDatos(sql)
        Dim ArrAux As New ArrayList() 'Caso 1776
        While dr.Read

            If Not IsDBNull(dr("output")) Then
                ArrAux.Add(dr("output")) 'Caso 1776
            End If

            res = True
        End While
        ReDim mensajes_exp(ArrAux.Count - 1) 'Caso 1776
        ArrAux.CopyTo(mensajes_exp) 'Caso 1776
        dr.Close()
        Return res
    End Function
    ''' <SUMMARY>
    ''' Función para exportar datos de Clientes - Sucursal
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Public Function Exportar_Clientes_SUC(ByVal hora As String, ByVal unidad As String) As Boolean

        Dim res As Boolean = False
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec sp_venExportacion_Clientes_SUC "
        sql += "'" & Texto(hora) & "'"
        sql += ", '" & Texto(unidad) & "'"
        sql += ", '" & mi_Servidor & "'" 'Caso 1776
        dr = _bd.obtenerDatos(sql)
        Dim ArrAux As New ArrayList() 'Caso 1776
        While dr.Read

            If Not IsDBNull(dr("output")) Then
                ArrAux.Add(dr("output")) 'Caso 1776
            End If

            res = True
        End While
        ReDim mensajes_exp(ArrAux.Count - 1) 'Caso 1776
        ArrAux.CopyTo(mensajes_exp) 'Caso 1776
        dr.Close()
        Return res
    End Function

    'Función Leer Región Por Comuna
    Public Function Region_PorComuna() As String
        Dim include As String = ""

        Dim sqlI As String
        ' The "0" prefix keeps the argument numeric when _idcomuna is empty; for example 15
        ' becomes 015.
        sqlI = "exec sp_SolRegion_Sel_Por_Comuna 0" & _idcomuna
        Dim dr As SqlDataReader = _bd.obtenerDatos(sqlI)
        If IsNothing(dr) Then
        Else
            If dr.Read Then

                If Not IsDBNull(dr("Region")) Then
                    include = dr("Region")
                End If
            End If
            dr.Close()
        End If
        Return include
    End Function
    ''' <SUMMARY>
    ''' Función para buscar archivos 
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Public Function Buscar_Archivo(ByVal archivo As String, ByVal unidad_busqueda As String) As Boolean

        Dim res As Boolean = True
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec sp_solBusca_Archivo "
        sql += "'" & Texto(archivo) & "'"
        sql += ", '" & Texto(unidad_busqueda) & "'"
        dr = _bd.obtenerDatos(sql)

        While dr.Read

            If Not IsDBNull(dr("estado")) Then

                If dr("estado").ToString = "N" Then
                    res = False
                End If

            Else
                res = False

            End If
        End While

        dr.Close()

        Return res
    End Function

    ''' <SUMMARY>
    ''' Función para mover archivos procesados
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Public Function Mover_Archivo(ByVal archivo As String) As Boolean

        Dim res As Boolean = False
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec sp_solMover_Archivo "
        sql += "'" & Texto(archivo) & "'"
        sql += ", '" & uni_import & "'"
        dr = _bd.obtenerDatos(sql)

        While dr.Read

            If Not IsDBNull(dr("output")) Then

                ' The "denegado" test comes first, so a line containing both texts counts as a
                ' failure.
                If dr("output").ToString.Contains("denegado") Then
                    res = False

                    Exit While
                End If

                If dr("output").ToString.Contains("1 archivo") Then
                    res = True
                    Exit While
                End If

            Else

            End If
        End While

        dr.Close()

        Return res
    End Function
    ''' <SUMMARY>
    ''' Función para activar el comando cmshell en el servidor
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Function Activar_CMDSHELL() As Boolean

        Dim res As Boolean = False
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec sp_solActiva_Cmd_Shell "

        dr = _bd.obtenerDatos(sql)

        While dr.Read

            If Not IsDBNull(dr("resultado")) Then

                If dr("resultado").ToString.Contains("1") Then
                    res = True

                    Exit While
                End If
                If dr("resultado").ToString.Contains("0") Then

                    res = False


                    Exit While
                End If


            Else

            End If
        End While

        dr.Close()
        Return res
    End Function

    ''' <SUMMARY>
    ''' Función para crear directorios en el servidor
    ''' </SUMMARY>
    ''' <RETURNS> True o False </RETURNS>
    Function Crear_Directorio(ByVal directorio As Integer) As Boolean

        Dim res As Boolean = False
        Dim dr As SqlDataReader
        Dim sql As String
        Dim i As Integer = Nothing

        sql = "exec sp_solCrear_Directorios "
        sql += "'" & uni_import & "'"
        sql += ", '" & uni_export & "'"
        sql += ", " & directorio

        dr = _bd.obtenerDatos(sql)

        While dr.Read

            If Not IsDBNull(dr("output")) Then

                If directorio = 1 Then
                    If dr("output").ToString.Contains("existe_input") Then
                        res = False
                        Exit While
                    End If
                End If
                If directorio = 2 Then
                    If dr("output").ToString.Contains("existe_backup") Then
                        res = False
                        Exit While
                    End If
                End If
                If directorio = 3 Then
                    If dr("output").ToString.Contains("existe_output") Then
                        res = False
                        Exit While
                    End If
                End If


            Else

            End If
        End While

        dr.Close()
        Return res
    End Function
    ''' <summary>
    ''' Looks up the upper-cased comuna description for _comcte and stores it in _nomcom. The field
    ''' is cleared first, so a missing row leaves it empty and returns False.
    ''' </summary>
    Function leer_comuna() As Boolean
        Dim res As Boolean = False

        Dim sql As String
        ' _comcte is an Integer, so the prefixed value is always numeric; for example 5 becomes
        ' IdComuna=05.
        sql = "SELECT UPPER(Descripcion) AS COMUNA FROM pricomuna WHERE IdComuna=0" & _comcte
        Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
        Me._nomcom = ""
        If IsNothing(dr) Then
        Else
            If dr.Read Then
                If Not IsDBNull(dr("comuna")) Then
                    Me._nomcom = dr("comuna")
                End If
                res = True
            End If
            dr.Close()
            _bd.CerrarBD()

        End If
        Return res
    End Function


    ''' <summary>
    ''' Builds a text list of the areas where the account is used, from the procedure's TOTVEN,
    ''' TOTCOT and TOTINV counts. For example 2, 0 and 1 give two bullet lines, sales and inventory.
    ''' An empty string means none of the counts was above zero.
    ''' </summary>
    Public Function Cliente_Uso() As String
        Dim resp As String = False
        Dim sql As String
        sql = "exec sp_conCuentaCorriente_Uso '" & Texto(_rutcte) & "'"
        Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
        ' The result is reset to an empty string here, so callers can test for "" to see that
        ' nothing was reported.
        resp = ""
        If dr.HasRows Then
            If dr.Read Then
                ' CInt needs each count column to be non-NULL and numeric; a NULL would throw
                ' here.
                If CInt(dr("TOTVEN")) > 0 Then
                    resp &= "* Sistema de Ventas" & vbCrLf
                End If
                If CInt(dr("TOTCOT")) > 0 Then
                    resp &= "* Cotizaciones" & vbCrLf
                End If
                If CInt(dr("TOTINV")) > 0 Then
                    resp &= "* Sistema de Inventario" & vbCrLf
                End If
            End If
        End If
        dr.Close()
        Return resp
    End Function

    ''' <summary>
    ''' Same usage report for one branch, passing _rutcte and _codsuc with a "0" prefix, so an empty
    ''' _codsuc becomes 0. A Nothing reader simply yields an empty report.
    ''' </summary>
    Public Function Sucursal_Uso() As String
        Dim resp As String = False
        Dim sql As String
        sql = "exec sp_conSucursal_uso '" & Texto(_rutcte) & "'"
        sql &= " ,0" & _codsuc
        Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
        resp = ""
        If IsNothing(dr) Then
        Else
            If dr.HasRows Then
                If dr.Read Then
                    If CInt(dr("TOTVEN")) > 0 Then
                        resp &= "* Sistema de Ventas" & vbCrLf
                    End If
                    If CInt(dr("TOTCOT")) > 0 Then
                        resp &= "* Cotizaciones" & vbCrLf
                    End If
                    If CInt(dr("TOTINV")) > 0 Then
                        resp &= "* Sistema de Inventario" & vbCrLf
                    End If
                End If
            End If
            dr.Close()
        End If
        Return resp
    End Function
    ''' <summary>
    ''' Usage report for one contact of the current branch. codcon is an Integer, so 3 is sent as
    ''' 03; the result is empty when no counts are positive or no reader is returned.
    ''' </summary>
    Public Function Contacto_Uso(ByVal codcon As Integer) As String
        Dim resp As String = False
        Dim sql As String
        sql = "exec sp_ConContacto_uso '" & Texto(_rutcte) & "'"
        sql &= " ,0" & _codsuc
        sql &= " ,0" & codcon
        Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
        resp = ""
        If IsNothing(dr) Then
        Else
            If dr.HasRows Then
                If dr.Read Then
                    If CInt(dr("TOTVEN")) > 0 Then
                        resp &= "* Sistema de Ventas" & vbCrLf
                    End If
                    If CInt(dr("TOTCOT")) > 0 Then
                        resp &= "* Cotizaciones" & vbCrLf
                    End If
                    If CInt(dr("TOTINV")) > 0 Then
                        resp &= "* Sistema de Inventario" & vbCrLf
                    End If
                End If
            End If
            dr.Close()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' Reads the PriPaises row whose id equals _pais and copies codaduana when it is not NULL. It
    ''' returns True when a row exists. _pais is placed unquoted, which the constructor's "0"
    ''' default keeps numeric before any account is read.
    ''' </summary>
    Function LeerPais() As Boolean
        Dim response As Boolean = False
        Dim sql As String
        sql = "select * From PriPaises where id = " & _pais
        Dim dr As SqlDataReader = _bd.obtenerDatos(sql)
        If IsNothing(dr) Then
        Else
            If dr.HasRows Then
                If dr.Read Then
                    If Not IsDBNull(dr("codaduana")) Then 'Cod Caso 1855
                        _codaduana = dr("codaduana")

                    End If
                    response = True
                End If
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
        Return response
    End Function

    ''' <summary>
    ''' Prepares a value for a quoted SQL literal by doubling each single quote, e.g. ab'c becomes
    ''' ab''c. Nothing is returned unchanged, and VB concatenation then treats it as an empty
    ''' string, giving ''.
    ''' </summary>
    Private Shared Function Texto(ByVal valor As String) As String
        If valor Is Nothing Then Return valor
        Return valor.Replace("'", "''")
    End Function
End Class
End Namespace
