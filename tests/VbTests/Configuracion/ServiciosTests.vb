Imports System.Windows.Forms
Imports Peldarex

''' <summary>
''' Pestaña SERVICIOS: Configurar abre el NOTIFICADOR DE RECAUDO DIARIO del cliente de la conexión.
''' </summary>
Public Class ServiciosTests

    <Fact>
    Public Sub Notificador_SuscripcionSeAgregaYSeDesactiva()
        Dim a = CrearAdmin(1, 1)
        Dim f = Entrar(a)
        Dim correo As String = "s" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@prueba.cl"
        Dim notificador As FrmNotificadorRecaudo = Nothing
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   notificador = Application.OpenForms.OfType(Of FrmNotificadorRecaudo).FirstOrDefault()
                                   If notificador Is Nothing Then Exit Sub
                                   reloj.Stop()
                                   notificador.txtEmail.Text = correo
                                   notificador.btnAgregar.PerformClick()
                                   notificador.btnActivar.PerformClick()
                                   notificador.Close()
                               End Sub
        Try
            f.TabControl1.SelectedTab = f.TabItemServicios
            f.cmbServicios.SelectedItem = f.NotificadorRecaudoDiario
            reloj.Start()

            f.btnServiciosIr.PerformClick()

            Assert.NotNull(notificador)
            Assert.Equal(1, CInt(Valor("Peldarex_Web_Cobranza", "SELECT COUNT(*) FROM NotificadorRecaudo WHERE rut = @p0 AND email = @p1", CLng(a.RutCliente), correo)))
            Assert.False(CBool(Valor("Peldarex_Web_Cobranza", "SELECT activo FROM NotificadorRecaudo WHERE rut = @p0 AND email = @p1", CLng(a.RutCliente), correo)))
        Finally
            reloj.Dispose()
            notificador?.Dispose()
            f.Dispose()
        End Try
    End Sub

End Class
