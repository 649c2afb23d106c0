Imports System.Data.SqlClient

Namespace Peldarex
''' <summary>
''' Búsqueda de usuarios (PELDAREX.dbo.Usuarios). El elegido queda en UsuarioBuscar (login),
''' idUsuarioEmpresa e idContratoUsuarioEmpresa. Quien no es superAdmin solo ve los usuarios de su
''' cliente (rutconexion).
''' </summary>
Public Class AyuUsuarios

    Private tabla As New DataTable

    ''' <summary>
    ''' Se usa como instancia por defecto: cada vez que se muestra relee la lista.
    ''' </summary>
    Private Sub AyuUsuarios_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        txtBuscar.Text = ""
        CargaUsuarios()
        txtBuscar.Select()
    End Sub

    Private Sub CargaUsuarios()
        Dim sql As String = "SELECT login, nombre, apellido, idUsuario, idContrato FROM PELDAREX.dbo.Usuarios"
        If superAdmin = False Then
            sql &= " WHERE rutcliente = @rutcliente"
        End If
        sql &= " ORDER BY login"
        tabla = New DataTable("Usuarios")
        Try
            Using cn As New SqlConnection(BuildConnString("Peldarex"))
                Dim da As New SqlDataAdapter(sql, cn)
                da.SelectCommand.Parameters.AddWithValue("@rutcliente", rutconexion & "")
                da.Fill(tabla)
            End Using
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Buscar Usuario"), ex.Message, True)
        End Try
        dgvLista.DataSource = tabla.DefaultView
    End Sub

    Private Sub txtBuscar_TextChanged(sender As Object, e As EventArgs) Handles txtBuscar.TextChanged
        Dim filtro As String = txtBuscar.Text.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
        If filtro = "" Then
            tabla.DefaultView.RowFilter = ""
        Else
            tabla.DefaultView.RowFilter = String.Format("login LIKE '%{0}%' OR nombre LIKE '%{0}%' OR apellido LIKE '%{0}%'", filtro)
        End If
    End Sub

    Private Sub Elegir()
        If IsNothing(dgvLista.CurrentRow) Then Exit Sub
        Dim fila As DataRowView = dgvLista.CurrentRow.DataBoundItem
        UsuarioBuscar = fila("login") & ""
        idUsuarioEmpresa = IIf(IsDBNull(fila("idUsuario")), 0, fila("idUsuario"))
        idContratoUsuarioEmpresa = IIf(IsDBNull(fila("idContrato")), 0, fila("idContrato"))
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
