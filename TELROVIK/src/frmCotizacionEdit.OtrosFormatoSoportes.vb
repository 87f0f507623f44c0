' Manages the "Otros" grid of extra quoted services: rows are inserted with defaults, and each
' cell edit recalculates that row's amounts and then the form-wide totals. It also switches
' between a Crystal Reports view and an exportable grid, and fills both from the same agency,
' event and quotation keys (dblAgSel, dblEveId, Clave). The grid can be saved to Excel, and
' support files can be collected into a tree. The shared state is intConsecutivo, which numbers
' inserted rows, and rdReport, which is closed before each report is rebuilt.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "Otros"

    Private Sub InsOtr()
        Dim iNewRow As Integer

        ' Row 0 is the fixed header and -1 means no selection, so inserting needs a real data row
        ' to anchor on.
        If fgOtr.Row <= 0 Then
            Exit Sub
        End If

        iNewRow = fgOtr.Row

        ' Each inserted row gets the next consecutive number, stored in column 21.
        intConsecutivo = intConsecutivo + 1


        ' Inserting at the current index pushes the selected row down, so the new row takes the
        ' index saved in iNewRow.
        fgOtr.Rows.Insert(fgOtr.Row)

        fgOtr.SetData(iNewRow, 0, dtFechaInicia.Value)
        fgOtr.SetData(iNewRow, 1, dtFechaTermina.Value)
        fgOtr.SetData(iNewRow, 4, dblIdMonEvento)
        fgOtr.SetData(iNewRow, 5, 1)
        fgOtr.SetData(iNewRow, 6, True)
        fgOtr.SetData(iNewRow, 7, 1)
        fgOtr.SetData(iNewRow, 21, intConsecutivo)

        ' Column 8 counts days between the dates and is never below 1; for example, a start on the
        ' 1st and an end on the 4th gives 3, while the same day or an earlier end gives 1.
        If IsDate(fgOtr.GetData(iNewRow, 0)) And IsDate(fgOtr.GetData(iNewRow, 1)) Then
            If DateDiff(DateInterval.Day, CDate(fgOtr.GetData(iNewRow, 0)), CDate(fgOtr.GetData(iNewRow, 1))) > 0 Then
                fgOtr.SetData(iNewRow, 8, DateDiff(DateInterval.Day, CDate(fgOtr.GetData(iNewRow, 0)), CDate(fgOtr.GetData(iNewRow, 1))))
            Else
                fgOtr.SetData(iNewRow, 8, 1)
            End If
        End If
        ' All amount columns start at zero, so totals are not recalculated here; they change once
        ' a price is edited.
        fgOtr.SetData(iNewRow, 9, 0)

        fgOtr.SetData(iNewRow, 10, 0)

        ' The default percentages come from the quotation's text boxes and fall back to 0 when
        ' those are not numeric.
        If IsNumeric(txtPctIva.Text) Then
            fgOtr.SetData(iNewRow, 11, CDbl(txtPctIva.Text))
        Else
            fgOtr.SetData(iNewRow, 11, 0)
        End If

        fgOtr.SetData(iNewRow, 12, 0)

        If IsNumeric(txtPctServicio.Text) Then
            fgOtr.SetData(iNewRow, 13, CDbl(txtPctServicio.Text))
        Else
            fgOtr.SetData(iNewRow, 13, 0)
        End If

        fgOtr.SetData(iNewRow, 14, 0)

        If IsNumeric(txtPctIsh.Text) Then
            fgOtr.SetData(iNewRow, 15, 0)
        Else
            fgOtr.SetData(iNewRow, 15, 0)
        End If

        fgOtr.SetData(iNewRow, 16, 0)
        fgOtr.SetData(iNewRow, 17, False)
        fgOtr.SetData(iNewRow, 18, 0)
        fgOtr.SetData(iNewRow, 19, 0)
        fgOtr.SetData(iNewRow, 20, "")

        ' Scrolls to the new row and selects its first cell so typing can begin there.
        fgOtr.TopRow = iNewRow
        fgOtr.Select(iNewRow, 0)

        fgOtr.Focus()
        fgOtr.AutoSizeCols()
    End Sub

    Private Sub biDelOtr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelOtr.Click
        ' Removing a row changes the sums, so the form totals are recomputed; the header row is
        ' never removed.
        If fgOtr.Row <= 0 Then
            Exit Sub
        Else
            fgOtr.Rows.Remove(fgOtr.Row)
            CalculaTotalesOtros()
        End If

    End Sub

    Private Sub fgOtr_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgOtr.AfterEdit
        Dim cnCot As SqlConnection
        Dim cdCot As SqlCommand
        Dim strSQL As String = ""

        ' Columns 0 and 1 repeat InsOtr's day-count rule, so changing either date updates column
        ' 8.
        If e.Row > 0 Then
            Select Case e.Col
                Case 0  'Fecha Inicia
                    If IsDate(fgOtr.GetData(e.Row, e.Col)) And IsDate(fgOtr.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, CDate(fgOtr.GetData(e.Row, e.Col)), CDate(fgOtr.GetData(e.Row, 1))) > 0 Then
                            fgOtr.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgOtr.GetData(e.Row, e.Col)), CDate(fgOtr.GetData(e.Row, 1))))
                        Else
                            fgOtr.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 1  'Fecha Termina
                    If IsDate(fgOtr.GetData(e.Row, e.Col)) And IsDate(fgOtr.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, CDate(fgOtr.GetData(e.Row, 0)), CDate(fgOtr.GetData(e.Row, e.Col))) > 0 Then
                            fgOtr.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgOtr.GetData(e.Row, 0)), CDate(fgOtr.GetData(e.Row, e.Col))))
                        Else
                            fgOtr.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 2  'Servicio
                    ' Looks up the chosen service's type id and stores it in hidden column 22;
                    ' nothing is queried when the cell displays empty.
                    cnCot = DbConn()
                    If cnCot IsNot Nothing Then
                        Try
                        cdCot = New SqlCommand
                        cdCot.Connection = cnCot

                        If fgOtr.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            strSQL = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                            cdCot.CommandText = strSQL
                            cdCot.Parameters.AddWithValue("@serv_id", fgOtr.GetData(e.Row, e.Col))
                            ' If no row matches, ExecuteScalar returns Nothing, which CDbl turns
                            ' into 0.
                            fgOtr.SetData(e.Row, 22, CDbl(cdCot.ExecuteScalar))
                        End If

                        Finally
                        cnCot.Close()
                        End Try
                    End If

                Case 4  'Moneda
                    ' Turns the chosen currency id into its code and stores in column 5 the
                    ' exchange rate from that code to the event currency's code.
                    cnCot = DbConn()
                    If cnCot IsNot Nothing Then
                        Try
                        cdCot = New SqlCommand
                        cdCot.Connection = cnCot
                        Dim strCodigo As String = ""

                        strSQL = ""
                        strSQL += "SELECT "
                        strSQL += "mon_codigo "
                        strSQL += "FROM "
                        strSQL += "moneda "
                        strSQL += "WHERE "
                        strSQL += "mon_id = @mon_id"

                        cdCot.CommandText = strSQL
                        If fgOtr.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        cdCot.Parameters.AddWithValue("@mon_id", fgOtr.GetData(e.Row, e.Col))
                        strCodigo = CStr(cdCot.ExecuteScalar)

                        fgOtr.SetData(e.Row, 5, modTELROVIK.TipoCambioXe(strCodigo, strCodigoMonEvento))
                        End If
                        Finally
                        cnCot.Close()
                        End Try
                    End If
                ' Editing the service percentage clears the row's flag so the service amount is
                ' derived from the percentage again.
                Case 13
                    fgOtr.Rows(e.Row).UserData = False
                ' Editing the service amount sets the flag so CalculaTotalOtros keeps the typed
                ' value instead of recomputing it.
                Case 14
                    fgOtr.Rows(e.Row).UserData = True
            End Select
        End If


        ' Every edit, including price and quantity, ends with a recalculation of the row and the
        ' totals.
        CalculaTotalOtros(e.Row)
        fgOtr.AutoSizeCols()
    End Sub

    Private Sub fgOtr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgOtr.KeyDown
        ' Tab on the last column of the last row appends a new row through AddOtros; suppressing
        ' the key keeps focus from leaving the grid.
        If e.KeyCode = Keys.Tab Then
            If fgOtr.Col = 20 Then
                If fgOtr.Row = fgOtr.Rows.Count - 1 Then
                    e.SuppressKeyPress = True
                    AddOtros()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Computes one row's derived amounts from its price, quantity, times, percentages and rate,
    ''' then refreshes the form totals.
    ''' </summary>
    Private Sub CalculaTotalOtros(ByVal intRow As Integer)
        Dim dblPrecio As Double = 0
        Dim dblTotalIva As Double
        Dim dblTotalSrv As Double = 0
        Dim dblSubTot As Double = 0
        Dim dblTotal As Double = 0
        Dim decTipoCambio As Decimal = 0
        Dim intCant As Integer = 0
        Dim intVeces As Integer = 0
        Dim dblTotalIsh As Double = 0

        ' A missing or non-numeric rate counts as 1, so the converted total equals the row total.
        If fgOtr.GetData(intRow, 5) Is Nothing Then
            decTipoCambio = 1
        Else
            If IsNumeric(fgOtr.GetData(intRow, 5)) Then
                decTipoCambio = CDec(fgOtr.GetData(intRow, 5))
            Else
                decTipoCambio = 1
            End If
        End If

        If fgOtr.GetData(intRow, 9) Is Nothing Then
            dblPrecio = 0
        Else
            If IsNumeric(fgOtr.GetData(intRow, 9)) Then
                dblPrecio = CDbl(fgOtr.GetData(intRow, 9))
            Else
                dblPrecio = 0
            End If
        End If

        ' When column 6 is true, column 7 supplies the quantity; otherwise the quantity is 1.
        If fgOtr.GetData(intRow, 6) = True Then
            If fgOtr.GetData(intRow, 7) Is Nothing Then
                intCant = 0
            Else
                If IsNumeric(fgOtr.GetData(intRow, 7)) Then
                    intCant = CInt(fgOtr.GetData(intRow, 7))
                Else
                    intCant = 0
                End If
            End If
        Else
            intCant = 1
        End If

        If fgOtr.GetData(intRow, 8) Is Nothing Then
            intVeces = 0
        Else
            If IsNumeric(fgOtr.GetData(intRow, 8)) Then
                intVeces = CInt(fgOtr.GetData(intRow, 8))
            Else
                intVeces = 0
            End If
        End If

        ' Example: price 100, quantity 2 and 3 times gives 600; IVA at 16 adds 96 and service at
        ' 10 adds 60, for a total of 756, and with rate 1.5 column 19 becomes 1134.
        dblSubTot = dblPrecio * intCant * intVeces
        If fgOtr.GetData(intRow, 11) Is Nothing Then
            dblTotalIva = 0
        Else
            If IsNumeric(fgOtr.GetData(intRow, 11)) Then
                ' Percentages are stored as whole numbers and divided by 100 here.
                dblTotalIva = dblSubTot * (fgOtr.GetData(intRow, 11) / 100)
            Else
                dblTotalIva = 0
            End If
        End If

        ' The flag is the row's UserData. Once column 14 is edited, later recalculations of that
        ' row keep the typed service amount until its column 13 is edited again.
        If Not True.Equals(fgOtr.Rows(intRow).UserData) Then
            If fgOtr.GetData(intRow, 13) Is Nothing Then
                dblTotalSrv = 0
            Else
                If IsNumeric(fgOtr.GetData(intRow, 13)) Then
                    dblTotalSrv = dblSubTot * (fgOtr.GetData(intRow, 13) / 100)
                Else
                    dblTotalSrv = 0
                End If
            End If
        Else
            If Not fgOtr.GetData(intRow, 14) Is Nothing Then
                ' An empty service amount leaves dblTotalSrv at 0.
                dblTotalSrv = CDbl(fgOtr.GetData(intRow, 14))
            End If
        End If

        If fgOtr.GetData(intRow, 15) Is Nothing Then
            dblTotalIsh = 0
        Else
            If IsNumeric(fgOtr.GetData(intRow, 15)) Then
                dblTotalIsh = dblSubTot * (fgOtr.GetData(intRow, 15) / 100)
            Else
                dblTotalIsh = 0
            End If
        End If

        dblTotal = dblSubTot + dblTotalIva + dblTotalSrv + dblTotalIsh

        ' Writes back every derived column, including 14, so a percentage-based service amount
        ' shows in the cell that the override path later reads.
        fgOtr.SetData(intRow, 10, dblSubTot)
        fgOtr.SetData(intRow, 12, dblTotalIva)
        fgOtr.SetData(intRow, 14, dblTotalSrv)
        fgOtr.SetData(intRow, 16, dblTotalIsh)
        fgOtr.SetData(intRow, 18, dblTotal)
        fgOtr.SetData(intRow, 19, dblTotal * decTipoCambio)

        ' Recomputing the totals keeps the summary boxes in step with the row just changed.
        CalculaTotalesOtros()

    End Sub

    ''' <summary>
    ''' Sums every data row's amounts into the summary text boxes.
    ''' </summary>
    Private Sub CalculaTotalesOtros()
        Dim i As Integer = 0
        Dim subtot As Double = 0
        Dim iva As Double = 0
        Dim serv As Double = 0
        Dim ish As Double = 0
        Dim manFee As Double = 0

        ' Starts at 1 to skip the header row.
        For i = 1 To fgOtr.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgOtr.GetData(i, 5)), CDbl(fgOtr.GetData(i, 5)), 1)
            subtot = subtot + CDbl(fgOtr.GetData(i, 10)) * dblTC
            iva = iva + CDbl(fgOtr.GetData(i, 12)) * dblTC
            serv = serv + CDbl(fgOtr.GetData(i, 14)) * dblTC
            ish = ish + CDbl(fgOtr.GetData(i, 16)) * dblTC
            ' Only rows flagged in column 17 accrue the management fee, and only when txtPctMFee
            ' holds a number.
            If fgOtr.GetData(i, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    ' The fee is the converted subtotal times the fee percentage, plus 0.16 of
                    ' that fee; for example, subtotal 600 at rate 1 and 5 percent gives 30 + 4.8 =
                    ' 34.8.
                    manFee = manFee + CDbl(fgOtr.GetData(i, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) + (CDbl(fgOtr.GetData(i, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16)
                End If
            End If
        Next i

        ' Format with "c" shows the amounts in the current culture's currency format.
        txtSubtotalOtr.Text = Format(subtot, "c")
        txtIvaOtr.Text = Format(iva, "c")
        txtServOtr.Text = Format(serv, "c")
        txtIshOtr.Text = Format(ish, "c")
        txtMgmtFeeOtr.Text = Format(manFee, "c")
        ' The grand total adds the management fee to the summed subtotal, IVA, service and ISH.
        txtGranTotalOtr.Text = Format(subtot + iva + serv + ish + manFee, "c")

    End Sub

#End Region

    Private Sub rbFormatoCR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFormatoCR.CheckedChanged
        ' CheckedChanged fires for both the button being cleared and the one being set, so only
        ' the checked one changes visibility.
        If rbFormatoCR.Checked Then
            fgRep.Visible = False
            btnExpExcel.Visible = False
            crvCotizacion.Visible = True
        End If
    End Sub

    Private Sub rbFormatoExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFormatoExcel.CheckedChanged
        ' The Excel button is shown only with the grid, since it exports fgRep.
        If rbFormatoExcel.Checked Then
            crvCotizacion.Visible = False
            fgRep.Visible = True
            btnExpExcel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Builds both outputs for the current quotation: the Crystal report and the grid data.
    ''' </summary>
    Private Sub GeneraFormato()
        Dim crConexion As ConnectionInfo = New ConnectionInfo
        crConexion.DatabaseName = "corponline"
        crConexion.UserID = "YOUR_USER_ID"
        crConexion.Password = "YOUR_PASSWORD"
        crConexion.ServerName = strServidor

        ' The previous report is closed before a new rptCotizacion replaces it in rdReport.
        CierraReporte(crvCotizacion, rdReport)
        rdReport = New rptCotizacion
        rdReport.Refresh()

        Dim crParams As ParameterFieldDefinitions = rdReport.DataDefinition.ParameterFields
        Dim crParamSel As ParameterValues
        Dim crParamDef As ParameterFieldDefinition
        Dim strParamSel As String = ""

        ' The report takes its filter as text in the "query" parameter, built from the same three
        ' keys the grid query uses below.
        strParamSel = " WHERE agencia_id = " & dblAgSel & _
        " AND evento_id = " & dblEveId & _
        " AND cot_id = " & Clave
        crParamSel = New ParameterValues
        crParamSel.AddValue(strParamSel)
        crParamDef = crParams.Item("query")
        crParamDef.ApplyCurrentValues(crParamSel)

        ' Logon must be applied before the viewer gets the report so every table connects to
        ' strServidor.
        SetDBLogonForReport(crConexion, rdReport)

        crvCotizacion.ReportSource = rdReport

        Dim cnCot As SqlConnection
        Dim cdCot As SqlCommand
        Dim strSQL As String

        cnCot = modTELROVIK.DbConn()
        ' Without a connection the report is still assigned to the viewer, but the grid keeps its
        ' previous data.
        If cnCot Is Nothing Then Exit Sub
        cdCot = New SqlCommand
        cdCot.Connection = cnCot

        strSQL = "SELECT "
        strSQL += "[FolioInciso] AS [Folio Inciso]"
        strSQL += ",[evento_nombre] AS [Nombre Evento]"
        strSQL += ",[cot_nombre_evento] AS [Sub-Evento]"
        strSQL += ",[cliente_razon_social] AS [Cliente]"
        strSQL += ",[cot_fecha_inicia] AS [Fecha Inicia Evento]"
        strSQL += ",[cot_fecha_termina] AS [Fecha Termina Evento]"
        strSQL += ",[pais_nombre] AS [Pais Evento]"
        strSQL += ",[edo_nombre] AS [Estado Evento]"
        strSQL += ",[cd_nombre] AS [Ciudad Evento]"
        strSQL += ",[sede_nombre] AS [Sede]"
        strSQL += ",[cot_dk] AS [DK]"
        strSQL += ",[evento_no_asistentes]AS [No Asistentes]"
        strSQL += ",[mon_nombre] AS [Moneda]"
        strSQL += ",[tipserv_nombre] AS [Clasificación Servicio]"
        strSQL += ",[cotserv_fecha_inicia] AS [Fecha Inicia Servicio]"
        strSQL += ",[cotserv_fecha_termina] AS [Fecha Termina Servicio]"
        strSQL += ",[serv_nombre] AS [Servicio]"
        strSQL += ",[cotserv_concepto] AS [Concepto]"
        strSQL += ",[cotserv_precio_unitario] AS [Precio Unitario]"
        strSQL += ",[cotserv_num_pax] AS [Cantidad]"
        strSQL += ",[cotserv_veces_noches] AS [Veces]"
        strSQL += ",[cotserv_subtotal] AS [SubTotal]"
        strSQL += ",[cotserv_iva] AS [IVA]"
        strSQL += ",[cotserv_servicio] AS [Servicio]"
        strSQL += ",[cotserv_ish] AS [ISH]"
        strSQL += ",[cotserv_total] AS [Total] "
        strSQL += "FROM "
        strSQL += "[corponline].[dbo].[ecoviewCotizacion] "
        strSQL += "WHERE "
        strSQL += "[agencia_id] = @agencia_id AND "
        strSQL += "[evento_id] = @evento_id AND "
        strSQL += "[cot_id] = @cot_id "
        strSQL += "ORDER BY "
        ' Rows are ordered by service type so the export groups services the same way for each
        ' quotation.
        strSQL += "tipserv_ordenamiento ASC"
        cdCot.CommandText = strSQL
        cdCot.Parameters.AddWithValue("@agencia_id", dblAgSel)
        cdCot.Parameters.AddWithValue("@evento_id", dblEveId)
        cdCot.Parameters.AddWithValue("@cot_id", Clave)

        Dim adpCot As SqlDataAdapter
        Dim dt As DataTable

        adpCot = New SqlDataAdapter
        dt = New DataTable
        adpCot.SelectCommand = cdCot
        ' Fill opens and closes the connection itself when it finds it closed, so the Close below
        ' only matters when DbConn hands back an open connection.
        adpCot.Fill(dt)

        fgRep.DataSource = dt
        fgRep.AutoSizeCols()

        cnCot.Close()

    End Sub

    ''' <summary>
    ''' Copies one connection setting onto every table of the report; each table carries its own
    ''' logon info, which must be read, changed and applied back.
    ''' </summary>
    Private Sub SetDBLogonForReport(ByVal myConnectionInfo As ConnectionInfo, _
    ByVal myReportDocument As ReportDocument)
        Dim myTables As Tables = myReportDocument.Database.Tables
        For Each myTable As CrystalDecisions.CrystalReports.Engine.Table In myTables
            Dim myTableLogonInfo As TableLogOnInfo = myTable.LogOnInfo
            myTableLogonInfo.ConnectionInfo = myConnectionInfo
            myTable.ApplyLogOnInfo(myTableLogonInfo)
        Next
    End Sub

    Private Sub btnExpExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpExcel.Click
        sfdCotizacion.RestoreDirectory = True
        sfdCotizacion.FilterIndex = 1
        sfdCotizacion.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdCotizacion.AddExtension = True
        ' Saves only when the dialog is confirmed with a non-empty name.
        If sfdCotizacion.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdCotizacion.FileName) > 0 Then
            ' IncludeFixedCells writes the header row too, so the sheet keeps the column aliases
            ' from the query.
            fgRep.SaveExcel(sfdCotizacion.FileName, "COTIZACION", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub


    Private Sub btnRutaSoporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRutaSoporte.Click
        ofdSoporte.RestoreDirectory = True
        ofdSoporte.FilterIndex = 1
        ofdSoporte.Filter = "Todos los archivos (*.*)|*.*"
        ofdSoporte.AddExtension = True
        ofdSoporte.ShowDialog()
        ' Copies the chosen path into the text box only when FileName is non-empty.
        If Len(ofdSoporte.FileName) > 0 Then
            Dim strArchivo As String = ofdSoporte.FileName
            txtRutaSoporte.Text = strArchivo
        End If
    End Sub

    Private Sub biAddSop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddSop.Click
        ' A node is added only when both a name and a path are given; the same name can be added
        ' more than once.
        If txtNomSoporte.Text.Length > 0 And txtRutaSoporte.Text.Length > 0 Then
            Dim nNodoRepExcl As TreeNode = tvSop.Nodes.Add(txtNomSoporte.Text)
            ' The node shows the support name and keeps its file path in Tag.
            nNodoRepExcl.Tag = txtRutaSoporte.Text
        End If
    End Sub

End Class
