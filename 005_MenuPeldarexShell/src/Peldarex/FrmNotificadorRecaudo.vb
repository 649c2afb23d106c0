Imports System.Data.SqlClient
Imports DevComponents.DotNetBar

Namespace Peldarex
''' <summary>
''' Configuración del servicio NOTIFICADOR DE RECAUDO DIARIO: suscripciones (correo, nombre y hora de
''' envío) del cliente de la conexión en Peldarex_Web_Cobranza.dbo.NotificadorRecaudo, la misma tabla que
''' usa el menú WPF. Una suscripción es el correo, la hora y el rut juntos.
''' </summary>
Public Class FrmNotificadorRecaudo
    Inherits System.Windows.Forms.Form

    Private Const Tabla As String = "Peldarex_Web_Cobranza.dbo.NotificadorRecaudo"

    Private ReadOnly rutCliente As Long
    Private ReadOnly nombreEmpresa As String
    Friend WithEvents dgvSubscripciones As New DataGridView
    Friend WithEvents txtEmail As New TextBox
    Friend WithEvents txtNombre As New TextBox
    Friend WithEvents numHora As New NumericUpDown
    Friend WithEvents btnAgregar As New Button
    Friend WithEvents btnEliminar As New Button
    Friend WithEvents btnActivar As New Button

    Public Sub New(rutCliente As Long, nombreEmpresa As String)
        Me.rutCliente = rutCliente
        Me.nombreEmpresa = nombreEmpresa
        Text = "NOTIFICADOR DE RECAUDO DIARIO"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(640, 350)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False

        dgvSubscripciones.SetBounds(10, 10, 620, 260)
        dgvSubscripciones.ReadOnly = True
        dgvSubscripciones.AllowUserToAddRows = False
        dgvSubscripciones.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvSubscripciones.MultiSelect = False

        Dim y As Integer = 285
        Controls.Add(New Label With {.Text = "Correo", .Bounds = New Rectangle(10, y, 60, 20)})
        txtEmail.SetBounds(70, y, 200, 22)
        Controls.Add(New Label With {.Text = "Nombre", .Bounds = New Rectangle(290, y, 60, 20)})
        txtNombre.SetBounds(350, y, 180, 22)
        Controls.Add(New Label With {.Text = "Hora", .Bounds = New Rectangle(540, y, 40, 20)})
        numHora.SetBounds(580, y, 50, 22)
        numHora.Minimum = 0
        numHora.Maximum = 23
        numHora.Value = 8
        y += 32
        btnAgregar.Text = "Agregar"
        btnAgregar.SetBounds(290, y, 95, 26)
        btnEliminar.SetBounds(390, y, 95, 26)
        btnEliminar.Text = "Eliminar"
        btnActivar.Text = "Activar/Desactivar"
        btnActivar.SetBounds(490, y, 140, 26)
        Controls.AddRange(New Control() {dgvSubscripciones, txtEmail, txtNombre, numHora, btnAgregar, btnEliminar, btnActivar})
    End Sub

    Private Sub FrmNotificadorRecaudo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            cargaGrilla()
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Notificador de recaudo " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", True)
        End Try
    End Sub

    ''' <summary>
    ''' Suscripciones del cliente.
    ''' </summary>
    Private Sub cargaGrilla()
        Dim dt As New DataTable
        Using cn As New SqlConnection(BuildConnString("Peldarex_Web_Cobranza"))
            Dim sSQL As String = "SELECT email, nombre, rut, razonSocial, activo, hora, ultimoEnvio FROM " & Tabla
            sSQL &= " WHERE rut = @rutCliente ORDER BY email, hora"
            Dim da As New SqlDataAdapter(sSQL, cn)
            da.SelectCommand.Parameters.AddWithValue("@rutCliente", rutCliente)
            da.Fill(dt)
        End Using
        dgvSubscripciones.DataSource = dt
    End Sub

    Private Sub Ejecutar(sSQL As String, email As String, hora As Integer, rut As Long, Optional extra As Action(Of SqlCommand) = Nothing)
        Using cn As New SqlConnection(BuildConnString("Peldarex_Web_Cobranza"))
            Dim cmd As New SqlCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@email", email)
            cmd.Parameters.AddWithValue("@hora", hora)
            cmd.Parameters.AddWithValue("@rut", rut)
            If Not IsNothing(extra) Then extra(cmd)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
        cargaGrilla()
    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As EventArgs) Handles btnAgregar.Click
        If Not validar_Mail(LCase(txtEmail.Text)) Then
            MessageBoxEx.Show("El correo debe tener el formato: nombre@dominio.com", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtEmail.Select()
            Exit Sub
        End If
        Dim sSQL As String = "IF NOT EXISTS (SELECT 1 FROM " & Tabla & " WHERE email = @email AND hora = @hora AND rut = @rut)"
        sSQL &= " INSERT INTO " & Tabla & " (email, nombre, rut, razonSocial, activo, hora, ultimoEnvio) VALUES (@email, @nombre, @rut, @razonSocial, 1, @hora, GETDATE())"
        Try
            ' Sin nombre la suscripción queda como "Usuario"; la razón social es la de la empresa en uso.
            Ejecutar(sSQL, txtEmail.Text, CInt(numHora.Value), rutCliente,
                     Sub(cmd)
                         cmd.Parameters.AddWithValue("@nombre", If(txtNombre.Text = "", "Usuario", txtNombre.Text))
                         cmd.Parameters.AddWithValue("@razonSocial", UCase(nombreEmpresa))
                     End Sub)
            txtEmail.Text = ""
            txtNombre.Text = ""
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Notificador de recaudo " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", True)
        End Try
    End Sub

    ''' <summary>
    ''' Elimina o activa/desactiva la suscripción de la fila elegida.
    ''' </summary>
    Private Sub btnEliminarActivar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click, btnActivar.Click
        If IsNothing(dgvSubscripciones.CurrentRow) Then Exit Sub
        Dim fila As DataGridViewRow = dgvSubscripciones.CurrentRow
        Dim sSQL As String
        If sender Is btnEliminar Then
            If MessageBoxEx.Show("¿Eliminar la suscripción de " & fila.Cells("email").Value & "?", "Notificador", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            sSQL = "DELETE FROM " & Tabla & " WHERE email = @email AND hora = @hora AND rut = @rut"
        Else
            sSQL = "UPDATE " & Tabla & " SET activo = CASE WHEN activo = 1 THEN 0 ELSE 1 END WHERE email = @email AND hora = @hora AND rut = @rut"
        End If
        Try
            Ejecutar(sSQL, fila.Cells("email").Value & "", CInt(fila.Cells("hora").Value), CLng(fila.Cells("rut").Value))
        Catch ex As Exception
            Log(dirdellog, String.Format("ERROR – ‘{0}’", "Notificador de recaudo " & ex.Message), ex.StackTrace, True, MessageBoxIcon.Information, "Cuadro de Mensaje", True)
        End Try
    End Sub

End Class
End Namespace
