Imports System.Data.SqlClient
Imports DevComponents.DotNetBar

Namespace Peldarex
''' <summary>
''' Archivos adjuntos de un registro: la tabla, el campo clave y su valor (por ejemplo
''' postventaCasos / numcaso / 123). Se guardan en la tabla Documentos de la base de tickets.
''' </summary>
Public Class FrmDocumentos

    Private _valor As String
    Private _tabla As String
    Private _campo As String

    Public Sub New(valor As String, tabla As String, campo As String)
        InitializeComponent()
        _valor = valor
        _tabla = tabla
        _campo = campo
        Me.Text = "Documentos adjuntos " & campo & " " & valor
    End Sub

    Private Sub FrmDocumentos_Load(sender As Object, e As EventArgs) Handles Me.Load
        CargaDocumentos()
    End Sub

    Private Sub CargaDocumentos()
        Dim dt As New DataTable
        Try
            Using cn As New SqlConnection(StrConTicket)
                Dim da As New SqlDataAdapter("SELECT nombre, loging, fecing FROM Documentos WHERE tabla = @tabla AND campo = @campo AND valor = @valor ORDER BY fecing", cn)
                da.SelectCommand.Parameters.AddWithValue("@tabla", _tabla)
                da.SelectCommand.Parameters.AddWithValue("@campo", _campo)
                da.SelectCommand.Parameters.AddWithValue("@valor", _valor & "")
                da.Fill(dt)
            End Using
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Documentos"), ex.Message, True)
        End Try
        dgvDocumentos.DataSource = dt
    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As EventArgs) Handles btnAgregar.Click
        Using dlg As New OpenFileDialog
            dlg.Title = "Adjuntar archivo"
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                Using cn As New SqlConnection(StrConTicket)
                    Dim cmd As New SqlCommand("INSERT INTO Documentos (tabla, campo, valor, nombre, archivo, loging, fecing) VALUES (@tabla, @campo, @valor, @nombre, @archivo, @loging, GETDATE())", cn)
                    cmd.Parameters.AddWithValue("@tabla", _tabla)
                    cmd.Parameters.AddWithValue("@campo", _campo)
                    cmd.Parameters.AddWithValue("@valor", _valor & "")
                    cmd.Parameters.AddWithValue("@nombre", IO.Path.GetFileName(dlg.FileName))
                    cmd.Parameters.Add(New SqlParameter("@archivo", SqlDbType.VarBinary, -1)).Value = IO.File.ReadAllBytes(dlg.FileName)
                    cmd.Parameters.AddWithValue("@loging", login_id & "")
                    cn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Log(dirdellog, String.Format("ERROR – ‘{0}’", "Adjuntar Documento"), ex.Message, True)
            End Try
        End Using
        CargaDocumentos()
    End Sub

End Class
End Namespace
