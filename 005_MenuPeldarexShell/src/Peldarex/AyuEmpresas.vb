Imports System.Data.SqlClient
Imports DevComponents.DotNetBar

Namespace Peldarex
''' <summary>
''' Búsqueda de empresas (PELDAREX.dbo.Empresas). La elegida queda en rutEmpresaBuscar,
''' nomEmpresaBuscar, dvEmpresaBuscar, idEmpresaBuscar y rutClienteBuscar, y también en
''' rutEmpresaConfigurar cuando lookupEmpresaConfigurar está activo. Quien no es superAdmin solo ve
''' las empresas que tiene asignadas (EmpresasUsr).
''' </summary>
Public Class AyuEmpresas

    Private tabla As New DataTable

    ''' <summary>
    ''' Se usa como instancia por defecto: cada vez que se muestra relee la lista.
    ''' </summary>
    Private Sub AyuEmpresas_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        If muestraMensajeEmpresa Then
            MessageBoxEx.Show("Seleccione la empresa desde la que se creará la nueva", "Empresas", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        txtBuscar.Text = ""
        CargaEmpresas()
        txtBuscar.Select()
    End Sub

    Private Sub CargaEmpresas()
        Dim sql As String = "SELECT rut, dv, empresa, nombre_fantasia, id_empresa, rut_cliente FROM PELDAREX.dbo.Empresas"
        If superAdmin = False Then
            sql &= " WHERE rut IN (SELECT rut FROM PELDAREX.dbo.EmpresasUsr WHERE usuario = @usuario)"
        End If
        sql &= " ORDER BY empresa"
        tabla = New DataTable("Empresas")
        Try
            Using cn As New SqlConnection(BuildConnString("Peldarex"))
                Dim da As New SqlDataAdapter(sql, cn)
                da.SelectCommand.Parameters.AddWithValue("@usuario", login_id & "")
                da.Fill(tabla)
            End Using
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Buscar Empresa"), ex.Message, True)
        End Try
        dgvLista.DataSource = tabla.DefaultView
    End Sub

    Private Sub txtBuscar_TextChanged(sender As Object, e As EventArgs) Handles txtBuscar.TextChanged
        Dim filtro As String = txtBuscar.Text.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
        If filtro = "" Then
            tabla.DefaultView.RowFilter = ""
        Else
            tabla.DefaultView.RowFilter = String.Format("empresa LIKE '%{0}%' OR nombre_fantasia LIKE '%{0}%' OR CONVERT(rut, 'System.String') LIKE '%{0}%'", filtro)
        End If
    End Sub

    Private Sub Elegir()
        If IsNothing(dgvLista.CurrentRow) Then Exit Sub
        Dim fila As DataRowView = dgvLista.CurrentRow.DataBoundItem
        rutEmpresaBuscar = fila("rut")
        nomEmpresaBuscar = fila("empresa") & ""
        dvEmpresaBuscar = fila("dv") & ""
        idEmpresaBuscar = IIf(IsDBNull(fila("id_empresa")), 0, fila("id_empresa"))
        rutClienteBuscar = IIf(IsDBNull(fila("rut_cliente")), "0", fila("rut_cliente").ToString)
        If lookupEmpresaConfigurar Then
            rutEmpresaConfigurar = rutEmpresaBuscar
        End If
        Me.Close()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Elegir()
    End Sub

    Private Sub dgvLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLista.CellDoubleClick
        If e.RowIndex >= 0 Then Elegir()
    End Sub

End Class
End Namespace
