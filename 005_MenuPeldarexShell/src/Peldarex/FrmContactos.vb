Imports System.Data.SqlClient
Imports DevComponents.DotNetBar

Namespace Peldarex
''' <summary>
''' Alta de un contacto (conContactos) en la sucursal de un cliente, en la base de tickets. El
''' contacto nuevo toma el código siguiente de esa sucursal.
''' </summary>
Public Class FrmContactos

    Private _rut As String
    Private _codsuc As String

    Public Sub New(rut As String, dv As String, nombreCliente As String, codsuc As String, nomsuc As String)
        InitializeComponent()
        _rut = rut
        _codsuc = codsuc
        txtCliente.Text = rut & "-" & dv & " " & nombreCliente
        txtSucursal.Text = nomsuc
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        If txtNombre.Text.Trim = "" Then
            MessageBoxEx.Show("Ingrese Nombre", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtNombre.Select()
            Exit Sub
        End If
        If txtEmail.Text <> "" AndAlso Not validar_Mail(LCase(txtEmail.Text)) Then
            MessageBoxEx.Show("El correo debe tener el formato: nombre@dominio.com", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtEmail.Select()
            Exit Sub
        End If
        Try
            Dim codcon As Integer
            Using cn As New SqlConnection(StrConTicket)
                Dim cmd As New SqlCommand("SELECT ISNULL(MAX(codcon), 0) + 1 FROM conContactos WHERE rutcte = @rutcte AND codsuc = @codsuc", cn)
                cmd.Parameters.AddWithValue("@rutcte", Val(_rut))
                cmd.Parameters.AddWithValue("@codsuc", Val(_codsuc))
                cn.Open()
                codcon = CInt(cmd.ExecuteScalar())
            End Using
            Dim contacto As New ClsContactos(StrConTicket)
            contacto.rutcte = _rut
            contacto.codsuc = _codsuc
            contacto.codcon = codcon
            contacto.nomcon = txtNombre.Text.Trim
            contacto.carcon = txtCargo.Text.Trim
            contacto.emacon = txtEmail.Text.Trim
            contacto.foncon1 = txtTelefono.Text.Trim
            If contacto.Grabar() Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                MessageBoxEx.Show("No fue posible guardar el contacto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Guardar Contacto"), ex.Message, True)
        End Try
    End Sub

End Class
End Namespace
