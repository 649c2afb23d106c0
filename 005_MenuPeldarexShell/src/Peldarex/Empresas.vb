Imports System.Data.SqlClient

Namespace Peldarex
''' <summary>
''' Una empresa del cliente (PELDAREX.dbo.Empresas) y la creación de una empresa nueva a partir de una
''' existente: copia sus bases PELDAREX_&lt;rut&gt; y PELDAREX_&lt;rut&gt;_ARCHIVOS, las deja sin
''' registros y carga los datos iniciales.
''' </summary>
Public Class Empresas

    Private _bd As DorriRex.Conexion
    Private _strCon As String

    Public Property rut As Integer
    Public Property dv As String
    Public Property empresa As String
    Public Property nombrefantasia As String
    Public Property giro As String
    Public Property direccion As String
    Public Property ciudad As String
    Public Property region As Integer
    Public Property comuna As Integer
    Public Property pais As Integer
    Public Property fono As String
    Public Property email As String
    Public Property codigo_postal As String
    Public Property codigo_actividad As String
    Public Property rut_rep As String
    Public Property dv_rep As String
    Public Property nombre_rep As String
    Public Property num_legal As String
    Public Property rut_cliente As String
    Public Property razonsocial_cliente As String
    Public Property idEmpresa As Integer
    Public Property idContrato As String
    ''' <summary>
    ''' Empresa que sirve de modelo para una nueva (rut de su base PELDAREX_&lt;rut&gt;).
    ''' </summary>
    Public Property rutOrigen As Integer
    Public Property rutEmpresaOrigen As Integer
    Public Property rutClienteEmpresaOrigen As String
    Public Property razonSocialRutCliente As String
    ''' <summary>
    ''' Rut de la empresa nueva (nombre de su base PELDAREX_&lt;rut&gt;).
    ''' </summary>
    Public Property rutNuevo As String

    Sub New(ByVal strCon As String)
        _strCon = strCon
        _bd = New DorriRex.Conexion(strCon)
    End Sub

    ''' <summary>
    ''' Lee la empresa rut del cliente rut_cliente. False si no existe o si la consulta falla.
    ''' </summary>
    Function Leer() As Boolean
        Leer = False
        Try
            Using cn As New SqlConnection(_strCon)
                Dim cmd As New SqlCommand("SELECT * FROM PELDAREX.dbo.Empresas WHERE rut = @rut AND rut_cliente = @rut_cliente", cn)
                cmd.Parameters.AddWithValue("@rut", rut)
                cmd.Parameters.AddWithValue("@rut_cliente", Numero(rut_cliente))
                cn.Open()
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.Read Then
                        dv = Texto(dr("dv"))
                        empresa = Texto(dr("empresa"))
                        nombrefantasia = Texto(dr("nombre_fantasia"))
                        giro = Texto(dr("giro"))
                        direccion = Texto(dr("direccion"))
                        ciudad = Texto(dr("ciudad"))
                        region = Numero(dr("region"))
                        comuna = Numero(dr("comuna"))
                        pais = Numero(dr("pais"))
                        fono = Texto(dr("fono"))
                        email = Texto(dr("email"))
                        codigo_postal = Texto(dr("codigo_postal"))
                        codigo_actividad = Texto(dr("codigo_actividad"))
                        num_legal = Texto(dr("num_legal"))
                        nombre_rep = Texto(dr("nombre_rep"))
                        rut_rep = Texto(dr("rut_rep"))
                        dv_rep = Texto(dr("dv_rep"))
                        razonsocial_cliente = Texto(dr("razonsocial_cliente"))
                        idEmpresa = Numero(dr("id_empresa"))
                        idContrato = Texto(dr("id_contrato"))
                        Leer = True
                    End If
                End Using
            End Using
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Empresas.Leer"), ex.Message, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserta (nueva) o actualiza la empresa rut en PELDAREX.dbo.Empresas.
    ''' </summary>
    Function Grabar(ByVal nueva As Boolean) As Boolean
        Dim sql As String
        If nueva Then
            sql = "INSERT INTO PELDAREX.dbo.Empresas (rut, dv, empresa, nombre_fantasia, giro, direccion, ciudad, region, comuna, pais, fono, email,"
            sql &= " codigo_postal, codigo_actividad, num_legal, nombre_rep, rut_rep, dv_rep, rut_cliente, razonsocial_cliente, id_empresa, id_contrato)"
            sql &= " VALUES (@rut, @dv, @empresa, @nombre_fantasia, @giro, @direccion, @ciudad, @region, @comuna, @pais, @fono, @email,"
            sql &= " @codigo_postal, @codigo_actividad, @num_legal, @nombre_rep, @rut_rep, @dv_rep, @rut_cliente, @razonsocial_cliente, @id_empresa, @id_contrato)"
        Else
            sql = "UPDATE PELDAREX.dbo.Empresas SET dv = @dv, empresa = @empresa, nombre_fantasia = @nombre_fantasia, giro = @giro, direccion = @direccion,"
            sql &= " ciudad = @ciudad, region = @region, comuna = @comuna, pais = @pais, fono = @fono, email = @email, codigo_postal = @codigo_postal,"
            sql &= " codigo_actividad = @codigo_actividad, num_legal = @num_legal, nombre_rep = @nombre_rep, rut_rep = @rut_rep, dv_rep = @dv_rep"
            sql &= " WHERE rut = @rut"
        End If
        Dim p As New List(Of SqlParameter)
        p.Add(New SqlParameter("@rut", rut))
        p.Add(New SqlParameter("@dv", dv & ""))
        p.Add(New SqlParameter("@empresa", empresa & ""))
        p.Add(New SqlParameter("@nombre_fantasia", nombrefantasia & ""))
        p.Add(New SqlParameter("@giro", giro & ""))
        p.Add(New SqlParameter("@direccion", direccion & ""))
        p.Add(New SqlParameter("@ciudad", ciudad & ""))
        p.Add(New SqlParameter("@region", region))
        p.Add(New SqlParameter("@comuna", comuna))
        p.Add(New SqlParameter("@pais", pais))
        p.Add(New SqlParameter("@fono", fono & ""))
        p.Add(New SqlParameter("@email", email & ""))
        p.Add(New SqlParameter("@codigo_postal", codigo_postal & ""))
        p.Add(New SqlParameter("@codigo_actividad", Numero(codigo_actividad)))
        p.Add(New SqlParameter("@num_legal", num_legal & ""))
        p.Add(New SqlParameter("@nombre_rep", nombre_rep & ""))
        p.Add(New SqlParameter("@rut_rep", Numero(rut_rep)))
        p.Add(New SqlParameter("@dv_rep", dv_rep & ""))
        p.Add(New SqlParameter("@rut_cliente", Numero(rut_cliente)))
        p.Add(New SqlParameter("@razonsocial_cliente", razonsocial_cliente & ""))
        p.Add(New SqlParameter("@id_empresa", idEmpresa))
        p.Add(New SqlParameter("@id_contrato", Numero(idContrato)))
        Return Ejecutar(sql, p, CommandType.Text)
    End Function

    ''' <summary>
    ''' Asigna la empresa rut al usuario de la sesión (login_id) en PELDAREX.dbo.EmpresasUsr.
    ''' </summary>
    Function GrabarUsuarioEmpresa() As Boolean
        Dim sql As String = "IF NOT EXISTS (SELECT 1 FROM PELDAREX.dbo.EmpresasUsr WHERE rut = @rut AND usuario = @usuario)"
        sql &= " INSERT INTO PELDAREX.dbo.EmpresasUsr (rut, usuario, loging, fecing, fecmod, rutcliente)"
        sql &= " VALUES (@rut, @usuario, @usuario, GETDATE(), GETDATE(), @rutcliente)"
        Dim p As New List(Of SqlParameter)
        p.Add(New SqlParameter("@rut", rut))
        p.Add(New SqlParameter("@usuario", login_id & ""))
        p.Add(New SqlParameter("@rutcliente", rut_cliente & ""))
        Return Ejecutar(sql, p, CommandType.Text)
    End Function

    ''' <summary>
    ''' rutClienteEmpresaOrigen = rut_cliente de la empresa modelo.
    ''' </summary>
    Sub LeerRutRazonSocial_Cliente()
        rutClienteEmpresaOrigen = Texto(Valor("SELECT rut_cliente FROM PELDAREX.dbo.Empresas WHERE rut = @rut", "@rut", rutEmpresaOrigen))
    End Sub

    ''' <summary>
    ''' razonSocialRutCliente = razón social del cliente rut_cliente.
    ''' </summary>
    Sub LeerRazonSocial_Cliente()
        razonSocialRutCliente = Texto(Valor("SELECT TOP 1 razonsocial_cliente FROM PELDAREX.dbo.Empresas WHERE rut_cliente = @rut_cliente AND razonsocial_cliente IS NOT NULL", "@rut_cliente", Numero(rut_cliente)))
    End Sub

    ''' <summary>
    ''' idContrato = contrato de la empresa modelo; la empresa nueva lo hereda.
    ''' </summary>
    Sub LeerIdContratoEmpresaOrigen()
        idContrato = Texto(Valor("SELECT id_contrato FROM PELDAREX.dbo.Empresas WHERE rut = @rut", "@rut", rutEmpresaOrigen))
    End Sub

    ''' <summary>
    ''' Copia la base PELDAREX_&lt;rutOrigen&gt; como PELDAREX_&lt;rutNuevo&gt;.
    ''' </summary>
    Function crea_nueva_empresa() As Boolean
        Return Ejecutar("PELDAREX.dbo.nueva_empresa", ParametrosClon(), CommandType.StoredProcedure)
    End Function

    ''' <summary>
    ''' Copia la base PELDAREX_&lt;rutOrigen&gt;_ARCHIVOS como PELDAREX_&lt;rutNuevo&gt;_ARCHIVOS.
    ''' </summary>
    Function crea_nueva_empresa_archivos() As Boolean
        Return Ejecutar("PELDAREX.dbo.nueva_empresa_archivo", ParametrosClon(), CommandType.StoredProcedure)
    End Function

    ''' <summary>
    ''' Deja sin registros la base de esta conexión (la copia recién creada).
    ''' </summary>
    Function elimina_registrosBD() As Boolean
        Return Ejecutar("sp_priElimina_registrosBD", New List(Of SqlParameter), CommandType.StoredProcedure)
    End Function

    Function elimina_registrosBD_Archivos() As Boolean
        Return Ejecutar("sp_priElimina_registrosBD", New List(Of SqlParameter), CommandType.StoredProcedure)
    End Function

    ''' <summary>
    ''' Carga en la base nueva los datos iniciales de la empresa modelo (período del año anterior).
    ''' </summary>
    Function Inserta_datos_empresa_nueva() As Boolean
        Dim p As New List(Of SqlParameter)
        p.Add(New SqlParameter("@empresaori", "PELDAREX_" & rutOrigen))
        p.Add(New SqlParameter("@empresanew", "PELDAREX_" & rut))
        p.Add(New SqlParameter("@periodo", Now.Year - 1))
        Return Ejecutar("PELDAREX.dbo.Inicializacion_Empresa_nueva", p, CommandType.StoredProcedure)
    End Function

    Private Function ParametrosClon() As List(Of SqlParameter)
        Dim p As New List(Of SqlParameter)
        p.Add(New SqlParameter("@rutEmpresaOrigen", rutOrigen.ToString))
        p.Add(New SqlParameter("@rutNuevaEmpresa", rutNuevo & ""))
        Return p
    End Function

    Private Function Valor(ByVal sql As String, ByVal nombre As String, ByVal dato As Object) As Object
        Dim p As New List(Of SqlParameter)
        p.Add(New SqlParameter(nombre, dato))
        Return _bd.ObtenerObjeto(sql, p, CommandType.Text)
    End Function

    ''' <summary>
    ''' Ejecuta sin resultado; los errores van al log y entregan False.
    ''' </summary>
    Private Function Ejecutar(ByVal sql As String, ByVal p As List(Of SqlParameter), ByVal tipo As CommandType) As Boolean
        Dim msj As String = ""
        _bd.ObtenerObjeto(sql, p, tipo, msj)
        If msj <> "" Then
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Empresas: " & sql), msj, False)
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
