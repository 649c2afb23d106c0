' Holds general configuration for the PELDAREX database: SMTP mail settings and a version read
' from the Parametros table, plus per-contract values read from ContratoParametros. The
' constructor builds one DorriRex.Conexion from the given connection string, and every database
' method goes through it. Leer fills the SMTP fields and version from the first row, decrypting
' the stored password in SQL; Grabar writes the SMTP fields back and encrypts the password in the
' same statement. LeerParametrosPeldarex filters on rutCliente and idContrato, so both must be set
' before it is called. The remaining properties are only held in memory, since no method here
' reads or writes them.
Namespace Peldarex
    Public Class ClsParametro
        Dim _fechaincorp As String
        Dim _codconciliacion As Integer
        Dim _ctaexcedentes As Integer
        Dim _ctacliente As Integer
        Dim _corredeposito As Integer

        'Parametros mail
        Dim _SmtpServidor As String
        Dim _SmtpUsuario As String
        Dim _Smtpclave As String
        Dim _SmtpPuerto As String

        Dim _version As String
        Dim _rutCliente As Integer
        Dim _idContrato As Integer
        ''' <summary>
        ''' Created once in the constructor and shared by Grabar, Leer and LeerParametrosPeldarex.
        ''' </summary>
        Dim _bd As DorriRex.Conexion

        Public Sub New(strCon As String)
            _bd = New DorriRex.Conexion(strCon)
        End Sub

        Public Property fechaincorp() As String
            Get
                Return _fechaincorp
            End Get
            Set(ByVal value As String)
                _fechaincorp = value
            End Set
        End Property

        Public Property codconciliacion() As Integer
            Get
                Return _codconciliacion
            End Get
            Set(ByVal value As Integer)
                _codconciliacion = value
            End Set
        End Property

        Public Property ctaexcedentes() As Integer
            Get
                Return _ctaexcedentes
            End Get
            Set(ByVal value As Integer)
                _ctaexcedentes = value
            End Set
        End Property

        Public Property ctacliente() As Integer
            Get
                Return _ctacliente
            End Get
            Set(ByVal value As Integer)
                _ctacliente = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes an Integer field as text: the setter uses CInt, so empty or non-numeric text
        ''' throws, and the getter returns "0" until a value is set.
        ''' </summary>
        Public Property corredeposito() As String
            Get
                Return CStr(_corredeposito)
            End Get
            Set(ByVal value As String)
                _corredeposito = CInt(value)
            End Set
        End Property

        Public Property SmtpServidor() As String
            Get
                Return _SmtpServidor
            End Get
            Set(ByVal value As String)
                _SmtpServidor = value
            End Set
        End Property

        Public Property Smtpuerto() As String
            Get
                Return _SmtpPuerto
            End Get
            Set(ByVal value As String)
                _SmtpPuerto = value
            End Set
        End Property

        Public Property Smtpusuario() As String
            Get
                Return _SmtpUsuario
            End Get
            Set(ByVal value As String)
                _SmtpUsuario = value
            End Set
        End Property

        Public Property Smtpclave() As String
            Get
                Return _Smtpclave
            End Get
            Set(ByVal value As String)
                _Smtpclave = value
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
        Public Property rutCliente() As Integer
            Get
                Return _rutCliente
            End Get
            Set(ByVal value As Integer)
                _rutCliente = value
            End Set
        End Property
        Public Property idContrato() As Integer
            Get
                Return _idContrato
            End Get
            Set(ByVal value As Integer)
                _idContrato = value
            End Set
        End Property


        ''' <summary>
        ''' The UPDATE has no WHERE clause, so it applies to every row of Parametros, and it writes
        ''' only the four SMTP fields. Single quotes are doubled so that text values stay inside
        ''' their SQL literals. Any failure, including a port that does not parse, is caught and
        ''' turned into False.
        ''' </summary>
        Public Function Grabar() As Boolean
            Try
                Dim Comando As String
                Comando = "UPDATE [PELDAREX].[dbo].[Parametros] SET smtp_servidor = '" & Replace(_SmtpServidor, "'", "''") & "'"
                ' The port text is parsed with the invariant culture, so "25" becomes 25, while
                ' Nothing or "25a" throws and Grabar returns False.
                Comando = Comando & ", smtp_puerto = " & Integer.Parse(_SmtpPuerto, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
                Comando = Comando & ", smtp_usuario = '" & Replace(_SmtpUsuario, "'", "''") & "'"
                ' The passphrase here must match the one Leer passes to DECRYPTBYPASSPHRASE;
                ' otherwise decryption yields NULL and Leer stores an empty password.
                Comando = Comando & ", smtp_clave=ENCRYPTBYPASSPHRASE('PASSPHRASE_PLACEHOLDER','" & Replace(_Smtpclave, "'", "''") & "')"

                _bd.EjecutarSQL(Comando)
                Grabar = True
            Catch ex As Exception
                Grabar = False
            End Try
        End Function

        ''' <summary>
        ''' Only the first row is read. When the table is empty, Leer falls through with the
        ''' function's default of False and leaves the fields unchanged. Errors also return False,
        ''' after showing the message in a box.
        ''' </summary>
        Public Function Leer() As Boolean

            Try
                Dim Dr As SqlClient.SqlDataReader
                Dim Comando As String

                Comando = " SELECT version, Smtp_servidor, Smtp_puerto, Smtp_usuario, Smtp_clave"
                ' Decrypts the password on the server and exposes it as the alias clave, next to
                ' the raw encrypted column.
                Comando = Comando & ",convert(VARCHAR(MAX),DECRYPTBYPASSPHRASE('PASSPHRASE_PLACEHOLDER',smtp_clave)) as clave"
                Comando = Comando & " From [PELDAREX].[dbo].[Parametros]"
                Dr = _bd.obtenerDatos(Comando)

                If Dr.Read Then
                    ' Columns that are NULL leave the matching field at its previous value.
                    If Not IsDBNull(Dr.Item("Smtp_servidor")) Then _SmtpServidor = Dr.Item("Smtp_servidor").ToString
                    If Not IsDBNull(Dr.Item("Smtp_puerto")) Then _SmtpPuerto = Dr.Item("Smtp_puerto").ToString
                    If Not IsDBNull(Dr.Item("Smtp_usuario")) Then _SmtpUsuario = Dr.Item("Smtp_usuario").ToString
                    ' The NULL test is made on the encrypted column, but the value stored is the
                    ' decrypted alias.
                    If Not IsDBNull(Dr.Item("Smtp_clave")) Then _Smtpclave = Dr.Item("clave").ToString
                    If Not IsDBNull(Dr.Item("version")) Then _version = Dr.Item("version").ToString
                    Leer = True
                End If
                Dr.Close()

            Catch e As Exception
                Leer = False
                MsgBox(e.Message)
            End Try

        End Function

        ''' <summary>
        ''' The filter is built from the current _rutCliente and _idContrato, which are Integers and
        ''' so are appended without quotes. With both left at 0, the query matches only a row keyed
        ''' 0/0. Returns False when no row matches or an error is shown.
        ''' </summary>
        Public Function LeerParametrosPeldarex() As Boolean

            Try
                Dim Dr As SqlClient.SqlDataReader
                Dim Comando As String
                Comando = " SELECT rutCliente, idContrato, version"
                Comando &= " From [PELDAREX].[dbo].[ContratoParametros]"
                Comando &= " WHERE rutCliente = " & _rutCliente
                Comando &= " AND idContrato = " & _idContrato
                Dr = _bd.obtenerDatos(Comando)

                If Dr.Read Then
                    If Not IsDBNull(Dr.Item("rutCliente")) Then _rutCliente = CInt(Dr.Item("rutCliente").ToString)
                    If Not IsDBNull(Dr.Item("idContrato")) Then _idContrato = CInt(Dr.Item("idContrato").ToString)
                    If Not IsDBNull(Dr.Item("version")) Then _version = Dr.Item("version").ToString
                    LeerParametrosPeldarex = True
                End If
                Dr.Close()

            Catch e As Exception
                LeerParametrosPeldarex = False
                MsgBox(e.Message)
            End Try

        End Function

    End Class
End Namespace
