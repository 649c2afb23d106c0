' Shows the management entries (gestiones) recorded for one case in a read-only grid. On load, the
' form takes the case number from the first element of the string array passed in its Tag. It
' hands that number to a ClsCasos built on the StrConTicket connection, binds the first table of
' the returned DataSet, and then formats the grid. Formatting looks up columns by name, so it must
' run only after binding.
Imports System.Net.Mail
Imports Microsoft.SqlServer.Management.Smo
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar.Metro
Imports DevComponents.DotNetBar
Imports Newtonsoft.Json
Imports System.Net.Mime.MediaTypeNames
Imports DorriRexCSharp
Imports PeldarexAyudantes
Namespace Peldarex
Public Class FrmGestiones
    Dim unCaso As ClsCasos
    Private Sub FrmGestiones_Load(sender As Object, e As EventArgs) Handles Me.Load
        unCaso = New ClsCasos(StrConTicket)
        Dim Parametros(2) As String
        ' The caller must set Tag to a String array whose first element is the case number before
        ' the form loads. The array allocated on the line above is discarded here.
        Parametros = CType(Me.Tag, String())
        unCaso.numcaso = Parametros(0)
        Dim ds = unCaso.grillaGestionCasos()
        ' When the query returns no tables, the grid stays unbound and FormatGrid is skipped,
        ' because its named column lookups would find nothing.
        If ds.Tables.Count > 0 Then
            dgvGestionesCasos.DataSource = ds.Tables(0)
            Call FormatGrid()
        End If
    End Sub
    Private Sub FormatGrid()
        ' A column name missing from the result makes its lookup return Nothing, so the With block
        ' throws. The catch keeps the form open with whatever formatting was already applied.
        Try
            'Formateo el DataGrid
            With Me.dgvGestionesCasos
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = True
                .AllowUserToResizeRows = False
                .BackColor = Color.White
                .BackgroundColor = Color.White
                .BorderStyle = BorderStyle.None
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .DisplayedRowCount(True)
                .Dock = DockStyle.Fill
                .Font = New Font("Tahoma", 8)
                .MultiSelect = False
                .ReadOnly = True
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .ShowEditingIcon = False
            End With

            'Formateo las Columnas
            With Me.dgvGestionesCasos.Columns("idgestion")
                .Width = 70
                .HeaderText = "id"
                ' The id column stays in the bound data but is hidden from the user.
                .Visible = False
            End With
            With Me.dgvGestionesCasos.Columns("fechagestion")
                .Width = 100
                .HeaderText = "F. Gestión"
            End With
            With Me.dgvGestionesCasos.Columns("responsableGestion")
                .Width = 100
                .HeaderText = "Responsable Gestión"
            End With
            With Me.dgvGestionesCasos.Columns("numeroCaso")
                .Width = 100
                .HeaderText = "N° Caso"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            End With
            With Me.dgvGestionesCasos.Columns("fechaCompromiso")
                .Width = 100
                .HeaderText = "F. Compromiso"
            End With
            With Me.dgvGestionesCasos.Columns("logmod")
                .Width = 210
                .HeaderText = "Operador"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Visible = True
            End With
            With Me.dgvGestionesCasos.Columns("comentarioGestion")
                .Width = 210
                .HeaderText = "Comentario Gestión"
                ' Fill gives the comment column all the width left after the other columns, two of
                ' which size to their displayed cells.
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        Catch ex As Exception
            ' Logs the stack trace and shows an exclamation message instead of propagating the
            ' error.
            Call Log(dirdellog, String.Format("ERROR – ‘{0}’", "Error al Cargar Datos ", Me.Name), ex.StackTrace, True, MessageBoxIcon.Exclamation, "Error Conexión ", True)
        End Try
    End Sub
End Class
End Namespace
