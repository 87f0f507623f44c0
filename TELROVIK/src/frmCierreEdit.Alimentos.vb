' Maintains the food grid fgAlim: it inserts rows pre-filled from the event dates, event currency
' and percentage boxes, recalculates a row after each edit, and sums every row into the food total
' boxes. An edit flows from fgAlim_AfterEdit, which may first look up the service type or currency
' code in the database, into CalculaTotalAlim for that row, which always ends by calling
' CalculaTotalesAlim to refresh the footer. Deleting a row calls CalculaTotalesAlim directly. All
' methods share fixed column meanings: 5 exchange rate, 8 days, 9 unit rate, 10 subtotal, 12 IVA,
' 14 service, 16 ISH, 17 fee flag, 18 total, 19 converted total.
Imports System.Data.SqlClient

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

#Region "Alimentos"

    'Inserta un renglon de Alimentos
    Private Sub InsAlim()
        ' Row 0 is the header, so a row is only inserted when a data row is selected.
        ' intConsecutivo is form state that grows with each insertion and gives column 21 a
        ' running number.
        If fgAlim.Row > 0 Then
            Dim intRenglon As Integer = fgAlim.Row

            intConsecutivo = intConsecutivo + 1

            ' Rows.Insert at the selected index pushes the selected row down, so the new blank row
            ' now sits at intRenglon.
            fgAlim.Rows.Insert(fgAlim.Row)
            fgAlim.SetData(intRenglon, 0, dtFechaInicia.Value)
            fgAlim.SetData(intRenglon, 1, dtFechaTermina.Value)
            fgAlim.SetData(intRenglon, 4, dblIdMonEvento)
            fgAlim.SetData(intRenglon, 5, 1)
            fgAlim.SetData(intRenglon, 6, True)
            fgAlim.SetData(intRenglon, 7, 1)
            fgAlim.SetData(intRenglon, 21, intConsecutivo)

            ' Column 8 holds the day count between the two dates. For example, a start on the 10th
            ' and an end on the 13th gives 3, while the same day or an end before the start gives
            ' 1.
            If IsDate(fgAlim.GetData(intRenglon, 0)) And IsDate(fgAlim.GetData(intRenglon, 1)) Then
                If DateDiff(DateInterval.Day, CDate(fgAlim.GetData(intRenglon, 0)), CDate(fgAlim.GetData(intRenglon, 1))) > 0 Then
                    fgAlim.SetData(intRenglon, 8, DateDiff(DateInterval.Day, CDate(fgAlim.GetData(intRenglon, 0)), CDate(fgAlim.GetData(intRenglon, 1))))
                Else
                    fgAlim.SetData(intRenglon, 8, 1)
                End If
            End If
            ' Amount columns start at zero. The IVA and service percentages are copied from the
            ' form boxes, with non-numeric text giving 0, and column 15 is set to 0 on both
            ' branches.
            fgAlim.SetData(intRenglon, 9, 0)
            fgAlim.SetData(intRenglon, 10, 0)
            If IsNumeric(txtPctIva.Text) Then
                fgAlim.SetData(intRenglon, 11, CDbl(txtPctIva.Text))
            Else
                fgAlim.SetData(intRenglon, 11, 0)
            End If
            fgAlim.SetData(intRenglon, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                fgAlim.SetData(intRenglon, 13, CDbl(txtPctServicio.Text))
            Else
                fgAlim.SetData(intRenglon, 13, 0)
            End If
            fgAlim.SetData(intRenglon, 14, 0)
            If IsNumeric(txtPctIsh.Text) Then
                fgAlim.SetData(intRenglon, 15, 0)
            Else
                fgAlim.SetData(intRenglon, 15, 0)
            End If

            fgAlim.SetData(intRenglon, 16, 0)
            fgAlim.SetData(intRenglon, 17, False)
            fgAlim.SetData(intRenglon, 18, 0)
            fgAlim.SetData(intRenglon, 19, 0)
            fgAlim.SetData(intRenglon, 20, "")

            ' Scrolls to the new row and puts the cursor in its first column so the user can type
            ' straight away.
            fgAlim.TopRow = intRenglon
            fgAlim.Select(intRenglon, 0)
            fgAlim.Focus()

            fgAlim.AutoSizeCols()
        End If
    End Sub

    'Elimina un renglon del Alimentos
    Private Sub biDelAlim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelAlim.Click
        ' Deleting a row needs only the footer sums refreshed, because no remaining row's own
        ' amounts change.
        If fgAlim.Row > 0 Then
            fgAlim.Rows.Remove(fgAlim.Row)
            CalculaTotalesAlim()
        End If
    End Sub

    'Validaciones cuando se modifica el grid de Alimentos
    Private Sub fgAlim_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgAlim.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                ' Cases 0 and 1 repeat the day count from InsAlim, so changing either date keeps
                ' column 8 in step.
                Case 0
                    If IsDate(fgAlim.GetData(e.Row, e.Col)) And IsDate(fgAlim.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, CDate(fgAlim.GetData(e.Row, e.Col)), CDate(fgAlim.GetData(e.Row, 1))) > 0 Then
                            fgAlim.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgAlim.GetData(e.Row, e.Col)), CDate(fgAlim.GetData(e.Row, 1))))
                        Else
                            fgAlim.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 1
                    If IsDate(fgAlim.GetData(e.Row, e.Col)) And IsDate(fgAlim.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, CDate(fgAlim.GetData(e.Row, 0)), CDate(fgAlim.GetData(e.Row, e.Col))) > 0 Then
                            fgAlim.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgAlim.GetData(e.Row, 0)), CDate(fgAlim.GetData(e.Row, e.Col))))
                        Else
                            fgAlim.SetData(e.Row, 8, 1)
                        End If
                    End If
                ' Looks up tipserv_id for the chosen serv_id and stores it in column 22. The
                ' Finally closes the connection even if the query throws. If DbConn returns
                ' Nothing, the lookup is skipped.
                Case 2
                    Dim cnCat As SqlConnection
                    cnCat = DbConn()
                    If cnCat Is Nothing Then Exit Select
                    Dim cmdBuscaTipoServIddd As New SqlCommand()
                    cmdBuscaTipoServIddd.Connection = cnCat
                    Dim strSelect As String = ""

                    Try
                    If fgAlim.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        strSelect = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                        cmdBuscaTipoServIddd.CommandText = strSelect
                        cmdBuscaTipoServIddd.Parameters.AddWithValue("@serv_id", fgAlim.GetData(e.Row, e.Col))
                        fgAlim.SetData(e.Row, 22, CDbl(cmdBuscaTipoServIddd.ExecuteScalar()))
                    End If

                    Finally
                        cnCat.Close()
                    End Try
                ' Reads the chosen currency's mon_codigo. TipoCambioXe then turns that code and
                ' the event currency code into the exchange rate kept in column 5, which later
                ' multiplies the row totals.
                Case 4
                    Dim cn As SqlConnection
                    cn = DbConn()
                    If cn Is Nothing Then Exit Select
                    Dim cmd As New SqlCommand()
                    cmd.Connection = cn
                    Dim strSelect As String = ""
                    Dim strMonedaEvento As String = ""

                    strSelect = "SELECT "
                    strSelect += "mon_codigo "
                    strSelect += "FROM "
                    strSelect += "moneda "
                    strSelect += "WHERE "
                    strSelect += "mon_id = @mon_id"

                    Try
                    If fgAlim.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        cmd.CommandText = strSelect
                        cmd.Parameters.AddWithValue("@mon_id", fgAlim.GetData(e.Row, e.Col))
                        strMonedaEvento = CStr(cmd.ExecuteScalar())

                        fgAlim.SetData(e.Row, 5, TipoCambioXe(strMonedaEvento, strCodigoMonEvento))
                    End If

                    Finally
                        cn.Close()
                    End Try

                ' The row's UserData is the manual-service flag read by CalculaTotalAlim. Editing
                ' the service percentage (13) clears it so the amount is recomputed, and typing a
                ' service amount (14) sets it so the typed value is kept.
                Case 13
                    fgAlim.Rows(e.Row).UserData = Nothing
                Case 14
                    fgAlim.Rows(e.Row).UserData = True
            End Select
        End If
        CalculaTotalAlim(e.Row)
        fgAlim.AutoSizeCols()
    End Sub

    'Valida cuando se presiona la tecla TAB en Alimentos
    Private Sub fgAlim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgAlim.KeyDown
        ' Tab from the last column of the last row appends a new row through AddAlim. The key
        ' press is suppressed so the grid does not also move focus.
        If e.KeyCode = Keys.Tab Then
            If fgAlim.Col = 20 Then
                If fgAlim.Row = fgAlim.Rows.Count - 1 Then
                    e.SuppressKeyPress = True
                    AddAlim()
                End If
            End If
        End If
    End Sub

    'Calcula los totales de un renglon en Alimentos
    Private Sub CalculaTotalAlim(ByVal intRow As Integer)
        ' Each missing or non-numeric input falls back to a neutral value: rate 1, and 0 for
        ' subtotal, quantity and days.
        Dim dblTarifaSubTotal As Double = 0
        Dim dblTarifaIva As Double
        Dim dblTarifaServicio As Double
        Dim dblTarifaIsh As Double
        Dim dblTarifaTotal As Double = 0
        Dim decTipoCambio As Decimal
        decTipoCambio = Nothing
        dblTarifaIva = 0
        dblTarifaServicio = 0
        dblTarifaIsh = 0

        Dim intCantidad As Integer = 0
        Dim intPax As Integer = 0

        Dim bExento As Boolean
        bExento = False

        If fgAlim.GetData(intRow, 5) IsNot Nothing Then
            If IsNumeric(fgAlim.GetData(intRow, 5)) Then
                decTipoCambio = CDec(fgAlim.GetData(intRow, 5))
            Else
                decTipoCambio = 1
            End If
        Else
            decTipoCambio = 1
        End If

        If fgAlim.GetData(intRow, 9) IsNot Nothing Then
            If IsNumeric(fgAlim.GetData(intRow, 9)) Then
                dblTarifaSubTotal = CDbl(fgAlim.GetData(intRow, 9))
            Else
                dblTarifaSubTotal = 0
            End If
        Else
            dblTarifaSubTotal = 0
        End If

        ' When the checkbox in column 6 is ticked, quantity comes from column 7. Otherwise the
        ' quantity is fixed at 1.
        If fgAlim.GetData(intRow, 6) = True Then
            If fgAlim.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgAlim.GetData(intRow, 7)) Then
                    intCantidad = CInt(fgAlim.GetData(intRow, 7))
                Else
                    intCantidad = 0
                End If
            Else
                intCantidad = 0
            End If
        Else
            intCantidad = 1
        End If

        If fgAlim.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgAlim.GetData(intRow, 8)) Then
                intPax = CInt(fgAlim.GetData(intRow, 8))
            Else
                intPax = 0
            End If
        Else
            intPax = 0
        End If

        ' Worked example: rate 100 × quantity 2 × days 3 gives a subtotal of 600. IVA of 15% then
        ' adds 90, and service of 10% adds 60.
        dblTarifaSubTotal = dblTarifaSubTotal * intCantidad * intPax

        If fgAlim.GetData(intRow, 11) IsNot Nothing Then
            If IsNumeric(fgAlim.GetData(intRow, 11)) Then
                dblTarifaIva = CDbl(dblTarifaSubTotal * (fgAlim.GetData(intRow, 11) / 100))
            Else
                dblTarifaIva = 0
            End If
        Else
            dblTarifaIva = 0
        End If

        ' True.Equals also works when UserData is Nothing, which counts as "not manual", so the
        ' service amount is derived from the percentage.
        If Not True.Equals(fgAlim.Rows(intRow).UserData) Then
            If fgAlim.GetData(intRow, 13) IsNot Nothing Then
                If IsNumeric(fgAlim.GetData(intRow, 13)) Then
                    dblTarifaServicio = CDbl(dblTarifaSubTotal * (fgAlim.GetData(intRow, 13) / 100))
                Else
                    dblTarifaServicio = 0
                End If
            Else
                dblTarifaServicio = 0
            End If
        Else
            ' With the manual flag set, the typed service amount is used as is. An empty column 14
            ' leaves service at 0.
            If fgAlim.GetData(intRow, 14) IsNot Nothing Then   'modifica cant
                dblTarifaServicio = CDbl(fgAlim.GetData(intRow, 14))
            End If
        End If

        If fgAlim.GetData(intRow, 15) IsNot Nothing Then
            If IsNumeric(fgAlim.GetData(intRow, 15)) Then
                dblTarifaIsh = CDbl(dblTarifaSubTotal * (fgAlim.GetData(intRow, 15) / 100))
            Else
                dblTarifaIsh = 0
            End If
        Else
            dblTarifaIsh = 0
        End If

        ' Continuing the example with ISH 0, the total is 600 + 90 + 60 = 750. An exchange rate of
        ' 20 in column 5 makes column 19 equal 15000.
        dblTarifaTotal = dblTarifaSubTotal + dblTarifaIva + dblTarifaServicio + dblTarifaIsh

        fgAlim.SetData(intRow, 10, dblTarifaSubTotal)
        fgAlim.SetData(intRow, 12, dblTarifaIva)
        fgAlim.SetData(intRow, 14, dblTarifaServicio)
        fgAlim.SetData(intRow, 16, dblTarifaIsh)
        fgAlim.SetData(intRow, 18, dblTarifaTotal)
        fgAlim.SetData(intRow, 19, dblTarifaTotal * decTipoCambio)

        ' Every per-row recalculation also refreshes the footer totals, so editing one row is
        ' enough to keep them current.
        CalculaTotalesAlim()
    End Sub

    ''' <summary>
    ''' Sums every data row from index 1 and writes the results to the food total boxes. It is
    ''' called after each row recalculation and after a deletion.
    ''' </summary>
    Private Sub CalculaTotalesAlim()
        Dim dblSubTotal As Double
        Dim dblIva As Double
        Dim dblServ As Double
        Dim dblIsh As Double
        Dim dblMgmtFeeAlim As Double

        Dim intRenglon As Integer = 0

        dblSubTotal = 0
        dblIva = 0
        dblServ = 0
        dblIsh = 0
        dblMgmtFeeAlim = 0

        For intRenglon = 1 To fgAlim.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgAlim.GetData(intRenglon, 5)), CDbl(fgAlim.GetData(intRenglon, 5)), 1)
            dblSubTotal = dblSubTotal + CDbl(fgAlim.GetData(intRenglon, 10)) * dblTC
            dblIva = dblIva + CDbl(fgAlim.GetData(intRenglon, 12)) * dblTC
            dblServ = dblServ + CDbl(fgAlim.GetData(intRenglon, 14)) * dblTC
            dblIsh = dblIsh + CDbl(fgAlim.GetData(intRenglon, 16)) * dblTC
            ' The management fee applies only to rows flagged in column 17 and only when
            ' txtPctMFee is numeric. It is the converted subtotal × pct / 100, plus 0.16 times
            ' that amount. For example, subtotal 600, rate 1 and 10% give 60 + 9.6 = 69.6.
            If fgAlim.GetData(intRenglon, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    dblMgmtFeeAlim = dblMgmtFeeAlim + CDbl(fgAlim.GetData(intRenglon, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) + CDbl(fgAlim.GetData(intRenglon, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16
                End If
            End If
        Next
        ' The "c" format uses the current culture's currency symbol and decimals.
        txtSubTotalAlim.Text = Format(dblSubTotal, "c")
        txtIvaAlim.Text = Format(dblIva, "c")
        txtServAlim.Text = Format(dblServ, "c")
        txtIshAlim.Text = Format(dblIsh, "c")
        txtMgmtFeeAlim.Text = Format(dblMgmtFeeAlim, "c")
        ' The grand total adds the management fee to the four summed amounts.
        txtGranTotalAlim.Text = Format(dblSubTotal + dblIva + dblServ + dblIsh + dblMgmtFeeAlim, "c")
    End Sub
#End Region


End Class
