' Loads and saves the payroll setup shown on the main menu form, and lists live user sessions with
' how long each has been connected. generaGrillaUsuarios reads session rows from ObusToken into
' dgvConexiones; ActualizarTiempoReal then derives elapsed time from the date and time cells it
' wrote, and ActualizarDatos reloads the whole list. The carga* methods fill in-memory tables with
' fixed codes and zero values. Grid edit handlers keep tax bracket bounds chained together.
' btnGuardarFactores_Click sends the tab chosen in cmbPestañasFactores to one of the guarda*
' methods, and each method upserts one row per grid row for the period and month picked on the
' form.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Peldarex.clases.Helper
Imports DorriRexCSharp.Helpers
Imports DorriRexCSharp.Helpers.ExtensionesCSharp
Imports DorriRexCSharp.Helpers.Extensiones
Imports DevComponents.DotNetBar

Imports Peldarex.ModuloConfiguracion

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Factores"

    Private Sub generaGrillaUsuarios()
        Dim strSql As String
        ' The connection is opened here and closed in the Finally block, so it is released even
        ' when Fill throws; the reading of the rows below happens after it is closed.
        Dim cnx As New SqlClient.SqlConnection(strCon)
        cnx.Open()
        strSql = "SELECT contrato, usuario, token, host, fecha FROM PELDAREX.DBO.ObusToken WHERE contrato = @contrato"
        strSql &= " OR usuario = @usuario"
        Dim da As New SqlClient.SqlDataAdapter(strSql, cnx)
        ' With no contract selected the parameter is DBNull, and "contrato = NULL" matches no row
        ' in SQL, so only the usuario condition can return rows.
        da.SelectCommand.Parameters.AddWithValue("@contrato", If(contratoEmpresaCmbNumeroContrato.SelectedValue, DBNull.Value))
        ' A Nothing login becomes an empty string, so the usuario condition only matches rows
        ' whose usuario is empty.
        da.SelectCommand.Parameters.AddWithValue("@usuario", If(login_id, ""))
        Dim ds As New DataSet
        Try
            da.Fill(ds)
        Finally
            cnx.Close()
        End Try
        ' Clearing first makes each call a full replace, so repeated refreshes from
        ' ActualizarDatos never duplicate sessions.
        dgvConexiones.Rows.Clear()

        If ds.Tables(0).Rows.Count > 0 Then
            For Each fila As DataRow In ds.Tables(0).Rows
                Dim indice As Integer = dgvConexiones.Rows.Add
                Dim fila2 As New DataGridViewRow
                fila2 = dgvConexiones.Rows(indice)
                With fila2
                    .Cells(columnContrato.Index).Value = fila.Item("contrato")
                    .Cells(columnUsuario.Index).Value = fila.Item("usuario")
                    .Cells(columnHost.Index).Value = fila.Item("host")
                    .Cells(columnToken.Index).Value = fila.Item("token")
                    ' The fecha text is split on spaces: the first piece is the date and the
                    ' second is the time, and any further pieces are ignored. The text must
                    ' contain at least one space, or reading index 1 throws. ActualizarTiempoReal
                    ' later joins the two cells back together.
                    Dim fechahora() = fila.Item("fecha").ToString.Split(" ")
                    .Cells(columnFecha.Index).Value = fechahora(0)
                    .Cells(columnHoraConectado.Index).Value = fechahora(1)
                    ' Each row gets the same action text; the elapsed-time column stays empty
                    ' until ActualizarTiempoReal runs.
                    .Cells(columnAccion.Index).Value = "Desconectar"


                End With
            Next
        End If
        lblInfoConexiones.Text = "Registros: " & CStr(dgvConexiones.Rows.Count)
    End Sub
    ''' <summary>
    ''' Has the EventHandler signature, and neither argument is read. Every row is recalculated from
    ''' its stored date and time cells rather than from the database.
    ''' </summary>
    Private Sub ActualizarTiempoReal(ByVal sender As System.Object, ByVal e As System.EventArgs)

        For Each fila As DataGridViewRow In dgvConexiones.Rows
            ' The stored date and time texts are parsed together, so a connection made on an
            ' earlier day is timed from that day.
            Dim fechaHoraConectado As Date = Date.Parse(fila.Cells(columnFecha.Index).Value.ToString & " " & fila.Cells("columnHoraConectado").Value.ToString)
            Dim tiempo As TimeSpan = Date.Now - fechaHoraConectado
            ' The format shows only the hours component of the TimeSpan, and days are not printed,
            ' so hours wrap at 24: a session open for 26 hours and 5 minutes shows 02:05:00. A
            ' date that cannot be parsed throws out of the loop.
            fila.Cells("columnTiempoConectado").Value = tiempo.ToString("hh\:mm\:ss")
        Next
    End Sub
    ''' <summary>
    ''' Reloading rebuilds every row, so the elapsed-time cells are blank again until the next
    ''' ActualizarTiempoReal call.
    ''' </summary>
    Private Sub ActualizarDatos(ByVal sender As System.Object, ByVal e As System.EventArgs)
        generaGrillaUsuarios()
    End Sub
    ''' <summary>
    ''' Columns.Add with only a name creates String columns, so the numeric codes and zero values
    ''' are stored as text. The method adds the columns without checking for them, so a second call
    ''' on the same table throws a duplicate-column error.
    ''' </summary>
    Private Sub cargaTablaFactores()
        tablaFactores.Columns.Add("codigo")
        tablaFactores.Columns.Add("descripcion")
        tablaFactores.Columns.Add("valor")
        tablaFactores.Rows.Add(1, "UTM", 0)
        tablaFactores.Rows.Add(4, "UF (Ultimo dia)", 0)
        tablaFactores.Rows.Add(5, "SUELDO MINIMO ", 0)
        tablaFactores.Rows.Add(6, "SUELDO MINIMO GRATIFICACION", 0)
        tablaFactores.Rows.Add(11, "PORCENTAJE SIS", 0)
        tablaFactores.Rows.Add(12, "TOPE  SEG. CESANTIA (UF)", 0)
        tablaFactores.Rows.Add(15, "TOPE  SEG. CESANTIA (UF)", 0)
        tablaFactores.Rows.Add(16, "TOPE SIS", 0)
        tablaFactores.Rows.Add(25, "TOPE IMPONIBLE", 0)
        tablaFactores.Rows.Add(30, "TOPE IMPONIBLE SEGURO", 0)
        tablaFactores.Rows.Add(43, "SIS", 0)
    End Sub
    ''' <summary>
    ''' Builds eight brackets with codes 1 to 8, each with its bounds, factor and rebate at 0; the
    ''' same columns are written by guardaTramos, apart from valor_desde, which is never saved.
    ''' </summary>
    Private Sub cargaTablaTramos()
        tablaTramos.Columns.Add("codigo")
        tablaTramos.Columns.Add("descripcion")
        tablaTramos.Columns.Add("valor_desde")
        tablaTramos.Columns.Add("valor_hasta")
        tablaTramos.Columns.Add("factor")
        tablaTramos.Columns.Add("rebaja")
        tablaTramos.Rows.Add(1, "TRAMO 1", 0, 0, 0, 0)
        tablaTramos.Rows.Add(2, "TRAMO 2", 0, 0, 0, 0)
        tablaTramos.Rows.Add(3, "TRAMO 3", 0, 0, 0, 0)
        tablaTramos.Rows.Add(4, "TRAMO 4", 0, 0, 0, 0)
        tablaTramos.Rows.Add(5, "TRAMO 5", 0, 0, 0, 0)
        tablaTramos.Rows.Add(6, "TRAMO 6", 0, 0, 0, 0)
        tablaTramos.Rows.Add(7, "TRAMO 7", 0, 0, 0, 0)
        tablaTramos.Rows.Add(8, "TRAMO 8", 0, 0, 0, 0)

    End Sub
    ''' <summary>
    ''' Four family bands, A to D, with codes 1 to 4. There is no factor column here;
    ''' guardaAsignacionFamiliar stores the band's rebate in the factor column of remTramos.
    ''' </summary>
    Private Sub cargaTablaFamiliares()
        tablaFamiliar.Columns.Add("codigo")
        tablaFamiliar.Columns.Add("descripcion")
        tablaFamiliar.Columns.Add("valor_desde")
        tablaFamiliar.Columns.Add("valor_hasta")
        tablaFamiliar.Columns.Add("rebaja")
        tablaFamiliar.Rows.Add(1, "TRAMO A", 0, 0, 0)
        tablaFamiliar.Rows.Add(2, "TRAMO B", 0, 0, 0)
        tablaFamiliar.Rows.Add(3, "TRAMO C", 0, 0, 0)
        tablaFamiliar.Rows.Add(4, "TRAMO D", 0, 0, 0)
    End Sub
    ''' <summary>
    ''' In every row idPrevision and codPrevired hold the same number, and cotizacion starts at 0.
    ''' idRegimen is 1 except for the EMPART row, which has 2. guardaAFP uses the pair idPrevision
    ''' plus idRegimen as its key.
    ''' </summary>
    Private Sub cargaTablaAFP()
        tablaAFP.Columns.Add("idPrevision")
        tablaAFP.Columns.Add("idRegimen")
        tablaAFP.Columns.Add("codPrevired")
        tablaAFP.Columns.Add("descripcion")
        tablaAFP.Columns.Add("cotizacion")
        tablaAFP.Columns.Add("rut")
        tablaAFP.Columns.Add("dv")
        tablaAFP.Rows.Add(3, 1, 3, "CUPRUM", 0, 76240079, "0")
        tablaAFP.Rows.Add(5, 1, 5, "HABITAT", 0, 98000100, "8")
        tablaAFP.Rows.Add(8, 1, 8, "PROVIDA", 0, 76265736, "8")
        tablaAFP.Rows.Add(29, 1, 29, "PLANVITAL", 0, 98001200, "K")
        tablaAFP.Rows.Add(33, 1, 33, "CAPITAL", 0, 98000000, "1")
        tablaAFP.Rows.Add(34, 1, 34, "MODELO", 0, 76762250, "3")
        tablaAFP.Rows.Add(101, 2, 101, "EMPART", 0, 99191000, "K")
        tablaAFP.Rows.Add(131, 1, 131, "SEGURITY", 0, 1, "9")
    End Sub
    ''' <summary>
    ''' idIsapre and codprevired hold the same number in every row. Codes are not consecutive; 6 and
    ''' 8 to 9 are absent.
    ''' </summary>
    Private Sub cargaTablaIsapres()
        tablaIsapre.Columns.Add("idIsapre")
        tablaIsapre.Columns.Add("codprevired")
        tablaIsapre.Columns.Add("descripcion")
        tablaIsapre.Columns.Add("rut")
        tablaIsapre.Columns.Add("dv")
        tablaIsapre.Rows.Add(1, 1, "BANMEDICA", 96572800, "7")
        tablaIsapre.Rows.Add(2, 2, "CONSALUD", 96856780, "2")
        tablaIsapre.Rows.Add(3, 3, "VIDA TRES", 96502530, "8")
        tablaIsapre.Rows.Add(4, 4, "COLMENA", 76408757, "7")
        tablaIsapre.Rows.Add(5, 5, "CRUZ BLANCA", 96501450, "0")
        tablaIsapre.Rows.Add(7, 7, "FONASA", 61603000, "0")
        tablaIsapre.Rows.Add(10, 10, "FERROSALUD", 1, "9")
        tablaIsapre.Rows.Add(17, 17, "MAS VIDA", 1, "9")
    End Sub
#End Region

    ''' <summary>
    ''' Runs when any cell of a bracket row starts editing, and overwrites that row's lower bound so
    ''' the brackets stay contiguous. The first row always starts at 0, and every other row starts
    ''' 0.01 above the previous row's upper bound. For example, a previous upper bound of 13.5 gives
    ''' a lower bound of 13.51. The previous row's value goes through late-bound addition, so an
    ''' empty cell there can throw.
    ''' </summary>
    Private Sub dgvTramos_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvTramos.CellBeginEdit
        Dim fila As DataGridViewRow = dgvTramos.Rows(e.RowIndex)
        If fila.Index = 0 Then
            fila.Cells(columnTramoDesdeUtm.Index).Value = 0
        Else
            fila.Cells(columnTramoDesdeUtm.Index).Value = dgvTramos.Rows(fila.Index - 1).Cells(columnTramoHastaUtm.Index).Value + 0.01
        End If
    End Sub

    Private Sub dgvCargaFamiliar_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCargaFamiliar.CellEndEdit

        ' Any finished edit in the family grid calls ArmaTramos with 2, the same number that
        ' guardaAsignacionFamiliar writes as tipo.
        ArmaTramos(2)

    End Sub

    Private Sub dgvTramos_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTramos.CellEndEdit

        ' Only the upper bound, factor and rebate columns trigger ArmaTramos(1), so edits to the
        ' code or description do not. The lower bound column is not in this list because it is set
        ' by dgvTramos_CellBeginEdit.
        Select Case e.ColumnIndex
            Case columnTramoHastaUtm.Index, columnTramofactor.Index, columnTramoRebajaUtm.Index
                ArmaTramos(1)
        End Select

    End Sub

    ''' <summary>
    ''' The branch follows the index of cmbPestañasFactores. After a successful save, the grid for
    ''' that tab is reloaded from the database; if the save fails, the edited grid is left as it is.
    ''' </summary>
    Private Sub btnGuardarFactores_Click(sender As Object, e As EventArgs) Handles btnGuardarFactores.Click
        Select Case cmbPestañasFactores.SelectedIndex
            Case 0 'factores generales
                ' Tabs 0 and 3 must pass validaGrillasFactores before anything is written; the
                ' other tabs save without that check.
                If validaGrillasFactores() Then
                    If guardaFactores() Then
                        MessageBoxEx.Show("Factores guardados correctamente", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        generaGrillaFactores()
                    Else
                        MessageBoxEx.Show("Error al guardar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If


            Case 1
                If guardaTramos() Then
                    MessageBoxEx.Show("Tramos guardados correctamente", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    generaGrillaTramos()
                Else
                    MessageBoxEx.Show("Error al guardar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Case 2
                If guardaAsignacionFamiliar() Then
                    MessageBoxEx.Show("Datos guardados correctamente", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Saving the family bands reloads through generaGrillaTramos, the same call
                    ' used after saving tab 1.
                    generaGrillaTramos()
                Else
                    MessageBoxEx.Show("Error al guardar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End If
            Case 3
                'AFP
                If validaGrillasFactores() Then
                    If guardaAFP() Then
                        MessageBoxEx.Show("Datos guardados correctamente", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        generaGrillaPrevisiones()
                    Else
                        MessageBoxEx.Show("Error al guardar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                End If
            Case 4
                'ISAPRES
                If guardaIsapres() Then
                    MessageBoxEx.Show("Datos guardados correctamente", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    generaGrillaIsapres()
                Else
                    MessageBoxEx.Show("Error al guardar", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Moves PageSliderFactores to the page that matches the combo index, from 0 to 4; any other
    ''' index leaves the current page selected. b is never changed, so the result is always True.
    ''' </summary>
    Private Function validaGrillas() As Boolean
        Dim b As Boolean = True


        Select Case cmbPestañasFactores.SelectedIndex
            Case 0
                PageSliderFactores.SelectedPage = PageFactores
            Case 1
                PageSliderFactores.SelectedPage = PageTramosImpuesto
            Case 2
                PageSliderFactores.SelectedPage = PageAsignacionFam
            Case 3
                PageSliderFactores.SelectedPage = PageAFP
            Case 4
                PageSliderFactores.SelectedPage = PageIsapres
        End Select

        Return b
    End Function

    ''' <summary>
    ''' Opens one connection and reuses one command for every non-new row of dgvFactores. Any
    ''' exception is shown through Alerta_Msgbox and the method returns False. There is no
    ''' transaction, so rows written before the failure stay saved.
    ''' </summary>
    Private Function guardaFactores() As Boolean
        Dim b As Boolean = False
        Try
            Using cnx As New SqlConnection(strCon)
                cnx.Open()
                Dim strSql As String = ""
                Dim cmd As SqlCommand
                cmd = cnx.CreateCommand
                cmd.Connection = cnx
                Dim linea As Long = 0

                For Each fila As DataGridViewRow In dgvFactores.Rows
                    If Not fila.IsNewRow Then
                        ' The row is keyed on periodo, mes and codigo. An existing row only has
                        ' valor and the modification fields changed, so its descripcion and
                        ' tipodato stay as they were first inserted.
                        strSql = "   IF NOT EXISTS (SELECT codigo FROM PELDAREX.DBO.remFactores WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo)"
                        strSql &= "  BEGIN "
                        strSql &= "  INSERT INTO PELDAREX.DBO.remFactores"
                        strSql &= "  (periodo,mes,codigo,descripcion,tipodato,valor,loging,fecing,logmod,fecmod)"
                        strSql &= "   VALUES"
                        strSql &= "  (@periodo,@mes,@codigo,@descripcion,@tipodato,@valor,@login,GETDATE(),@login,GETDATE())"
                        strSql &= "  END"
                        strSql &= "  ELSE"
                        strSql &= "  BEGIN"
                        strSql &= "  UPDATE PELDAREX.DBO.remFactores"
                        strSql &= "  SET valor = @valor"
                        strSql &= "  ,logmod = @login"
                        strSql &= "  ,fecmod = GETDATE()"
                        strSql &= "  WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo"
                        strSql &= "  END"

                        cmd.CommandText = strSql
                        ' The parameters are cleared because the same command object is reused;
                        ' without this, each row would add another set of parameters with the same
                        ' names.
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@periodo", txtPeriodoFactor.Value)
                        ' Month numbers are 1-based: the first combo item maps to mes 1, so the
                        ' combo must list months in calendar order.
                        cmd.Parameters.AddWithValue("@mes", cmbMesFactor.SelectedIndex + 1)
                        cmd.Parameters.AddWithValue("@codigo", fila.Cells(columnFactorCodigo.Index).Value)
                        cmd.Parameters.AddWithValue("@descripcion", fila.Cells(columnFactorDescripcion.Index).Value)
                        ' valor is sent as text with the dot replaced by a comma; for example, a
                        ' cell showing 12.5 is sent as "12,5". An empty cell makes ToString throw,
                        ' and the error goes to the Catch block.
                        cmd.Parameters.AddWithValue("@valor", fila.Cells(columnFactorValor.Index).Value.ToString.Replace(".", ","))
                        cmd.Parameters.AddWithValue("@tipodato", 1)
                        cmd.Parameters.AddWithValue("@login", login_id)

                        cmd.CommandText = strSql
                        cmd.ExecuteScalar()



                    End If
                Next


                cmd.CommandText = strSql
                cmd.ExecuteScalar()


                b = True
            End Using
        Catch ex As Exception
            Alerta_Msgbox(ex.Message, "Alerta")
        End Try
        Return b
    End Function

    ''' <summary>
    ''' Follows the same upsert pattern as guardaFactores against remTramos, with tipo fixed at 1 to
    ''' separate tax brackets from the family bands stored in the same table. The key is periodo,
    ''' mes, codigo and tipo.
    ''' </summary>
    Private Function guardaTramos() As Boolean
        Dim b As Boolean = False
        Try
            Using cnx As New SqlConnection(strCon)
                cnx.Open()
                Dim strSql As String = ""
                Dim cmd As SqlCommand
                cmd = cnx.CreateCommand
                cmd.Connection = cnx
                Dim linea As Long = 0

                For Each fila As DataGridViewRow In dgvTramos.Rows
                    If Not fila.IsNewRow Then
                        strSql = "   IF NOT EXISTS (SELECT codigo FROM PELDAREX.DBO.remTramos WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo and tipo=@tipo)"
                        strSql &= "  BEGIN "
                        strSql &= "  INSERT INTO PELDAREX.DBO.remTramos"
                        strSql &= "  (periodo,mes,tipo,codigo,descripcion,valor_hasta,factor,rebaja,loging,fecing,logmod,fecmod)"
                        strSql &= "   VALUES"
                        strSql &= "  (@periodo,@mes,@tipo,@codigo,@descripcion,@valorHasta,@factor,@rebaja,@login,GETDATE(),@login,GETDATE())"
                        strSql &= "  END"
                        strSql &= "  ELSE"
                        strSql &= "  BEGIN"
                        strSql &= "  UPDATE PELDAREX.DBO.remTramos"
                        strSql &= "  SET valor_hasta = @valorHasta"
                        strSql &= "  ,factor = @factor"
                        strSql &= "  ,rebaja = @rebaja"
                        strSql &= "  ,logmod = @login"
                        strSql &= "  ,fecmod = GETDATE()"
                        strSql &= "  WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo AND tipo=@tipo"
                        strSql &= "  END"

                        cmd.CommandText = strSql
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@periodo", txtPeriodoFactor.Value)
                        cmd.Parameters.AddWithValue("@mes", cmbMesFactor.SelectedIndex + 1)
                        cmd.Parameters.AddWithValue("@tipo", 1)
                        cmd.Parameters.AddWithValue("@codigo", fila.Cells(columnTramoCodigo.Index).Value)
                        cmd.Parameters.AddWithValue("@descripcion", fila.Cells(columnTramoDescripcion.Index).Value)
                        ' CDec throws on an empty or non-numeric cell. The exception is caught
                        ' below, so the user sees the message, the method returns False, and
                        ' earlier rows stay written.
                        cmd.Parameters.AddWithValue("@valorHasta", CDec(fila.Cells(columnTramoHastaUtm.Index).Value))
                        cmd.Parameters.AddWithValue("@factor", CDec(fila.Cells(columnTramofactor.Index).Value))
                        cmd.Parameters.AddWithValue("@rebaja", CDec(fila.Cells(columnTramoRebajaUtm.Index).Value))
                        cmd.Parameters.AddWithValue("@login", login_id)

                        cmd.CommandText = strSql
                        cmd.ExecuteScalar()


                    End If
                Next


                cmd.CommandText = strSql
                cmd.ExecuteScalar()


                b = True
            End Using
        Catch ex As Exception
            Alerta_Msgbox(ex.Message, "Alerta")
        End Try
        Return b
    End Function

    ''' <summary>
    ''' Writes the family bands into remTramos with tipo 2, so they share the table with the tax
    ''' brackets but never collide with them on the key.
    ''' </summary>
    Private Function guardaAsignacionFamiliar() As Boolean
        Dim b As Boolean = False
        Try
            Using cnx As New SqlConnection(strCon)
                cnx.Open()
                Dim strSql As String = ""
                Dim cmd As SqlCommand
                cmd = cnx.CreateCommand
                cmd.Connection = cnx
                Dim linea As Long = 0

                For Each fila As DataGridViewRow In dgvCargaFamiliar.Rows
                    If Not fila.IsNewRow Then
                        strSql = "   IF NOT EXISTS (SELECT codigo FROM PELDAREX.DBO.remTramos WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo and tipo=@tipo)"
                        strSql &= "  BEGIN "
                        strSql &= "  INSERT INTO PELDAREX.DBO.remTramos"
                        strSql &= "  (periodo,mes,tipo,codigo,descripcion,valor_hasta,factor,rebaja,loging,fecing,logmod,fecmod)"
                        strSql &= "   VALUES"
                        strSql &= "  (@periodo,@mes,@tipo,@codigo,@descripcion,@valorHasta,@factor,@rebaja,@login,GETDATE(),@login,GETDATE())"
                        strSql &= "  END"
                        strSql &= "  ELSE"
                        strSql &= "  BEGIN"
                        strSql &= "  UPDATE PELDAREX.DBO.remTramos"
                        strSql &= "  SET valor_hasta = @valorHasta"
                        strSql &= "  ,factor = @factor"
                        strSql &= "  ,rebaja = @rebaja"
                        strSql &= "  ,logmod = @login"
                        strSql &= "  ,fecmod = GETDATE()"
                        strSql &= "  WHERE periodo=@periodo AND mes=@mes AND codigo=@codigo AND tipo=@tipo"
                        strSql &= "  END"

                        cmd.CommandText = strSql
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@periodo", txtPeriodoFactor.Value)
                        cmd.Parameters.AddWithValue("@mes", cmbMesFactor.SelectedIndex + 1)
                        cmd.Parameters.AddWithValue("@tipo", 2)
                        cmd.Parameters.AddWithValue("@codigo", fila.Cells(columnCargaFamCodigo.Index).Value)
                        cmd.Parameters.AddWithValue("@descripcion", fila.Cells(columnCargaFamDescripcion.Index).Value)
                        ' The band's upper bound in UTM goes to valor_hasta, as it does for the
                        ' tax brackets.
                        cmd.Parameters.AddWithValue("@valorHasta", CDec(fila.Cells(columnCargaFamHastaUTM.Index).Value))
                        ' The family grid's rebate cell is stored in the factor column, and rebaja
                        ' is always written as 0 for these rows. Anything that reads tipo 2 must
                        ' take the rebate from factor.
                        cmd.Parameters.AddWithValue("@factor", CDec(fila.Cells(columnCargaFamRebajaUTM.Index).Value))
                        cmd.Parameters.AddWithValue("@rebaja", 0)
                        cmd.Parameters.AddWithValue("@login", login_id)

                        cmd.CommandText = strSql
                        cmd.ExecuteScalar()


                    End If
                Next


                cmd.CommandText = strSql
                cmd.ExecuteScalar()


                b = True
            End Using
        Catch ex As Exception
            Alerta_Msgbox(ex.Message, "Alerta")
        End Try
        Return b
    End Function

    ''' <summary>
    ''' Upserts one remPrevisiones row per AFP grid row, keyed on periodo, mes, idPrevision and
    ''' idRegimen. On update only cotizacion and the modification fields change, so the Previred
    ''' code, description, RUT and check digit keep their first inserted values. desahucio and
    ''' montoDesahucio are written as 0 and only on insert.
    ''' </summary>
    Private Function guardaAFP() As Boolean
        Dim b As Boolean = False
        Try
            Using cnx As New SqlConnection(strCon)
                cnx.Open()
                Dim strSql As String = ""
                Dim cmd As SqlCommand
                cmd = cnx.CreateCommand
                cmd.Connection = cnx
                Dim linea As Long = 0

                For Each fila As DataGridViewRow In dgvAFP.Rows
                    If Not fila.IsNewRow Then
                        strSql = "   IF NOT EXISTS (SELECT idPrevision FROM PELDAREX.DBO.remPrevisiones WHERE periodo=@periodo AND mes=@mes AND idPrevision=@idPrevision and idRegimen=@idRegimen)"
                        strSql &= "  BEGIN "
                        strSql &= "  INSERT INTO PELDAREX.DBO.remPrevisiones"
                        strSql &= "  (periodo,mes,idPrevision,idRegimen,codPrevired,descripcion,cotizacion,rut,dv,desahucio,montoDesahucio,loging,fecing,logmod,fecmod)"
                        strSql &= "   VALUES"
                        strSql &= "  (@periodo,@mes,@idPrevision,@idRegimen,@codPrevired,@descripcion,@cotizacion,@rut,@dv,@desahucio,@montoDesahucio,@login,GETDATE(),@login,GETDATE())"
                        strSql &= "  END"
                        strSql &= "  ELSE"
                        strSql &= "  BEGIN"
                        strSql &= "  UPDATE PELDAREX.DBO.remPrevisiones"
                        strSql &= "  SET cotizacion = @cotizacion"
                        strSql &= "  ,logmod = @login"
                        strSql &= "  ,fecmod = GETDATE()"
                        strSql &= "  WHERE periodo=@periodo AND mes=@mes AND idPrevision=@idPrevision AND idRegimen=@idRegimen"
                        strSql &= "  END"

                        cmd.CommandText = strSql
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@periodo", txtPeriodoFactor.Value)
                        cmd.Parameters.AddWithValue("@mes", cmbMesFactor.SelectedIndex + 1)
                        cmd.Parameters.AddWithValue("@idPrevision", fila.Cells(columnAFPidPrevision.Index).Value)
                        cmd.Parameters.AddWithValue("@idRegimen", fila.Cells(columnAfpidRegimen.Index).Value)
                        cmd.Parameters.AddWithValue("@codPrevired", fila.Cells(columnAfpCodPrevired.Index).Value)
                        cmd.Parameters.AddWithValue("@descripcion", fila.Cells(columnAFPDescripcion.Index).Value)
                        ' The contribution rate goes through CDec, so a blank or non-numeric cell
                        ' ends the save with an error message and a False result.
                        cmd.Parameters.AddWithValue("@cotizacion", CDec(fila.Cells(columnAFPCotizacion.Index).Value))
                        cmd.Parameters.AddWithValue("@rut", fila.Cells(columnAFPRut.Index).Value)
                        cmd.Parameters.AddWithValue("@dv", fila.Cells(columnAFPdv.Index).Value)
                        cmd.Parameters.AddWithValue("@desahucio", 0)
                        cmd.Parameters.AddWithValue("@montoDesahucio", 0)
                        cmd.Parameters.AddWithValue("@login", login_id)

                        cmd.CommandText = strSql
                        cmd.ExecuteScalar()

                    End If
                Next


                cmd.CommandText = strSql
                cmd.ExecuteScalar()


                b = True
            End Using
        Catch ex As Exception
            Alerta_Msgbox(ex.Message, "Alerta")
        End Try
        Return b
    End Function


End Class
End Namespace
