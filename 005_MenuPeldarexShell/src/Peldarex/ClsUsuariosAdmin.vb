' Holds a user's administrative data in settable properties, but saves, checks and deletes only
' the user-to-company link, through one connection object built from a connection string. The
' properties come in groups: profile, authentication, contract, location and company link. Only
' the company-link fields (the ones ending in Emp, plus NombreFantasiaEmpresa) feed the three data
' methods. Callers set those properties first, then call GrabarUsuariosEmpresas to insert through
' a stored procedure, LeerEmpresaUsuario to test whether a matching UsuariosEmpresas row exists,
' or EliminaEmpresaUsuario to delete it. Each method builds its SQL by concatenating field values
' into text, and every call on an instance goes through the same connection object.
Imports System.Data.SqlClient

Namespace Peldarex
Public Class ClsUsuariosAdmin

    ''' <summary>
    ''' Connection helper created once in the constructor and shared by every data method of this
    ''' instance; GrabarUsuariosEmpresas closes it after its insert.
    ''' </summary>
    Private _bd As DorriRex.Conexion
    ''' <summary>
    ''' Set by LeerEmpresaUsuario to record whether the last lookup found a row; no other member of
    ''' this class reads it.
    ''' </summary>
    Private _isondatabase As Boolean

    ' --------------------------------------------------------------------------
    ' Propiedades publicas usadas en Mantenedor
    ' --------------------------------------------------------------------------
    Private _idUsuario As Integer
    ''' <summary>
    ''' Profile fields are plain storage for callers such as a maintenance screen; no method here
    ''' reads or writes them to the database.
    ''' </summary>
    Private _nombreUsuario As String
    Private _apellidoUsuario As String
    Private _direccionUsuario As String
    Private _idPais As Integer
    Private _fonoUsuario As String
    Private _correoAlternativoUsuario As String
    Private _grupoIndexador As Integer
    Private _identificadorNacionalUsuario As String
    Private _tipoIdentificadornacionalUsuario As Integer
    Private _cargo As String

    '--------------------------------------------------------------------------------
    'Variables Usuarios Autenticacion
    '-------------------------------------------------------------------------------

    Private _idUsuarioAut As Integer
    ''' <summary>
    ''' Authentication fields, including the password-like Clave values, are only held in memory by
    ''' this class; nothing here persists or checks them.
    ''' </summary>
    Private _idTipoUsuarioAut As Integer
    Private _loginUsuarioAut As String
    Private _claveUsuarioAut As String
    Private _claveGoogleAut As String


    '--------------------------------------------------------------------------------
    'Variables UsuariosContratos
    '-------------------------------------------------------------------------------

    Private _idContratoCont As Integer
    ''' <summary>
    ''' Contract fields are stored for callers only and take no part in the SQL built below.
    ''' </summary>
    Private _idUsuarioCont As Integer
    Private _idRolCont As Integer
    Private _activoContratoCont As Integer



    '--------------------------------------------------------------------------------
    'Variables Usuarios Chilexpress
    '-------------------------------------------------------------------------------

    Private _idUsuarioCh As Integer
    ''' <summary>
    ''' Location fields for the user (commune and region ids) are likewise held without any database
    ''' access in this class.
    ''' </summary>
    Private _idComunaCh As Integer
    Private _idRegionCh As Integer


    '--------------------------------------------------------------------------------
    'Variables Usuarios Empresas
    '-------------------------------------------------------------------------------

    Private _idUsuarioEmp As Integer
    ''' <summary>
    ''' Company-link fields: together they form the parameter list of the insert procedure, and
    ''' idUsuario, idEmpresa and idContrato also form the filter for the read and delete methods.
    ''' </summary>
    Private _idEmpresaEmp As Integer
    Private _idModuloEmp As Integer
    Private _idContratoEmp As Integer
    Private _representanteLegalEmpresaEmp As Integer
    Private _activoModuloEmp As Integer
    Private _idPerfilEmp As Integer
    Private _numeroLegalEmpresaEmp As String
    Private _nombreFantasiaEmpresa As String



    ''' <summary>
    ''' Only the connection object is created here; every property starts at its type default (0 or
    ''' Nothing) until the caller sets it.
    ''' </summary>
    Sub New(ByVal strCon As String)
        _bd = New DorriRex.Conexion(strCon)
    End Sub

    ' -------------------------------------------------------------------------
    ' Propiedades publicas
    ' -------------------------------------------------------------------------
    Property IdUsuario() As Integer
        Get
            Return _idUsuario
        End Get
        Set(ByVal value As Integer)
            _idUsuario = value
        End Set
    End Property

    Property NombreUsuario() As String
        Get
            Return _nombreUsuario
        End Get
        Set(ByVal value As String)
            _nombreUsuario = value
        End Set
    End Property

    Property ApellidoUsuario() As String
        Get
            Return _apellidoUsuario
        End Get
        Set(ByVal value As String)
            _apellidoUsuario = value
        End Set
    End Property

    Property DireccionUsuario() As String
        Get
            Return _direccionUsuario
        End Get
        Set(ByVal value As String)
            _direccionUsuario = value
        End Set
    End Property

    Property IdPais() As Integer
        Get
            Return _idPais
        End Get
        Set(ByVal value As Integer)
            _idPais = value
        End Set
    End Property

    Property FonoUsuario() As String
        Get
            Return _fonoUsuario
        End Get
        Set(ByVal value As String)
            _fonoUsuario = value
        End Set
    End Property

    Property CorreoAlternativoUsuario() As String
        Get
            Return _correoAlternativoUsuario
        End Get
        Set(ByVal value As String)
            _correoAlternativoUsuario = value
        End Set
    End Property

    Property GrupoIndexador() As Integer
        Get
            Return _grupoIndexador
        End Get
        Set(ByVal value As Integer)
            _grupoIndexador = value
        End Set
    End Property

    Property IdentificadorNacionalUsuario() As String
        Get
            Return _identificadorNacionalUsuario
        End Get
        Set(ByVal value As String)
            _identificadorNacionalUsuario = value
        End Set
    End Property

    Property TipoIdentificadornacionalUsuario() As Integer
        Get
            Return _tipoIdentificadornacionalUsuario
        End Get
        Set(ByVal value As Integer)
            _tipoIdentificadornacionalUsuario = value
        End Set
    End Property

    Property Cargo() As String
        Get
            Return _cargo
        End Get
        Set(ByVal value As String)
            _cargo = value
        End Set
    End Property


  '--------------------------------------------------------------------------------
    'Propiedades Usuarios Autenticacion
    '-------------------------------------------------------------------------------


    Property IdUsuarioAut() As Integer
        Get
            Return _idUsuarioAut
        End Get
        Set(ByVal value As Integer)
            _idUsuarioAut = value
        End Set
    End Property

    Property IdTipoUsuarioAut() As Integer
        Get
            Return _idTipoUsuarioAut
        End Get
        Set(ByVal value As Integer)
            _idTipoUsuarioAut = value
        End Set
    End Property

    Property LoginUsuarioAut() As String
        Get
            Return _loginUsuarioAut
        End Get
        Set(ByVal value As String)
            _loginUsuarioAut = value
        End Set
    End Property

    ''' <summary>
    ''' Returns whatever text was assigned, unchanged; no hashing or checking happens in this class.
    ''' </summary>
    Property ClaveUsuarioAut() As String
        Get
            Return _claveUsuarioAut
        End Get
        Set(ByVal value As String)
            _claveUsuarioAut = value
        End Set
    End Property

    Property ClaveGoogleAut() As String
        Get
            Return _claveGoogleAut
        End Get
        Set(ByVal value As String)
            _claveGoogleAut = value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    'Propiedades UsuariosContratos
    '-------------------------------------------------------------------------------

    Property IdContratoCont() As Integer
        Get
            Return _idContratoCont
        End Get
        Set(ByVal value As Integer)
            _idContratoCont = value
        End Set
    End Property

    Property IdUsuarioCont() As Integer
        Get
            Return _idUsuarioCont
        End Get
        Set(ByVal value As Integer)
            _idUsuarioCont = value
        End Set
    End Property

    Property IdRolCont() As Integer
        Get
            Return _idRolCont
        End Get
        Set(ByVal value As Integer)
            _idRolCont = value
        End Set
    End Property

    Property ActivoContratoCont() As Integer
        Get
            Return _activoContratoCont
        End Get
        Set(ByVal value As Integer)
            _activoContratoCont = value
        End Set
    End Property


    '--------------------------------------------------------------------------------
    'Propiedades Usuario Chilexpress
    '-------------------------------------------------------------------------------
    Property IdUsuarioCh() As Integer
        Get
            Return _idUsuarioCh
        End Get
        Set(ByVal value As Integer)
            _idUsuarioCh = value
        End Set
    End Property

    Property IdComunaCh() As Integer
        Get
            Return _idComunaCh
        End Get
        Set(ByVal value As Integer)
            _idComunaCh = value
        End Set
    End Property

    Property IdRegionCh() As Integer
        Get
            Return _idRegionCh
        End Get
        Set(ByVal value As Integer)
            _idRegionCh = value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    'Propiedades Usuarios Empresas
    '-------------------------------------------------------------------------------
    Property IdUsuarioEmp() As Integer
        Get
            Return _idUsuarioEmp
        End Get
        Set(ByVal value As Integer)
            _idUsuarioEmp = value
        End Set
    End Property

    Property IdEmpresaEmp() As Integer
        Get
            Return _idEmpresaEmp
        End Get
        Set(ByVal value As Integer)
            _idEmpresaEmp = value
        End Set
    End Property

    Property IdModuloEmp() As Integer
        Get
            Return _idModuloEmp
        End Get
        Set(ByVal value As Integer)
            _idModuloEmp = value
        End Set
    End Property

    Property IdContratoEmp() As Integer
        Get
            Return _idContratoEmp
        End Get
        Set(ByVal value As Integer)
            _idContratoEmp = value
        End Set
    End Property

    Property RepresentanteLegalEmpresaEmp() As Integer
        Get
            Return _representanteLegalEmpresaEmp
        End Get
        Set(ByVal value As Integer)
            _representanteLegalEmpresaEmp = value
        End Set
    End Property


    Property ActivoModuloEmp() As Integer
        Get
            Return _activoModuloEmp
        End Get
        Set(ByVal value As Integer)
            _activoModuloEmp = value
        End Set
    End Property


    Property IdPerfilEmp() As Integer
        Get
            Return _idPerfilEmp
        End Get
        Set(ByVal value As Integer)
            _idPerfilEmp = value
        End Set
    End Property

    Property NumeroLegalEmpresaEmp() As String
        Get
            Return _numeroLegalEmpresaEmp
        End Get
        Set(ByVal value As String)
            _numeroLegalEmpresaEmp = value
        End Set
    End Property

    Property NombreFantasiaEmpresa() As String
        Get
            Return _nombreFantasiaEmpresa
        End Get
        Set(ByVal value As String)
            _nombreFantasiaEmpresa = value
        End Set
    End Property



    '--------------------------------------------------------------------------------
    'Graba Usuarios Empresas
    '-------------------------------------------------------------------------------
    Public Function GrabarUsuariosEmpresas() As Boolean
        ' The seven integer fields are appended as bare numbers and the two text fields as quoted
        ' literals, in the fixed order the procedure's parameters expect. For example, ids 5, 3,
        ' 2, 7, flags 1, 1, profile 4, number "12345" and name "Casa D'Oro" give "
        ' sp_UsuarioEmpresa_Insert 5,3,2,7,1,1,4,'12345','Casa D''Oro'".
        Dim sql As String = " sp_UsuarioEmpresa_Insert " & _idUsuarioEmp
        sql &= "," & _idEmpresaEmp
        sql &= "," & _idModuloEmp
        sql &= "," & _idContratoEmp
        sql &= "," & _representanteLegalEmpresaEmp
        sql &= "," & _activoModuloEmp
        sql &= "," & _idPerfilEmp
        ' Each single quote is doubled so that a quote inside the value stays part of the string
        ' literal instead of ending it early.
        sql &= ",'" & Replace(_numeroLegalEmpresaEmp, "'", "''") & "'"
        sql &= ",'" & Replace(_nombreFantasiaEmpresa, "'", "''") & "'"

        ' The Boolean from EjecutarSQL becomes this function's result, so True means the
        ' connection helper reported the insert as successful.
        If _bd.EjecutarSQL(sql) Then
            GrabarUsuariosEmpresas = True
        Else
            GrabarUsuariosEmpresas = False
        End If

        ' The close runs whichever branch was taken, so the connection is released on both success
        ' and failure before the result returns.
        _bd.CerrarBD()
    End Function


    ' ----------------------------------------------------------------------
    ' Leer Empresa 
    ' ----------------------------------------------------------------------
    Public Function LeerEmpresaUsuario() As Boolean
        ' The filter uses user, company and contract ids but not the module id, so one lookup
        ' covers a link row whatever its module. The SQL text is built even when the guard below
        ' skips the query.
        Dim sql As String = " SELECT * FROM UsuariosEmpresas"
        sql &= " WHERE idUsuario = " & _idUsuarioEmp
        sql &= "AND   idEmpresa  = " & _idEmpresaEmp
        sql &= "AND   idContrato  = " & _idContratoEmp

        ' A user id of 0 skips the database entirely. The function then returns the Boolean
        ' default False, and _isondatabase keeps its previous value.
        If _idUsuarioEmp <> 0 Then
            Dim dr As SqlDataReader = _bd.obtenerDatos(sql)

            ' Only the existence of a first row matters; no column is copied back into the
            ' properties, so the Emp fields keep the values the caller set.
            If dr.Read Then
                _isondatabase = True
                LeerEmpresaUsuario = True
            Else
                _isondatabase = False
                LeerEmpresaUsuario = False
            End If

            ' The reader is closed on both the found and not-found paths, after the flag and
            ' result are set.
            dr.Close()

        End If

    End Function

    ' ----------------------------------------------------------------------------------
    ' Elimina Empresa Usuario
    ' ----------------------------------------------------------------------------------
    Public Function EliminaEmpresaUsuario() As Boolean
        ' Deletes by the same user, company and contract filter as LeerEmpresaUsuario, so every
        ' matching row goes regardless of its module id. Unlike the read, there is no zero-id
        ' guard, and the statement runs whatever the field values are.
        Dim sql As String = " DELETE FROM UsuariosEmpresas "
        sql &= " WHERE idUsuario = " & _idUsuarioEmp
        sql &= "AND   idEmpresa  = " & _idEmpresaEmp
        sql &= "AND   idContrato  = " & _idContratoEmp

        ' The result mirrors EjecutarSQL's Boolean. Unlike GrabarUsuariosEmpresas, this method
        ' does not call CerrarBD afterwards.
        If _bd.EjecutarSQL(sql) Then
            Return True
        Else
            Return False
        End If

    End Function


End Class
End Namespace
