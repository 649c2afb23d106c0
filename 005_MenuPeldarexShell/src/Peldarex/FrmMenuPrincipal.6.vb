' Loads the payroll parameter grids (factors, income brackets, family allowance brackets, pension
' funds and health insurers) for the month and year chosen in cmbMesFactor and txtPeriodoFactor.
' Each loader builds a stored procedure call from that month and year, fills a DataSet on a
' short-lived connection and copies the first result table into its DataGridView. When the
' database returns no rows, the loader falls back to a neighbouring month or to an in-memory
' table. The two bracket loaders then call ArmaTramos to fill each row's lower bound from the row
' above.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports Peldarex.MetroFramework
Imports DorriRex
Imports Newtonsoft.Json
Imports DorriRex.Parseo
Imports DorriRex.Fechas
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms

Namespace Peldarex
    Partial Public Class FrmMenuPrincipal
        Inherits MetroAppForm

#Region ""

        ''' <summary>
        ''' Fills dgvFactores for the selected period, or from tablaFactores when the procedure
        ''' returns nothing; gridOK is left untouched here.
        ''' </summary>
        Private Sub generaGrillaFactores()
            Dim strSQL As String
            Using cnxLocal As New SqlClient.SqlConnection(StrCon)

                cnxLocal.Open()
                'busca los factores
                strSQL = "PELDAREX.DBO.sp_remFactoresCarga "
                ' SelectedIndex is zero-based, so the first entry in the month combo becomes month
                ' 1 in the call text.
                strSQL = strSQL & " " & CStr(cmbMesFactor.SelectedIndex + 1)
                strSQL = strSQL & ", " & txtPeriodoFactor.Value

                ' The call is sent as plain command text, and the adapter reads whatever result
                ' sets the procedure returns; only Tables(0) is used below.
                Dim dadFactores As New SqlDataAdapter(strSQL, cnxLocal)
                Dim dtsFactores As New DataSet
                dadFactores.Fill(dtsFactores)
                ' Clearing before either branch means a reload never appends to rows from a
                ' previous period.
                dgvFactores.Rows.Clear()
                If dtsFactores.Tables(0).Rows.Count > 0 Then
                    For Each rowFila As DataRow In dtsFactores.Tables(0).Rows
                        Dim indiceFila As Integer = dgvFactores.Rows.Add()
                        Dim filaGrilla As New DataGridViewRow()
                        ' The row made with New is replaced at once by the grid's own row at
                        ' indiceFila, so every cell write below lands in dgvFactores itself.
                        filaGrilla = dgvFactores.Rows(indiceFila)
                        With filaGrilla
                            .Cells(columnFactorCodigo.Index).Value = rowFila.Item("codigo")
                            .Cells(columnFactorDescripcion.Index).Value = rowFila.Item("descripcion")
                            ' The value is turned into text and its dots become commas before the
                            ' Decimal conversion, so "0.5" is converted from "0,5"; this
                            ' conversion uses the current culture's number format.
                            .Cells(columnFactorValor.Index).Value = CType(rowFila.Item("valor").ToString.Replace(".", ","), Decimal)
                        End With
                    Next rowFila
                Else
                    ' Fallback: with no rows for the period, the grid shows the rows held in
                    ' tablaFactores, copied without the comma conversion.
                    For Each rowFila As DataRow In tablaFactores.Rows
                        Dim indiceFila As Integer = dgvFactores.Rows.Add()
                        Dim filaGrilla As New DataGridViewRow()
                        filaGrilla = dgvFactores.Rows(indiceFila)
                        With filaGrilla
                            .Cells(columnFactorCodigo.Index).Value = rowFila.Item("codigo")
                            .Cells(columnFactorDescripcion.Index).Value = rowFila.Item("descripcion")
                            .Cells(columnFactorValor.Index).Value = rowFila.Item("valor")
                        End With
                    Next rowFila
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Fills dgvTramos for the selected period, or from tablaTramos when the procedure returns
        ''' nothing, and sets gridOK either way.
        ''' </summary>
        Private Sub generaGrillaTramos()
            Dim strSQL As String
            Using cnxLocal As New SqlClient.SqlConnection(StrCon)

                cnxLocal.Open()
                strSQL = "PELDAREX.DBO.sp_remTramosCarga "
                strSQL = strSQL & " " & CStr(cmbMesFactor.SelectedIndex + 1)
                strSQL = strSQL & ", " & txtPeriodoFactor.Value

                Dim dadFactores As New SqlDataAdapter(strSQL, cnxLocal)
                Dim dtsFactores As New DataSet
                dadFactores.Fill(dtsFactores)
                dgvTramos.Rows.Clear()
                If dtsFactores.Tables(0).Rows.Count > 0 Then
                    For Each rowFila As DataRow In dtsFactores.Tables(0).Rows
                        Dim indiceFila As Integer = dgvTramos.Rows.Add()
                        Dim filaGrilla As New DataGridViewRow()
                        filaGrilla = dgvTramos.Rows(indiceFila)
                        With filaGrilla
                            .Cells(columnTramoCodigo.Index).Value = rowFila.Item("codigo")
                            .Cells(columnTramoDescripcion.Index).Value = rowFila.Item("descripcion")
                            .Cells(columnTramoHastaUTM.Index).Value = rowFila.Item("valor_hasta")
                            .Cells(columnTramoFactor.Index).Value = rowFila.Item("factor")
                            .Cells(columnTramoRebajaUtm.Index).Value = rowFila.Item("rebaja")


                            ' Each cell's Tag keeps a copy of the value as loaded, next to the
                            ' cell Value that the user can edit in the grid.
                            .Cells(columnTramoHastaUTM.Index).Tag = dgvTramos.Rows(indiceFila).Cells(columnTramoHastaUTM.Index).Value
                            .Cells(columnTramoFactor.Index).Tag = dgvTramos.Rows(indiceFila).Cells(columnTramoFactor.Index).Value
                            .Cells(columnTramoRebajaUtm.Index).Tag = dgvTramos.Rows(indiceFila).Cells(columnTramoRebajaUtm.Index).Value
                        End With
                    Next rowFila
                    ' The lower bounds are only derived for database rows, after every row is in
                    ' the grid, because each row needs the upper bound of the row before it.
                    ArmaTramos(1)
                Else
                    ' Fallback rows are not passed through ArmaTramos; instead each gets a lower
                    ' bound of 0 directly.
                    For Each rowFila As DataRow In tablaTramos.Rows
                        Dim indiceFila As Integer = dgvTramos.Rows.Add()
                        Dim filaGrilla As New DataGridViewRow()
                        filaGrilla = dgvTramos.Rows(indiceFila)
                        With filaGrilla
                            .Cells(columnTramoCodigo.Index).Value = rowFila.Item("codigo")
                            .Cells(columnTramoDescripcion.Index).Value = rowFila.Item("descripcion")
                            .Cells(columnTramoDesdeUTM.Index).Value = 0
                            .Cells(columnTramoHastaUTM.Index).Value = rowFila.Item("valor_hasta")
                            .Cells(columnTramoFactor.Index).Value = rowFila.Item("factor")
                            .Cells(columnTramoRebajaUtm.Index).Value = rowFila.Item("rebaja")
                        End With
                    Next rowFila
                End If
                ' gridOK is set only after the grid has been completely refilled by one of the two
                ' branches.
                gridOK = True
            End Using
        End Sub

        ''' <summary>
        ''' Fills dgvCargaFamiliar for the selected period, or from tablaFamiliar when the procedure
        ''' returns nothing, and sets gridOK either way.
        ''' </summary>
        Private Sub generaGrillaCargaFamiliar()
            Dim strSQL As String
            Using cnxLocal As New SqlClient.SqlConnection(StrCon)

                cnxLocal.Open()
                strSQL = "PELDAREX.DBO.sp_remCargaFamiliarCarga "
                strSQL = strSQL & " " & CStr(cmbMesFactor.SelectedIndex + 1)
                strSQL = strSQL & ", " & txtPeriodoFactor.Value

                Dim dadFactores As New SqlDataAdapter(strSQL, cnxLocal)
                Dim dtsFactores As New DataSet
                dadFactores.Fill(dtsFactores)
                dgvCargaFamiliar.Rows.Clear()
                If dtsFactores.Tables(0).Rows.Count > 0 Then
                    For Each rowFila As DataRow In dtsFactores.Tables(0).Rows
                        Dim indiceFila As Integer = dgvCargaFamiliar.Rows.Add()
                        Dim filaGrilla As New DataGridViewRow()
                        filaGrilla = dgvCargaFamiliar.Rows(indiceFila)
                        With filaGrilla
                            .Cells(columnCargaFamCodigo.Index).Value = rowFila.Item("codigo")
                            .Cells(columnCargaFamDescripcion.Index).Value = rowFila.Item("descripcion")
                            .Cells(columnCargaFamHastaUTM.Index).Value = rowFila.Item("valor_hasta")
                            .Cells(columnCargaFamRebajaUTM.Index).Value = rowFila.Item("factor")
                        End With
                    Next rowFila
                    ' Type 2 makes ArmaTramos work on dgvCargaFamiliar with a step of 1 between
                    ' brackets instead of 0.01.
                    ArmaTramos(2)
                Else
                    ' As with the income brackets, the fallback rows skip ArmaTramos, so their
                    ' lower-bound column is not filled here.
                    For Each rowFila As DataRow In tablaFamiliar.Rows
                        Dim indiceFila As Integer = dgvCargaFamiliar.Rows.Add()
                        Dim filaGrilla As New DataGridViewRow()
                        filaGrilla = dgvCargaFamiliar.Rows(indiceFila)
                        With filaGrilla
                            .Cells(columnCargaFamCodigo.Index).Value = rowFila.Item("codigo")
                            .Cells(columnCargaFamDescripcion.Index).Value = rowFila.Item("descripcion")
                            .Cells(columnCargaFamHastaUTM.Index).Value = rowFila.Item("valor_hasta")
                            .Cells(columnCargaFamRebajaUTM.Index).Value = rowFila.Item("rebaja")
                        End With
                    Next rowFila
                End If
                ' Set after either branch, matching generaGrillaTramos.
                gridOK = True
            End Using
        End Sub

        ''' <summary>
        ''' Fills dgvAFP with a three-step fallback: the selected month, then the month before with
        ''' rates set to 0, then tablaAFP with rates set to 0.
        ''' </summary>
        Private Sub generaGrillaPrevisiones()
            Dim strSQL As String
            Using cnxLocal As New SqlClient.SqlConnection(StrCon)

                cnxLocal.Open()
                strSQL = "PELDAREX.DBO.sp_remCargaPrevisiones "
                strSQL = strSQL & " " & CStr(cmbMesFactor.SelectedIndex + 1)
                strSQL = strSQL & ", " & txtPeriodoFactor.Value

                Dim dadFactores As New SqlDataAdapter(strSQL, cnxLocal)
                Dim dtsFactores As New DataSet
                dadFactores.Fill(dtsFactores)
                dgvAFP.Rows.Clear()
                ' Only this branch copies the stored cotizacion; both fallbacks below list the
                ' funds with a rate of 0.
                If dtsFactores.Tables(0).Rows.Count > 0 Then
                    For Each rowFila As DataRow In dtsFactores.Tables(0).Rows
                        Dim indiceFila As Integer = dgvAFP.Rows.Add()
                        Dim filaGrilla As New DataGridViewRow()
                        filaGrilla = dgvAFP.Rows(indiceFila)
                        With filaGrilla
                            .Cells(columnAFPidPrevision.Index).Value = rowFila.Item("idPrevision")
                            .Cells(columnAfpidRegimen.Index).Value = rowFila.Item("idRegimen")
                            .Cells(columnAfpCodPrevired.Index).Value = rowFila.Item("codPrevired")
                            .Cells(columnAFPDescripcion.Index).Value = rowFila.Item("descripcion")
                            .Cells(columnAFPCotizacion.Index).Value = rowFila.Item("cotizacion")
                            .Cells(columnAFPRut.Index).Value = rowFila.Item("rut")
                            .Cells(columnAFPdv.Index).Value = rowFila.Item("dv")
                        End With
                    Next rowFila
                Else

                    ' The call is rebuilt from scratch for the previous month; the same open
                    ' connection serves the second query.
                    strSQL = "PELDAREX.DBO.sp_remCargaPrevisiones "

                    ' January rolls back to December of the year before: with SelectedIndex 0 and
                    ' a period of N the text ends in "12 , N-1".
                    If cmbMesFactor.SelectedIndex = 0 Then
                        strSQL &= "12 "
                        ' Subtraction binds tighter than &, so Value - 1 is worked out before it
                        ' is joined to the text.
                        strSQL = strSQL & ", " & txtPeriodoFactor.Value - 1
                    Else
                        ' For any other month the zero-based index is already the previous month:
                        ' SelectedIndex 4 (the fifth month) gives month 4 of the same year.
                        strSQL = strSQL & " " & CStr(cmbMesFactor.SelectedIndex)
                        strSQL = strSQL & ", " & txtPeriodoFactor.Value
                    End If
                    dadFactores = New SqlDataAdapter(strSQL, cnxLocal)
                    dtsFactores = New DataSet
                    dadFactores.Fill(dtsFactores)
                    dgvAFP.Rows.Clear()
                    If dtsFactores.Tables(0).Rows.Count > 0 Then
                        For Each rowFila As DataRow In dtsFactores.Tables(0).Rows
                            Dim indiceFila As Integer = dgvAFP.Rows.Add()
                            Dim filaGrilla As New DataGridViewRow()
                            filaGrilla = dgvAFP.Rows(indiceFila)
                            With filaGrilla
                                .Cells(columnAFPidPrevision.Index).Value = rowFila.Item("idPrevision")
                                .Cells(columnAfpidRegimen.Index).Value = rowFila.Item("idRegimen")
                                .Cells(columnAfpCodPrevired.Index).Value = rowFila.Item("codPrevired")
                                .Cells(columnAFPDescripcion.Index).Value = rowFila.Item("descripcion")
                                ' Rows from the previous month give the fund list only; the rate
                                ' column is reset to 0 rather than carrying over last month's
                                ' value.
                                .Cells(columnAFPCotizacion.Index).Value = 0
                                .Cells(columnAFPRut.Index).Value = rowFila.Item("rut")
                                .Cells(columnAFPdv.Index).Value = rowFila.Item("dv")
                            End With
                        Next rowFila
                    Else
                        ' Last fallback when neither month has data: the fund list comes from
                        ' tablaAFP, again with every rate at 0.
                        For Each rowFila As DataRow In tablaAFP.Rows
                            Dim indiceFila As Integer = dgvAFP.Rows.Add()
                            Dim filaGrilla As New DataGridViewRow()
                            filaGrilla = dgvAFP.Rows(indiceFila)
                            With filaGrilla
                                .Cells(columnAFPidPrevision.Index).Value = rowFila.Item("idPrevision")
                                .Cells(columnAfpidRegimen.Index).Value = rowFila.Item("idRegimen")
                                .Cells(columnAfpCodPrevired.Index).Value = rowFila.Item("codPrevired")
                                .Cells(columnAFPDescripcion.Index).Value = rowFila.Item("descripcion")
                                .Cells(columnAFPCotizacion.Index).Value = 0
                                .Cells(columnAFPRut.Index).Value = rowFila.Item("rut")
                                .Cells(columnAFPdv.Index).Value = rowFila.Item("dv")
                            End With
                        Next rowFila
                    End If
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Fills dgvIsapres, but tries the months in the reverse order of generaGrillaPrevisiones:
        ''' previous month first, then the selected month, then tablaIsapre.
        ''' </summary>
        Private Sub generaGrillaIsapres()
            Dim strSQL As String
            Using cnxLocal As New SqlClient.SqlConnection(StrCon)

                cnxLocal.Open()
                'busca las isapres
                strSQL = "PELDAREX.DBO.sp_remCargaIsapres "
                ' Same month rollback as in generaGrillaPrevisiones: January asks for December of
                ' period minus one.
                If cmbMesFactor.SelectedIndex = 0 Then
                    strSQL &= "12 "
                    strSQL = strSQL & ", " & txtPeriodoFactor.Value - 1
                Else
                    strSQL = strSQL & " " & CStr(cmbMesFactor.SelectedIndex)
                    strSQL = strSQL & ", " & txtPeriodoFactor.Value
                End If


                Dim dadFactores As New SqlDataAdapter(strSQL, cnxLocal)
                Dim dtsFactores As New DataSet
                dadFactores.Fill(dtsFactores)
                dgvIsapres.Rows.Clear()
                ' Every branch in this method writes 0 to the rate column, so the stored rates are
                ' never shown here.
                If dtsFactores.Tables(0).Rows.Count > 0 Then
                    For Each rowFila As DataRow In dtsFactores.Tables(0).Rows
                        Dim indiceFila As Integer = dgvIsapres.Rows.Add()
                        Dim filaGrilla As New DataGridViewRow()
                        filaGrilla = dgvIsapres.Rows(indiceFila)
                        With filaGrilla
                            .Cells(columnIsapreIdIsapre.Index).Value = rowFila.Item("idIsapre")
                            .Cells(columnIsapreCodPrevired.Index).Value = rowFila.Item("codprevired")
                            .Cells(columnIsapreDescripcion.Index).Value = rowFila.Item("descripcion")
                            .Cells(columnIsapreRut.Index).Value = rowFila.Item("rut")
                            .Cells(columnIsapreDv.Index).Value = rowFila.Item("dv")
                            ' The rate column starts at 0 for each insurer in this and both later
                            ' branches.
                            .Cells(columnIsapreCotizacion.Index).Value = 0
                        End With
                    Next rowFila
                Else

                    ' Second attempt uses the selected month itself, with the usual index plus
                    ' one.
                    strSQL = "PELDAREX.DBO.sp_remCargaIsapres "
                    strSQL = strSQL & " " & CStr(cmbMesFactor.SelectedIndex + 1)
                    strSQL = strSQL & ", " & txtPeriodoFactor.Value
                    dadFactores = New SqlDataAdapter(strSQL, cnxLocal)
                    dtsFactores = New DataSet
                    dadFactores.Fill(dtsFactores)
                    dgvIsapres.Rows.Clear()
                    If dtsFactores.Tables(0).Rows.Count > 0 Then
                        For Each rowFila As DataRow In dtsFactores.Tables(0).Rows
                            Dim indiceFila As Integer = dgvIsapres.Rows.Add()
                            Dim filaGrilla As New DataGridViewRow()
                            filaGrilla = dgvIsapres.Rows(indiceFila)
                            With filaGrilla
                                .Cells(columnIsapreIdIsapre.Index).Value = rowFila.Item("idIsapre")
                                .Cells(columnIsapreCodPrevired.Index).Value = rowFila.Item("codprevired")
                                .Cells(columnIsapreDescripcion.Index).Value = rowFila.Item("descripcion")
                                .Cells(columnIsapreRut.Index).Value = rowFila.Item("rut")
                                .Cells(columnIsapreDv.Index).Value = rowFila.Item("dv")
                                .Cells(columnIsapreCotizacion.Index).Value = 0
                            End With
                        Next rowFila
                    Else
                        ' Final fallback when neither month returns rows: the insurer list comes
                        ' from tablaIsapre.
                        For Each rowFila As DataRow In tablaIsapre.Rows
                            Dim indiceFila As Integer = dgvIsapres.Rows.Add()
                            Dim filaGrilla As New DataGridViewRow()
                            filaGrilla = dgvIsapres.Rows(indiceFila)
                            With filaGrilla
                                .Cells(columnIsapreIdIsapre.Index).Value = rowFila.Item("idIsapre")
                                .Cells(columnIsapreCodPrevired.Index).Value = rowFila.Item("codprevired")
                                .Cells(columnIsapreDescripcion.Index).Value = rowFila.Item("descripcion")
                                .Cells(columnIsapreRut.Index).Value = rowFila.Item("rut")
                                .Cells(columnIsapreDv.Index).Value = rowFila.Item("dv")
                                .Cells(columnIsapreCotizacion.Index).Value = 0
                            End With
                        Next rowFila
                    End If
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Derives each bracket's lower bound from the upper bound of the row above; tipo 1 works
        ''' on dgvTramos and any other value on dgvCargaFamiliar.
        ''' </summary>
        Private Sub ArmaTramos(ByVal tipo As Integer)
            If tipo = 1 Then
                For Each filaGrilla As System.Windows.Forms.DataGridViewRow In dgvTramos.Rows
                    If Not filaGrilla.IsNewRow Then
                        ' The first bracket always starts at 0; each later one starts just above
                        ' the previous upper bound, e.g. a previous upper bound of 10 gives a
                        ' lower bound of 10.01.
                        If filaGrilla.Index = 0 Then
                            filaGrilla.Cells(columnTramoDesdeUtm.Index).Value = 0
                        Else
                            ' The cell values are Objects, so the addition is resolved at run time
                            ' on whatever the previous upper-bound cell holds.
                            filaGrilla.Cells(columnTramoDesdeUtm.Index).Value = dgvTramos.Rows(filaGrilla.Index - 1).Cells(columnTramoHastaUTM.Index).Value + 0.01
                        End If
                    Else
                        'temporal
                        If filaGrilla.Index = 0 Then
                            ' The grid's new-entry row gets the same treatment, so a row being
                            ' added already shows a lower bound that follows the last real row.
                            filaGrilla.Cells(columnTramoDesdeUtm.Index).Value = 0
                        Else
                            filaGrilla.Cells(columnTramoDesdeUtm.Index).Value = dgvTramos.Rows(filaGrilla.Index - 1).Cells(columnTramoHastaUTM.Index).Value + 0.01
                        End If
                    End If
                Next
            Else
                ' Family brackets step by 1 instead of 0.01: a previous upper bound of 10 gives a
                ' lower bound of 11, and the grid's new-entry row is left unchanged.
                For Each filaGrilla As System.Windows.Forms.DataGridViewRow In dgvCargaFamiliar.Rows
                    If Not filaGrilla.IsNewRow Then
                        If filaGrilla.Index = 0 Then
                            filaGrilla.Cells(columnCargaFamDesdeUTM.Index).Value = 0
                        Else
                            'temporal
                            filaGrilla.Cells(columnCargaFamDesdeUTM.Index).Value = dgvCargaFamiliar.Rows(filaGrilla.Index - 1).Cells(columnCargaFamHastaUTM.Index).Value + 1
                        End If
                    Else

                    End If
                Next
            End If
        End Sub


#End Region
    End Class
End Namespace
