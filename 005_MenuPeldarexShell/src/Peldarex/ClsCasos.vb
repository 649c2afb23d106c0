' Loads, saves and deletes post-sale cases and the records tied to them (case types, origins,
' follow-up entries and referenced sales documents) by building SQL text and stored-procedure
' calls from the values held in its properties. A caller sets the key properties and calls a Leer
' method to fill the other fields from the first matching row. To save, the caller sets every
' field and calls a guardar method, which sends them positionally to a stored procedure. Every
' command except the report template goes through the single DorriRex.Conexion built from the
' constructor's connection string, and each reader-based read closes its reader and then calls
' CerrarBD. The _isondatabase flag is shared by all reads and saves, and the two delete methods
' act only while it is set. Text values pass through TextoSQL and numeric ones through NumeroSQL
' before being concatenated.
Imports System.Data.SqlClient

Namespace Peldarex
''' <summary>
''' Each instance carries one case plus the case-type, origin, follow-up and document values its
''' methods read or write. All data fields except _casonuevo are strings, so numbers and dates
''' travel as text.
''' </summary>
Public Class ClsCasos


    ''' <summary>
    ''' Key of the case: it is the WHERE value in Leer, the procedure argument in LeerCaso, guardar
    ''' and Eliminar, and the case filter for follow-up entries.
    ''' </summary>
    Private _numcaso As String
    Private _rutcliente As String
    Private _digcliente As String
    Private _telefono As String
    Private _email As String
    Private _codcontacto As String
    Private _codoperador As String
    Private _codresponsable As String
    Private _tipocaso As String
    Private _origen As String
    Private _prioridad As String
    Private _comentario As String
    Private _fecing As String
    Private _fecven As String
    Private _logmod As String
    Private _fecmod As String
    Private _estado As String
    ''' <summary>
    ''' Integer flag sent unquoted as a numeric argument of the case save procedure; it stays 0
    ''' unless set.
    ''' </summary>
    Private _casonuevo As Integer
    Private _nomcliente As String
    Private _numorigen As String
    Private _montoreclamo As String
    Private _sucursal As String
    Private _fecreclamo As String
    Private _referencia As String
    Private _codusuarioresponsable As String
    Private _usuariocliente As String

    ''' <summary>
    ''' Sales document header reference (venEncabezado), read by LeerDocumento and leerURLdoc;
    ''' coddoc and numdoc are also filled by LeerCaso, and coddoc is sent by guardar.
    ''' </summary>
    Private _grudoc As String
    Private _numdoc As String
    Private _coddoc As String
    Private _totaldoc As String
    Private _url As String

    ''' <summary>
    ''' Case-type fields used by LeerTipocaso and guardarTipoCaso; _tiponuevo is also the last
    ''' argument of guardarOrigen.
    ''' </summary>
    Private _codtipocaso As String
    Private _descripciontipocaso As String
    Private _responsabletipocaso As String
    Private _tiponuevo As String

    ''' <summary>
    ''' Follow-up entry fields sent by guardarGestionCaso; _idgestion together with _numcaso
    ''' identifies the row EliminaGestion removes.
    ''' </summary>
    Private _idgestion As String
    Private _tipogestion As String
    Private _responsablegestion As String
    Private _fechagestion As String
    Private _fechacompromiso As String
    Private _comentariogestion As String
    Private _nuevagestion As String

    ''' <summary>
    ''' Origin code and name used by LeerOrigen, guardarOrigen and ultimoOrigen.
    ''' </summary>
    Private _codorigen As String
    Private _nomorigen As String
    ''' <summary>
    ''' Single connection wrapper used by every read, grid and save except Ds_Plantilla.
    ''' </summary>
    Private _bd As DorriRex.Conexion
    ''' <summary>
    ''' Set True by a read that finds a row or by a save that completes, and False by a read that
    ''' finds none. Eliminar and EliminaGestion delete only while it is True, whichever entity set
    ''' it last.
    ''' </summary>
    Private _isondatabase As Boolean

    '---------------------------------------------------------------
    'crear constructor
    Public Sub New(ByVal strCon As String)
        ' The connection string is given to the wrapper once; every later call reuses this object.
        _bd = New DorriRex.Conexion(strCon)

    End Sub
    Public Property numcaso() As String
        Set(ByVal Value As String)
            _numcaso = Value
        End Set
        Get
            Return _numcaso
        End Get
    End Property
    Public Property fecreclamo() As String
        Set(ByVal Value As String)
            _fecreclamo = Value
        End Set
        Get
            Return _fecreclamo
        End Get
    End Property

    Public Property codorigen() As String
        Set(ByVal Value As String)
            _codorigen = Value
        End Set
        Get
            Return _codorigen
        End Get
    End Property
    Public Property nomorigen() As String
        Set(ByVal Value As String)
            _nomorigen = Value
        End Set
        Get
            Return _nomorigen
        End Get
    End Property
    Public Property url() As String
        Set(ByVal Value As String)
            _url = Value
        End Set
        Get
            Return _url
        End Get
    End Property


    Public Property rutcliente() As String
        Set(ByVal Value As String)
            _rutcliente = Value
        End Set
        Get
            Return _rutcliente
        End Get
    End Property
    Public Property digcliente() As String
        Set(ByVal Value As String)
            _digcliente = Value
        End Set
        Get
            Return _digcliente
        End Get
    End Property
    Public Property nomcliente() As String
        Set(ByVal Value As String)
            _nomcliente = Value
        End Set
        Get
            Return _nomcliente
        End Get
    End Property
    Public Property telefono() As String
        Set(ByVal Value As String)
            _telefono = Value
        End Set
        Get
            Return _telefono
        End Get
    End Property

    Public Property email() As String
        Set(ByVal Value As String)
            _email = Value
        End Set
        Get
            Return _email
        End Get
    End Property

    Public Property codcontacto() As String
        Set(ByVal Value As String)
            _codcontacto = Value
        End Set
        Get
            Return _codcontacto
        End Get
    End Property
    Public Property codoperador() As String
        Set(ByVal Value As String)
            _codoperador = Value
        End Set
        Get
            Return _codoperador
        End Get
    End Property
    Public Property codresponsable() As String
        Set(ByVal Value As String)
            _codresponsable = Value
        End Set
        Get
            Return _codresponsable
        End Get
    End Property
    Public Property codusuarioresponsable() As String
        Set(ByVal Value As String)
            _codusuarioresponsable = Value
        End Set
        Get
            Return _codusuarioresponsable
        End Get
    End Property
    Public Property tipocaso() As String
        Set(ByVal Value As String)
            _tipocaso = Value
        End Set
        Get
            Return _tipocaso
        End Get
    End Property
    Public Property origen() As String
        Set(ByVal Value As String)
            _origen = Value
        End Set
        Get
            Return _origen
        End Get
    End Property
    Public Property prioridad() As String
        Set(ByVal Value As String)
            _prioridad = Value
        End Set
        Get
            Return _prioridad
        End Get
    End Property
    Public Property comentario() As String
        Set(ByVal Value As String)
            _comentario = Value
        End Set
        Get
            Return _comentario
        End Get
    End Property
    Public Property fecing() As String
        Set(ByVal Value As String)
            _fecing = Value
        End Set
        Get
            Return _fecing
        End Get
    End Property
    Public Property fecven() As String
        Set(ByVal Value As String)
            _fecven = Value
        End Set
        Get
            Return _fecven
        End Get
    End Property
    Public Property logmod() As String
        Set(ByVal Value As String)
            _logmod = Value
        End Set
        Get
            Return _logmod
        End Get
    End Property
    Public Property fecmod() As String
        Set(ByVal Value As String)
            _fecmod = Value
        End Set
        Get
            Return _fecmod
        End Get
    End Property
    Public Property estado() As String
        Set(ByVal Value As String)
            _estado = Value
        End Set
        Get
            Return _estado
        End Get
    End Property
    Public Property casonuevo() As Integer
        Set(ByVal Value As Integer)
            _casonuevo = Value
        End Set
        Get
            Return _casonuevo
        End Get
    End Property

    Public Property numorigen() As String
        Set(ByVal Value As String)
            _numorigen = Value
        End Set
        Get
            Return _numorigen
        End Get
    End Property

    Public Property codtipocaso() As String
        Set(ByVal Value As String)
            _codtipocaso = Value
        End Set
        Get
            Return _codtipocaso
        End Get
    End Property

    Public Property descripciontipocaso() As String
        Set(ByVal Value As String)
            _descripciontipocaso = Value
        End Set
        Get
            Return _descripciontipocaso
        End Get
    End Property
    Public Property responsabletipocaso() As String
        Set(ByVal Value As String)
            _responsabletipocaso = Value
        End Set
        Get
            Return _responsabletipocaso
        End Get
    End Property
    ''' <summary>
    ''' Backed by a String field, so the Integer is stored as its text and converted back on read;
    ''' NumeroSQL validates that text when it is sent.
    ''' </summary>
    Public Property tiponuevo() As Integer
        Set(ByVal Value As Integer)
            _tiponuevo = Value
        End Set
        Get
            Return _tiponuevo
        End Get
    End Property
    Public Property montoreclamo() As String
        Set(ByVal Value As String)
            _montoreclamo = Value
        End Set
        Get
            Return _montoreclamo
        End Get
    End Property
    Public Property tipogestion() As String
        Set(ByVal Value As String)
            _tipogestion = Value
        End Set
        Get
            Return _tipogestion
        End Get
    End Property
    Public Property responsablegestion() As String
        Set(ByVal Value As String)
            _responsablegestion = Value
        End Set
        Get
            Return _responsablegestion
        End Get
    End Property

    Public Property fechagestion() As String
        Set(ByVal Value As String)
            _fechagestion = Value
        End Set
        Get
            Return _fechagestion
        End Get
    End Property
    Public Property fechacompromiso() As String
        Set(ByVal Value As String)
            _fechacompromiso = Value
        End Set
        Get
            Return _fechacompromiso
        End Get
    End Property

    Public Property comentariogestion() As String
        Set(ByVal Value As String)
            _comentariogestion = Value
        End Set
        Get
            Return _comentariogestion
        End Get
    End Property

    Public Property nuevagestion() As String
        Set(ByVal Value As String)
            _nuevagestion = Value
        End Set
        Get
            Return _nuevagestion
        End Get
    End Property
    Public Property idgestion() As String
        Set(ByVal Value As String)
            _idgestion = Value
        End Set
        Get
            Return _idgestion
        End Get
    End Property

    Public Property sucursal() As String
        Set(ByVal Value As String)
            _sucursal = Value
        End Set
        Get
            Return _sucursal
        End Get
    End Property
    Public Property grudoc() As String
        Set(ByVal Value As String)
            _grudoc = Value
        End Set
        Get
            Return _grudoc
        End Get
    End Property
    Public Property numdoc() As String
        Set(ByVal Value As String)
            _numdoc = Value
        End Set
        Get
            Return _numdoc
        End Get
    End Property
    Public Property coddoc() As String
        Set(ByVal Value As String)
            _coddoc = Value
        End Set
        Get
            Return _coddoc
        End Get
    End Property
    Public Property totaldoc() As String
        Set(ByVal Value As String)
            _totaldoc = Value
        End Set
        Get
            Return _totaldoc
        End Get
    End Property
    Public Property Referencia() As String
        Set(ByVal Value As String)
            _referencia = Value
        End Set
        Get
            Return _referencia
        End Get
    End Property
    Public Property usuariocliente() As String
        Set(ByVal Value As String)
            _usuariocliente = Value
        End Set
        Get
            Return _usuariocliente
        End Get
    End Property

    ''' <summary>
    ''' Trims the value and doubles each single quote so it can sit inside a quoted SQL literal; the
    ''' caller adds the surrounding quotes. For example, " it's " becomes "it''s".
    ''' </summary>
    Private Shared Function TextoSQL(ByVal valor As String) As String
        Return Replace(Trim(valor), "'", "''")
    End Function

    ''' <summary>
    ''' Returns the trimmed text unchanged if it is empty or parses as a plain decimal, and throws
    ''' ArgumentException otherwise. A plain decimal has an optional leading sign and an optional
    ''' point, uses the invariant culture, and has no thousands separator or exponent. Examples: "
    ''' 12.5 " gives "12.5", "-3" gives "-3", Nothing or "" gives "", and "1,5" throws. An empty
    ''' result leaves a gap in the SQL, so callers either check for emptiness first or prefix a 0.
    ''' </summary>
    Private Shared Function NumeroSQL(ByVal valor As String) As String
        Dim texto As String = Trim(valor)
        Dim numero As Decimal
        If texto <> "" AndAlso Not Decimal.TryParse(texto, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, numero) Then
            Throw New ArgumentException("Valor numérico no válido.")
        End If
        Return texto
    End Function

    ''' <summary>
    ''' Reads the case row with a plain SELECT on postventaCasos and copies the listed columns into
    ''' fields. It returns True and sets _isondatabase when a row is found, and returns False and
    ''' clears the flag when none is.
    ''' </summary>
    Public Function Leer() As Boolean

        Dim SQL As String
        SQL = "SELECT * FROM postventaCasos"
        ' NumeroSQL runs before the emptiness check below, so a non-numeric numcaso throws
        ' ArgumentException out of this method instead of returning False.
        SQL &= " WHERE numcaso = " & NumeroSQL(_numcaso)

        ' With an empty or Nothing numcaso no query is sent, the function returns its default
        ' False, and _isondatabase keeps its previous value.
        If _numcaso <> "" Then
            Dim dr As SqlClient.SqlDataReader
            dr = _bd.obtenerDatos(SQL)
            ' Only the first row is used. A NULL column leaves the field's earlier value in place,
            ' so an object reused for another case can keep values from the previous one.
            If dr.Read = True Then
                If IsDBNull(dr("numcaso")) = False Then _numcaso = dr("numcaso")
                If IsDBNull(dr("rutcliente")) = False Then _rutcliente = dr("rutcliente")
                If IsDBNull(dr("digcliente")) = False Then _digcliente = dr("digcliente")
                If IsDBNull(dr("telefono")) = False Then _telefono = dr("telefono")
                If IsDBNull(dr("email")) = False Then _email = dr("email")
                If IsDBNull(dr("contacto")) = False Then _codcontacto = dr("contacto")
                If IsDBNull(dr("operador")) = False Then _codoperador = dr("operador")
                If IsDBNull(dr("responsable")) = False Then _codresponsable = dr("responsable")
                If IsDBNull(dr("tipocaso")) = False Then _tipocaso = dr("tipocaso")
                If IsDBNull(dr("origen")) = False Then _origen = dr("origen")
                If IsDBNull(dr("numorigen")) = False Then _numorigen = dr("numorigen")
                If IsDBNull(dr("prioridad")) = False Then _prioridad = dr("prioridad")
                If IsDBNull(dr("montoreclamo")) = False Then _montoreclamo = dr("montoreclamo")
                If IsDBNull(dr("comentario")) = False Then _comentario = dr("comentario")
                If IsDBNull(dr("fecingreso")) = False Then _fecing = dr("fecingreso")
                If IsDBNull(dr("fecvencimiento")) = False Then _fecven = dr("fecvencimiento")
                If IsDBNull(dr("logmod")) = False Then _logmod = dr("logmod")
                If IsDBNull(dr("fecmod")) = False Then _fecmod = dr("fecmod")
                If IsDBNull(dr("referencia")) = False Then _referencia = dr("referencia")
                If IsDBNull(dr("usuarioresponsable")) = False Then _codusuarioresponsable = dr("usuarioresponsable")
                _isondatabase = True
                Leer = True
            Else
                _isondatabase = False
                Leer = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
    End Function

    ''' <summary>
    ''' Same contract as Leer, but the row comes from sp_postventaIngresoCaso_Sel. That procedure
    ''' also supplies the client name, branch, status, claim date and referenced document (docref
    ''' into coddoc, numdocref into numdoc). It does not read numorigen, fecven, logmod or fecmod.
    ''' </summary>
    Public Function LeerCaso() As Boolean

        Dim SQL As String
        ' The case number is the procedure's only argument; as in Leer, validation happens before
        ' the empty check, so a malformed value throws.
        SQL = "sp_postventaIngresoCaso_Sel " & NumeroSQL(_numcaso)
        If _numcaso <> "" Then
            Dim dr As SqlClient.SqlDataReader
            dr = _bd.obtenerDatos(SQL)
            If dr.Read = True Then
                If IsDBNull(dr("numcaso")) = False Then _numcaso = dr("numcaso")
                If IsDBNull(dr("rutcliente")) = False Then _rutcliente = dr("rutcliente")
                If IsDBNull(dr("digcliente")) = False Then _digcliente = dr("digcliente")
                If IsDBNull(dr("nomcte")) = False Then _nomcliente = dr("nomcte")
                If IsDBNull(dr("sucursal")) = False Then _sucursal = dr("sucursal")
                If IsDBNull(dr("contacto")) = False Then _codcontacto = dr("contacto")
                If IsDBNull(dr("telefono")) = False Then _telefono = dr("telefono")
                If IsDBNull(dr("email")) = False Then _email = dr("email")
                If IsDBNull(dr("origen")) = False Then _origen = dr("origen")
                If IsDBNull(dr("operador")) = False Then _codoperador = dr("operador")
                If IsDBNull(dr("comentario")) = False Then _comentario = dr("comentario")
                If IsDBNull(dr("tipocaso")) = False Then _tipocaso = dr("tipocaso")
                If IsDBNull(dr("responsable")) = False Then _codresponsable = dr("responsable")
                If IsDBNull(dr("docref")) = False Then _coddoc = dr("docref")
                If IsDBNull(dr("numdocref")) = False Then _numdoc = dr("numdocref")
                If IsDBNull(dr("montoreclamo")) = False Then _montoreclamo = dr("montoreclamo")
                If IsDBNull(dr("prioridad")) = False Then _prioridad = dr("prioridad")
                If IsDBNull(dr("fecingreso")) = False Then _fecing = dr("fecingreso")
                If IsDBNull(dr("fecreclamo")) = False Then _fecreclamo = dr("fecreclamo")
                If IsDBNull(dr("estado")) = False Then _estado = dr("estado")
                If IsDBNull(dr("referencia")) = False Then _referencia = dr("referencia")
                If IsDBNull(dr("usuarioresponsable")) = False Then _codusuarioresponsable = dr("usuarioresponsable")
                _isondatabase = True
                LeerCaso = True
            Else
                _isondatabase = False
                LeerCaso = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
    End Function

    ''' <summary>
    ''' Looks up a case type by codtipocaso and fills only its description and responsible fields;
    ''' an empty code sends no query and returns False.
    ''' </summary>
    Public Function LeerTipocaso() As Boolean

        Dim SQL As String
        SQL = "SELECT * FROM postventaTipoCaso"
        SQL &= " WHERE codtipocaso = " & NumeroSQL(_codtipocaso)

        If _codtipocaso <> "" Then
            Dim dr As SqlClient.SqlDataReader
            dr = _bd.obtenerDatos(SQL)
            If dr.Read = True Then

                If IsDBNull(dr("descripcion")) = False Then _descripciontipocaso = dr("descripcion")
                If IsDBNull(dr("responsable")) = False Then _responsabletipocaso = dr("responsable")
                ' A hit here sets the same _isondatabase flag that Eliminar checks before deleting
                ' a case.
                _isondatabase = True
                LeerTipocaso = True
            Else
                _isondatabase = False
                LeerTipocaso = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
    End Function

    ''' <summary>
    ''' Reads the total of one sales document header matching codigodoc, grudoc and numdoc into
    ''' totaldoc; only numdoc is checked for emptiness before the query runs.
    ''' </summary>
    Public Function LeerDocumento() As Boolean

        Dim SQL As String
        SQL = "SELECT * FROM venEncabezado WHERE coddoc= " & codigodoc
        SQL &= " AND grudoc = " & NumeroSQL(_grudoc)
        SQL &= " AND numinv = " & NumeroSQL(_numdoc)
        If _numdoc <> "" Then
            Dim dr As SqlClient.SqlDataReader
            dr = _bd.obtenerDatos(SQL)
            If dr.Read = True Then
                If IsDBNull(dr("total")) = False Then _totaldoc = dr("total")
                _isondatabase = True
                LeerDocumento = True
            Else
                _isondatabase = False
                LeerDocumento = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
    End Function

    ''' <summary>
    ''' Lists every case type for a grid, exposing responsable under the column name supervisor. The
    ''' query is passed to SetSentencia before ObtenerDataset is called, as in the other grid
    ''' methods.
    ''' </summary>
    Public Function grillaTipoCaso() As DataSet
        Dim SQL As String = "SELECT codtipocaso,descripcion,responsable as supervisor FROM postventaTipoCaso"
        _bd.SetSentencia(SQL)
        Return _bd.ObtenerDataset
    End Function

    ''' <summary>
    ''' Sends every case field to sp_postventaIngresoCasoGuardar in a fixed positional order, so any
    ''' change here must match the procedure's parameter list. Numeric fields go unquoted after
    ''' NumeroSQL, and text and dates go quoted after TextoSQL. Any exception, from validation or
    ''' from running the command, is caught and reported as False.
    ''' </summary>
    Public Function guardar() As Boolean
        Dim comando As String
        Try

            comando = "sp_postventaIngresoCasoGuardar "
            comando += NumeroSQL(_numcaso)

            comando = comando & ", " & NumeroSQL(_rutcliente)
            comando = comando & ", '" & TextoSQL(_digcliente) & "'"
            comando = comando & ", " & NumeroSQL(_sucursal)
            comando = comando & ", " & NumeroSQL(_codcontacto)

            comando = comando & ", " & NumeroSQL(_telefono)
            comando = comando & ", '" & TextoSQL(_email) & "'"

            comando = comando & ", " & NumeroSQL(_origen)
            comando = comando & ", '" & TextoSQL(_codoperador) & "'"
            comando = comando & ", '" & TextoSQL(_comentario) & "'"

            comando = comando & ", " & NumeroSQL(_tipocaso)
            comando = comando & ", '" & TextoSQL(_codresponsable) & "'"
            comando = comando & ", " & NumeroSQL(_coddoc)
            ' The leading 0 turns an empty origin number into 0; a value such as 12 becomes 012,
            ' which still reads as twelve.
            comando = comando & ", 0" & NumeroSQL(_numorigen)
            ' Comma decimals are changed to points before validation, so 1500,50 becomes 1500.50.
            ' A Nothing amount throws here, and the method returns False.
            comando = comando & ", " & NumeroSQL(_montoreclamo.Replace(",", "."))
            comando = comando & ", " & NumeroSQL(_prioridad)

            comando = comando & ", '" & TextoSQL(_fecing) & "'"
            comando = comando & ", '" & TextoSQL(_fecreclamo) & "'"
            comando = comando & ", '" & TextoSQL(_logmod) & "'"
            comando = comando & ", '" & TextoSQL(_fecmod) & "'"
            comando = comando & ", '" & TextoSQL(estado) & "'"
            ' Trim converts the Integer flag to text, so the default 0 is sent as 0.
            comando = comando & ", " & Trim(_casonuevo)
            comando = comando & ", '" & TextoSQL(_referencia) & "'"
            comando = comando & ", '" & TextoSQL(_codusuarioresponsable) & "'"
            comando = comando & ", '" & TextoSQL(_usuariocliente) & "'"

            _bd.EjecutarSQL(comando)

            ' Reached only when EjecutarSQL returns normally, so a save that throws leaves
            ' _isondatabase unchanged.
            _isondatabase = True

            Return True
        Catch ex As Exception

        Return False

        End Try
    End Function


    ''' <summary>
    ''' Deletes the case through sp_postventaIngresoCaso_Del only when _isondatabase is set. It
    ''' clears the flag in every case, so a second call returns False without touching the database.
    ''' </summary>
    Public Function Eliminar() As Boolean
        Dim result As Boolean = False

        ' The flag may have been set by reading or saving a case type, origin, document or
        ' follow-up entry, not only a case, so numcaso must hold the intended case before this
        ' call.
        If _isondatabase Then
            Dim comando As String
            comando = "sp_postventaIngresoCaso_Del " & NumeroSQL(_numcaso)
            _bd.EjecutarSQL(comando)
            result = True
        End If
        _isondatabase = False

        Return result
    End Function


    ''' <summary>
    ''' Loads the highest existing case number into numcaso. It declares no return type, so its True
    ''' or False result is returned as Object.
    ''' </summary>
    Public Function ultimoCaso()

        Dim SQL As String
        SQL = "SELECT MAX(numcaso) as numcaso"
        SQL &= " FROM postventaCasos "

        Dim dr As SqlClient.SqlDataReader
        dr = _bd.obtenerDatos(SQL)
        ' MAX without GROUP BY always yields one row, so this branch runs even on an empty table.
        ' The value is then NULL, numcaso keeps its old value and the result is still True;
        ' _isondatabase is not touched.
        If dr.Read = True Then
            If IsDBNull(dr("numcaso")) = False Then _numcaso = dr("numcaso")

            ultimoCaso = True
        Else

            ultimoCaso = False
        End If
        dr.Close()
        _bd.CerrarBD()

    End Function

    ''' <summary>
    ''' Sends the case-type fields to sp_postventaTipoCaso_Ins, reusing the case's fecing, logmod
    ''' and fecmod fields and sending tiponuevo as the final numeric argument; any exception yields
    ''' False.
    ''' </summary>
    Public Function guardarTipoCaso() As Boolean
        Dim comando As String
        Try

            comando = "sp_postventaTipoCaso_Ins "
            comando += NumeroSQL(_codtipocaso)

            comando = comando & ", '" & TextoSQL(_descripciontipocaso) & "'"
            comando = comando & ", '" & TextoSQL(_responsabletipocaso) & "'"
            comando = comando & ", '" & TextoSQL(_fecing) & "'"
            comando = comando & ", '" & TextoSQL(_logmod) & "'"
            comando = comando & ", '" & TextoSQL(_fecmod) & "'"
            ' tiponuevo has to be set before saving, since an empty value leaves the last argument
            ' blank after its comma.
            comando = comando & ", " & NumeroSQL(_tiponuevo)

            _bd.EjecutarSQL(comando)

            _isondatabase = True

            Return True
        Catch ex As Exception

            Return False

        End Try
    End Function

    ''' <summary>
    ''' Same pattern as ultimoCaso for the highest case-type code: an empty table leaves codtipocaso
    ''' unchanged and still returns True.
    ''' </summary>
    Public Function ultimoTipoCaso()

        Dim SQL As String
        SQL = "SELECT MAX(codtipocaso) as codtipocaso"
        SQL &= " FROM postventaTipoCaso "

        Dim dr As SqlClient.SqlDataReader
        dr = _bd.obtenerDatos(SQL)
        If dr.Read = True Then
            If IsDBNull(dr("codtipocaso")) = False Then _codtipocaso = dr("codtipocaso")

            ultimoTipoCaso = True
        Else

            ultimoTipoCaso = False
        End If
        dr.Close()
        _bd.CerrarBD()

    End Function
    ''' <summary>
    ''' Returns the follow-up entries of the current numcaso for a grid. Unlike the Leer methods
    ''' there is no emptiness check, so numcaso must be set before calling.
    ''' </summary>
    Public Function grillaGestionCasos() As DataSet
        Dim SQL As String = "SELECT idgestion,fechagestion,numeroCaso,responsableGestion,fechaCompromiso,logmod,comentarioGestion " & _
            " FROM postventaGestionCaso "
        SQL &= " WHERE numeroCaso = " & NumeroSQL(_numcaso)
        _bd.SetSentencia(SQL)
        Return _bd.ObtenerDataset
    End Function

    ''' <summary>
    ''' Sends one follow-up entry to sp_postventaGestionCaso_Ins; the status argument comes from the
    ''' case's estado field, and any exception yields False.
    ''' </summary>
    Public Function guardarGestionCaso() As Boolean
        Dim comando As String
        Try

            comando = "sp_postventaGestionCaso_Ins "
            ' The 0 in front turns an empty id into 0, and an id such as 7 becomes 07.
            comando &= " 0" & NumeroSQL(_idgestion)
            comando = comando & ", " & NumeroSQL(_numcaso)
            comando = comando & ", '" & TextoSQL(_fechagestion) & "'"
            comando = comando & ", '" & TextoSQL(_responsablegestion) & "'"
            comando = comando & ", '" & TextoSQL(_fechacompromiso) & "'"
            comando = comando & ", '" & TextoSQL(_comentariogestion) & "'"
            comando = comando & ", '" & TextoSQL(_logmod) & "'"
            comando = comando & ", '" & TextoSQL(_fecmod) & "'"
            comando = comando & ", " & NumeroSQL(_nuevagestion)
            comando = comando & ", '" & TextoSQL(_estado) & "'"

            _bd.EjecutarSQL(comando)

            _isondatabase = True

            Return True
        Catch ex As Exception

            Return False

        End Try
    End Function

    ''' <summary>
    ''' Removes the follow-up entry identified by idgestion and numcaso when _isondatabase is set.
    ''' Unlike Eliminar it leaves the flag set, so repeated calls keep issuing the delete.
    ''' </summary>
    Public Function EliminaGestion() As Boolean
        Dim result As Boolean = False

        If _isondatabase Then
            Dim comando As String
            comando = " sp_postventaGestionCaso_Del " & NumeroSQL(_idgestion)
            comando = comando & ", " & NumeroSQL(_numcaso)
            _bd.EjecutarSQL(comando)
            result = True
        End If

        Return result
    End Function

    ''' <summary>
    ''' Same pattern as ultimoCaso for the highest origin code: an empty table leaves codorigen
    ''' unchanged and still returns True.
    ''' </summary>
    Public Function ultimoOrigen()

        Dim SQL As String
        SQL = "SELECT MAX(codorigen) as codorigen"
        SQL &= " FROM postventaOrigen "

        Dim dr As SqlClient.SqlDataReader
        dr = _bd.obtenerDatos(SQL)
        If dr.Read = True Then
            If IsDBNull(dr("codorigen")) = False Then _codorigen = dr("codorigen")

            ultimoOrigen = True
        Else

            ultimoOrigen = False
        End If
        dr.Close()
        _bd.CerrarBD()

    End Function

    ''' <summary>
    ''' Sends the origin code and name to sp_postventaOrigen_Ins with the shared fecing, logmod and
    ''' fecmod values and tiponuevo as the last numeric argument; any exception yields False.
    ''' </summary>
    Public Function guardarOrigen() As Boolean
        Dim comando As String
        Try

            comando = "sp_postventaOrigen_Ins "
            comando += NumeroSQL(_codorigen)

            comando = comando & ", '" & TextoSQL(_nomorigen) & "'"
            comando = comando & ", '" & TextoSQL(_fecing) & "'"
            comando = comando & ", '" & TextoSQL(_logmod) & "'"
            comando = comando & ", '" & TextoSQL(_fecmod) & "'"
            comando = comando & ", " & NumeroSQL(_tiponuevo)

            _bd.EjecutarSQL(comando)

            _isondatabase = True

            Return True
        Catch ex As Exception

            Return False

        End Try
    End Function
    ''' <summary>
    ''' Lists every origin's code and name for a grid.
    ''' </summary>
    Public Function grillaOrigen() As DataSet
        Dim SQL As String = "SELECT codorigen,nomorigen FROM postventaOrigen"
        _bd.SetSentencia(SQL)
        Return _bd.ObtenerDataset
    End Function
    ''' <summary>
    ''' Fills nomorigen for the current codorigen; an empty code sends nothing and returns False,
    ''' and a non-numeric one throws from NumeroSQL.
    ''' </summary>
    Public Function LeerOrigen() As Boolean

        Dim SQL As String
        SQL = "SELECT * FROM postventaOrigen"
        SQL &= " WHERE codorigen = " & NumeroSQL(_codorigen)

        If _codorigen <> "" Then
            Dim dr As SqlClient.SqlDataReader
            dr = _bd.obtenerDatos(SQL)
            If dr.Read = True Then


                If IsDBNull(dr("nomorigen")) = False Then _nomorigen = dr("nomorigen")
                _isondatabase = True
                LeerOrigen = True
            Else
                _isondatabase = False
                LeerOrigen = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
    End Function

    ''' <summary>
    ''' Runs the issued-cases grid procedure with ten quoted arguments taken from the dictionary.
    ''' Each key used here must be present with exactly this spelling, since a default Dictionary
    ''' compares keys case-sensitively (fecIni versus FecFin) and a missing key throws
    ''' KeyNotFoundException. Values are not trimmed; only their single quotes are doubled.
    ''' </summary>
    Public Function grilla_casosEmitidos(ByVal filtro As Dictionary(Of String, String)) As DataSet

        Dim SQL As String = "  sp_postventa_grillaCasosEmitidos "
        SQL &= " '" & Replace(filtro("fecIni"), "'", "''") & "'"
        SQL &= ", '" & Replace(filtro("FecFin"), "'", "''") & "'"
        SQL &= ", '" & Replace(filtro("rut"), "'", "''") & "'"
        SQL &= ", '" & Replace(filtro("tipocaso"), "'", "''") & "'"
        SQL &= ", '" & Replace(filtro("prioridad"), "'", "''") & "'"
        SQL &= ", '" & Replace(filtro("estado"), "'", "''") & "'"
        SQL &= ", '" & Replace(filtro("responsable"), "'", "''") & "'"
        SQL &= ", '" & Replace(filtro("origen"), "'", "''") & "'"
        SQL &= ", '" & Replace(filtro("filtro"), "'", "''") & "'"
        ' The 0 sits inside the quotes, so an empty case number is sent as '0' and 15 as '015'.
        SQL &= ", '0" & Replace(filtro("numcaso"), "'", "''") & "'"

        _bd.SetSentencia(SQL)
        Return _bd.ObtenerDataset
    End Function

    ''' <summary>
    ''' Reads the link of the sales document identified by grudoc, coddoc and numdoc into url, with
    ''' the same found and not-found flag handling as the other reads; only numdoc is checked for
    ''' emptiness.
    ''' </summary>
    Public Function leerURLdoc() As Boolean

        Dim SQL As String
        SQL = "SELECT url FROM venEncabezado"
        SQL &= " WHERE grudoc = " & NumeroSQL(_grudoc)
        SQL &= " AND coddoc = " & NumeroSQL(_coddoc)
        SQL &= " AND numinv = " & NumeroSQL(_numdoc)

        If _numdoc <> "" Then
            Dim dr As SqlClient.SqlDataReader
            dr = _bd.obtenerDatos(SQL)
            If dr.Read = True Then
                If IsDBNull(dr("url")) = False Then _url = dr("url")

                _isondatabase = True
                leerURLdoc = True
            Else
                _isondatabase = False
                leerURLdoc = False
            End If
            dr.Close()
            _bd.CerrarBD()
        End If
    End Function
    ''' <summary>
    ''' Builds the data set named Datos behind a printable case template, using its own
    ''' SqlConnection rather than _bd. Table 0 holds the company rows, and the case procedure is
    ''' expected to return two result sets. Fill names those Caso and Caso1, and they are renamed
    ''' Caso and Gestion by position.
    ''' </summary>
    Public Function Ds_Plantilla(ByVal diseño As Integer, ByVal numcaso As Long) As DataSet
        Dim Ds As New DataSet
        Dim SQL As String = ""

        Using con As New SqlConnection(StrCon)
            con.Open()
            ' The adapter starts with an empty command, and its text is replaced before each Fill,
            ' so one open connection serves both calls.
            Dim Dap As New SqlDataAdapter(SQL, con)
            Ds.DataSetName = "Datos"

            SQL = "sp_postventaPlantilla_Empresa " & rutempresa.ToString
            Dap.SelectCommand.CommandText = SQL
            Dap.Fill(Ds, "Empresa")

            ' numcaso and diseño arrive as Long and Integer, so they are appended as plain digits
            ' without quoting.
            SQL = "sp_postventaPlantillaCaso " & numcaso
            SQL &= "," & diseño
            Dap.SelectCommand.CommandText = SQL
            Dap.Fill(Ds, "Caso")

            ' These positional renames assume the company procedure returned exactly one result
            ' set and the case procedure at least two; with fewer tables, Tables(2) throws.
            Ds.Tables(1).TableName = "Caso"
            Ds.Tables(2).TableName = "Gestion"
            con.Close()
        End Using
        Return Ds
    End Function
End Class
End Namespace
