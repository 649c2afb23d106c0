Imports Peldarex

''' <summary>
''' La página de contrato y empresa del ingreso Obus: Refrescar Contratos, el buscador de contratos y la entrada directa
''' con el contrato y la empresa recordados en config.ini.
''' </summary>
Public Class ContratoPaginaTests

    <Fact>
    Public Sub FiltroYRefrescar_ListanLosContratosDelUsuario()
        PrepararConfig(1)
        Dim idContrato, rutEmpresa As Integer
        Dim login = CrearContratoObus(False, idContrato, rutEmpresa)
        ' Un segundo contrato del usuario.
        Dim otro As Integer = Numero(10000000, 99999999)
        Dim idUsuario As Integer = Valor("AutoServicio", "SELECT idUsuario FROM UsuariosAutenticacion WHERE loginUsuario = @p0", login)
        Ejecutar("AutoServicio", "INSERT INTO Contratos (idContrato, rutCliente, activoContrato, bloqueoComercial) VALUES (@p0, 7700, 1, 0)", otro)
        Ejecutar("AutoServicio", "INSERT INTO UsuariosContratos (idUsuario, idContrato, idRol, activoContrato) VALUES (@p0, @p1, 3, 1)", idUsuario, otro)
        Dim f = NuevoMenu()
        Try
            Assert.Empty(Ingresar(f, login, "Clave-123"))
            Assert.True(f.Pn_Buscar.Visible)
            Assert.Equal(2, f.contratoEmpresaCmbNumeroContrato.Items.Count)

            f.txtBuscar.Text = otro.ToString
            Assert.Equal(1, f.contratoEmpresaCmbNumeroContrato.Items.Count)
            Assert.Equal(otro, CInt(f.contratoEmpresaCmbNumeroContrato.SelectedValue))

            ' Se le quita el segundo contrato: Refrescar relee los contratos de Api1.
            Ejecutar("AutoServicio", "DELETE FROM UsuariosContratos WHERE idUsuario = @p0 AND idContrato = @p1", idUsuario, otro)
            Assert.Empty(Mensajes(Sub() f.ButtonX1.PerformClick()))
            Assert.Equal(1, f.contratoEmpresaCmbNumeroContrato.Items.Count)
            Assert.Equal(idContrato, CInt(f.contratoEmpresaCmbNumeroContrato.SelectedValue))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ContratoYEmpresaRecordados_EntraDirecto()
        PrepararConfig(1)
        Dim idContrato, rutEmpresa As Integer
        Dim login = CrearContratoObus(False, idContrato, rutEmpresa)
        Dim idEmpresa As Integer = Valor("AutoServicio", "SELECT idEmpresa FROM ContratosEmpresas WHERE idContrato = @p0", idContrato)
        IO.File.AppendAllText(dirini, "[LOGIN]" & vbLf & "ContratoRecordado=" & idContrato & vbLf & "EmpresaRecordada=" & idEmpresa & vbLf)
        Dim f = NuevoMenu()
        Try
            Assert.Empty(Ingresar(f, login, "Clave-123"))

            Assert.Same(f.PageModulos, f.PageSlider1.SelectedPage)
            Assert.Equal("Empresa Obus " & rutEmpresa, f.lblEmpresa.Text)
            Assert.Equal(1, CInt(Valor("PELDAREX", "SELECT COUNT(*) FROM ObusToken WHERE usuario = @p0 AND contrato = @p1", login, idContrato)))
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
