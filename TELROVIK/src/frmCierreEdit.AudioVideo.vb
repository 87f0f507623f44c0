' Manages the rows of the fgAV grid: each row holds a date range, service, currency, quantity and
' unit price, plus percentages and amounts for the charges on top of them. New rows are appended
' with AddAV (Tab from column 20 on the last row) or inserted with InsAV, and both fill the same
' defaults from the form's date pickers and percentage boxes. intConsecutivo is a counter shared
' by both methods, and it stamps every new row in column 21. After any cell edit, fgAV_AfterEdit
' may refresh the day count, the service type or the exchange rate. It then always calls
' CalculaTotalAV for that row, which ends by calling CalculaTotalesAV.
Imports System.Data.SqlClient

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends a row at the end of the grid with default values; fgAV_KeyDown calls it when Tab is
    ''' pressed in the last cell.
    ''' </summary>
    Private Sub AddAV()
        ' The counter is never decremented when a row is deleted, so later rows never reuse an
        ' earlier number.
        intConsecutivo = intConsecutivo + 1

        fgAV.Rows.Add()
        ' Rows.Count - 1 is the index of the row just added, because Rows.Add appends at the end.
        fgAV.SetData(fgAV.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgAV.SetData(fgAV.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgAV.SetData(fgAV.Rows.Count - 1, 4, dblIdMonEvento)
        ' Defaults: exchange rate 1, quantity flag on, quantity 1.
        fgAV.SetData(fgAV.Rows.Count - 1, 5, 1)
        fgAV.SetData(fgAV.Rows.Count - 1, 6, True)
        fgAV.SetData(fgAV.Rows.Count - 1, 7, 1)
        fgAV.SetData(fgAV.Rows.Count - 1, 21, intConsecutivo)
        If IsDate(fgAV.GetData(fgAV.Rows.Count - 1, 0)) And IsDate(fgAV.GetData(fgAV.Rows.Count - 1, 1)) Then
            ' Day count is the whole-day difference, or 1 when the end is not after the start. For
            ' example, start on the 3rd and end on the 5th gives 2, and the same day gives 1. If
            ' either cell is not a date, column 8 stays empty and CalculaTotalAV counts 0 days.
            If DateDiff(DateInterval.Day, fgAV.GetData(fgAV.Rows.Count - 1, 0), fgAV.GetData(fgAV.Rows.Count - 1, 1)) > 0 Then
                fgAV.SetData(fgAV.Rows.Count - 1, 8, DateDiff(DateInterval.Day, _
                                                              fgAV.GetData(fgAV.Rows.Count - 1, 0), _
                                                              fgAV.GetData(fgAV.Rows.Count - 1, 1)))
            Else
                fgAV.SetData(fgAV.Rows.Count - 1, 8, 1)
            End If
        End If
        ' These amounts start at 0, and they stay that way until an edit triggers CalculaTotalAV
        ' for this row.
        fgAV.SetData(fgAV.Rows.Count - 1, 9, 0)
        fgAV.SetData(fgAV.Rows.Count - 1, 10, 0)
        ' Percentages come from the form's text boxes, and non-numeric text becomes 0.
        If IsNumeric(txtPctIva.Text) Then
            fgAV.SetData(fgAV.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
        Else
            fgAV.SetData(fgAV.Rows.Count - 1, 11, 0)
        End If
        fgAV.SetData(fgAV.Rows.Count - 1, 12, 0)
        If IsNumeric(txtPctServicio.Text) Then
            fgAV.SetData(fgAV.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
        Else
            fgAV.SetData(fgAV.Rows.Count - 1, 13, 0)
        End If
        fgAV.SetData(fgAV.Rows.Count - 1, 14, 0)
        If IsNumeric(txtPctIsh.Text) Then
            fgAV.SetData(fgAV.Rows.Count - 1, 15, 0)
        Else
            fgAV.SetData(fgAV.Rows.Count - 1, 15, 0)
        End If
        fgAV.SetData(fgAV.Rows.Count - 1, 16, 0)
        fgAV.SetData(fgAV.Rows.Count - 1, 17, False)
        fgAV.SetData(fgAV.Rows.Count - 1, 18, 0)
        fgAV.SetData(fgAV.Rows.Count - 1, 19, 0)
        fgAV.SetData(fgAV.Rows.Count - 1, 20, "")
        ' Scrolls to the new row and selects its first cell, so the user can type right away.
        fgAV.TopRow = fgAV.Rows.Count - 1
        fgAV.Select(fgAV.Rows.Count - 1, 0)
        fgAV.Focus()
        fgAV.AutoSizeCols()
    End Sub

    Private Sub biInsAV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biInsAV.Click
        InsAV()
    End Sub

    ''' <summary>
    ''' Fills in the same defaults as AddAV, but at the current row instead of at the end.
    ''' </summary>
    Private Sub InsAV()
        'inserta renglones en el detalle de anticipos de viáticos
        Dim intRow As Integer
        ' Nothing happens when the current row is 0 or less, so row 0 is never the insertion
        ' point.
        If fgAV.Row > 0 Then
            intRow = fgAV.Row
            intConsecutivo = intConsecutivo + 1

            ' Inserting at the current index pushes the existing row down, so the new blank row
            ' takes index intRow.
            fgAV.Rows.Insert(fgAV.Row)
            fgAV.SetData(intRow, 0, dtFechaInicia.Value)
            fgAV.SetData(intRow, 1, dtFechaTermina.Value)
            fgAV.SetData(intRow, 4, dblIdMonEvento)
            fgAV.SetData(intRow, 5, 1)
            fgAV.SetData(intRow, 6, True)
            fgAV.SetData(intRow, 7, 1)
            fgAV.SetData(intRow, 21, intConsecutivo)
            If IsDate(fgAV.GetData(intRow, 0)) And IsDate(fgAV.GetData(intRow, 1)) Then
                If DateDiff(DateInterval.Day, fgAV.GetData(intRow, 0), fgAV.GetData(intRow, 1)) > 0 Then
                    fgAV.SetData(intRow, 8, DateDiff(DateInterval.Day, _
                                                      fgAV.GetData(intRow, 0), _
                                                      fgAV.GetData(intRow, 1)))
                Else
                    fgAV.SetData(intRow, 8, 1)
                End If
            End If
            fgAV.SetData(intRow, 9, 0)
            fgAV.SetData(intRow, 10, 0)
            If IsNumeric(txtPctIva.Text) Then
                fgAV.SetData(intRow, 11, CDbl(txtPctIva.Text))
            Else
                fgAV.SetData(intRow, 11, 0)
            End If
            fgAV.SetData(intRow, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                fgAV.SetData(intRow, 13, CDbl(txtPctServicio.Text))
            Else
                fgAV.SetData(intRow, 13, 0)
            End If
            fgAV.SetData(intRow, 14, 0)
            If IsNumeric(txtPctIsh.Text) Then
                fgAV.SetData(intRow, 15, 0)
            Else
                fgAV.SetData(intRow, 15, 0)
            End If
            fgAV.SetData(intRow, 16, 0)
            fgAV.SetData(intRow, 17, False)
            fgAV.SetData(intRow, 18, 0)
            fgAV.SetData(intRow, 19, 0)
            fgAV.SetData(intRow, 20, "")
            fgAV.TopRow = intRow
            fgAV.Select(intRow, 0)
            fgAV.Focus()
            fgAV.AutoSizeCols()
        End If
    End Sub

    Private Sub biDelAV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelAV.Click
        ' Removes the selected row, except row 0. It then calls CalculaTotalesAV so the result
        ' reflects the remaining rows.
        If fgAV.Row > 0 Then
            fgAV.Rows.Remove(fgAV.Row)
            CalculaTotalesAV()
        End If
    End Sub

    ''' <summary>
    ''' Reacts to a finished cell edit according to its column. Every path ends at salirAV, which
    ''' recomputes the row.
    ''' </summary>
    Private Sub fgAV_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgAV.AfterEdit
        Dim intRow As Integer

        intRow = e.Row
        If intRow > 0 Then
            Select Case e.Col
                Case 0 'fecha inicia
                    If IsDate(fgAV.GetData(e.Row, e.Col)) And IsDate(fgAV.GetData(e.Row, 1)) Then
                        ' Editing the start date recomputes column 8 with the same rule as AddAV,
                        ' using column 1 as the end date.
                        If DateDiff(DateInterval.Day, fgAV.GetData(e.Row, e.Col), fgAV.GetData(e.Row, 1)) > 0 Then
                            fgAV.SetData(e.Row, 8, DateDiff(DateInterval.Day, _
                                                            fgAV.GetData(e.Row, e.Col), _
                                                            fgAV.GetData(e.Row, 1)))
                        Else
                            fgAV.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 1 'fecha termina
                    If IsDate(fgAV.GetData(e.Row, e.Col)) And IsDate(fgAV.GetData(e.Row, 0)) Then
                        ' Editing the end date applies the same day rule, using column 0 as the
                        ' start date.
                        If DateDiff(DateInterval.Day, fgAV.GetData(e.Row, 0), fgAV.GetData(e.Row, e.Col)) > 0 Then
                            fgAV.SetData(e.Row, 8, DateDiff(DateInterval.Day, _
                                                            fgAV.GetData(e.Row, 0), _
                                                            fgAV.GetData(e.Row, e.Col)))
                        Else
                            fgAV.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 2 'servicio
                    Dim cnn As SqlConnection
                    ' If no connection is returned, the lookup is skipped, but the row is still
                    ' recomputed at salirAV.
                    cnn = modTELROVIK.DbConn()
                    If cnn Is Nothing Then
                        GoTo salirAV
                    End If
                    Try
                    Dim cmd As New SqlCommand
                    cmd.Connection = cnn

                    Dim strSql As String = ""
                    ' An empty service cell skips the query, so column 22 keeps its previous
                    ' value.
                    If fgAV.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        strSql = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                        cmd.CommandText = strSql
                        cmd.Parameters.AddWithValue("@serv_id", fgAV.GetData(e.Row, e.Col))
                        ' The service type found for the chosen service is stored as a number in
                        ' column 22.
                        fgAV.SetData(e.Row, 22, CDbl(cmd.ExecuteScalar))
                    End If
                    Finally
                        ' Closes the connection even if the query throws.
                        cnn.Close()
                    End Try

                Case 4 'moneda
                    Dim cnn As SqlConnection
                    cnn = modTELROVIK.DbConn()
                    If cnn Is Nothing Then
                        GoTo salirAV
                    End If
                    Try
                    Dim cmd As New SqlCommand
                    cmd.Connection = cnn

                    Dim strSql As String = ""
                    Dim strCodMoneda As String = ""
                    strSql = "SELECT "
                    strSql = strSql & "mon_codigo "
                    strSql = strSql & "FROM "
                    strSql = strSql & "moneda "
                    strSql = strSql & "WHERE "
                    strSql = strSql & "mon_id = @mon_id"
                    ' Looks up the currency code of the chosen currency id. TipoCambioXe then
                    ' turns it into a rate against strCodigoMonEvento, and the rate is written to
                    ' column 5.
                    If fgAV.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        cmd.CommandText = strSql
                        cmd.Parameters.AddWithValue("@mon_id", fgAV.GetData(e.Row, e.Col))
                        strCodMoneda = cmd.ExecuteScalar
                        'obtiene el tipo de cambio
                        fgAV.SetData(e.Row, 5, modTELROVIK.TipoCambioXe(strCodMoneda, strCodigoMonEvento))
                    End If
                    Finally
                        cnn.Close()
                    End Try

                Case 13 'porc servicio
                    ' The row's UserData tells CalculaTotalAV whether to compute the service
                    ' amount from the percentage or keep the typed amount, and it holds for that
                    ' row until the other column is edited.
                    fgAV.Rows(e.Row).UserData = Nothing

                Case 14 'cant servicio
                    fgAV.Rows(e.Row).UserData = True

            End Select
        End If
' Reached both by normal flow and by the GoTo taken when no connection is available.
salirAV:
        CalculaTotalAV(e.Row)
        fgAV.AutoSizeCols()
    End Sub

    Private Sub fgAV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgAV.KeyDown
        Dim intCol As Integer
        Dim intRow As Integer
        Dim intRows As Integer

        ' Tab on column 20 of the last row adds a new row instead of moving focus.
        If e.KeyCode = Keys.Tab Then
            intCol = fgAV.Col
            intRow = fgAV.Row
            intRows = fgAV.Rows.Count - 1
            If intCol = 20 And intRow = intRows Then
                ' Suppressing the key press stops the grid from also acting on this Tab.
                e.SuppressKeyPress = True
                AddAV()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes one row's amounts and writes them back to the grid. The subtotal is unit price ×
    ''' quantity × days, and each percentage is applied to that subtotal. For example, a price of
    ''' 100, quantity 2 and 3 days give 600. IVA of 16% adds 96 and a service charge of 10% adds 60;
    ''' with column 15 at 0, the total is 756. At a rate of 1, column 19 is also 756.
    ''' </summary>
    Private Sub CalculaTotalAV(ByVal intRow As Integer)
        Dim dblPctServicio As Double
        Dim dblPctIva As Double
        Dim dblPctIsh As Double
        Dim dblTotalAV As Double

        Dim dblMontoEvento As Double = 0
        Dim dblMontoAV As Double
        Dim tipoCambio As Decimal
        Dim intCantidad As Integer = 0
        Dim intDias As Integer = 0

        'moneda evento
        If fgAV.GetData(intRow, 5) Is Nothing Then
            ' A missing or non-numeric rate is treated as 1, so column 19 then equals column 18.
            tipoCambio = 1
        Else
            If IsNumeric(fgAV.GetData(intRow, 5)) Then
                tipoCambio = fgAV.GetData(intRow, 5)
            Else
                tipoCambio = 1
            End If
        End If

        'precio unitario
        If fgAV.GetData(intRow, 9) Is Nothing Then
            ' A missing or non-numeric unit price gives a subtotal of 0.
            dblMontoEvento = 0
        Else
            If IsNumeric(fgAV.GetData(intRow, 9)) Then
                dblMontoEvento = fgAV.GetData(intRow, 9)
            Else
                dblMontoEvento = 0
            End If
        End If

        'cantidad tipo servicio
        If fgAV.GetData(intRow, 6) = True Then
            ' When column 6 is checked, the quantity comes from column 7. When it is not, the
            ' quantity is fixed at 1.
            If fgAV.GetData(intRow, 7) Is Nothing Then
                intCantidad = 0
            Else
                If IsNumeric(fgAV.GetData(intRow, 7)) Then
                    intCantidad = fgAV.GetData(intRow, 7)
                Else
                    intCantidad = 0
                End If
            End If
        Else
            intCantidad = 1
        End If

        'dias
        If fgAV.GetData(intRow, 8) Is Nothing Then
            ' Days come from column 8, which holds the value set from the dates or typed by the
            ' user. Missing days give a subtotal of 0.
            intDias = 0
        Else
            If IsNumeric(fgAV.GetData(intRow, 8)) Then
                intDias = fgAV.GetData(intRow, 8)
            Else
                intDias = 0
            End If
        End If

        'subtotal
        dblMontoAV = dblMontoEvento * intCantidad * intDias

        'cálculo de iva
        If fgAV.GetData(intRow, 11) Is Nothing Then
            dblPctIva = 0
        Else
            If IsNumeric(fgAV.GetData(intRow, 11)) Then
                ' The percentage is divided by 100, so 16 on a subtotal of 600 gives 96.
                dblPctIva = dblMontoAV * (fgAV.GetData(intRow, 11) / 100)
            Else
                dblPctIva = 0
            End If
        End If

        'cálculo o asignación de servicio
        If Not True.Equals(fgAV.Rows(intRow).UserData) Then
            ' Percentage mode: the service amount is derived from column 13 and the subtotal.
            If fgAV.GetData(intRow, 13) Is Nothing Then
                dblPctServicio = 0
            Else
                If IsNumeric(fgAV.GetData(intRow, 13)) Then
                    dblPctServicio = dblMontoAV * (fgAV.GetData(intRow, 13) / 100)
                Else
                    dblPctServicio = 0
                End If
            End If
        Else
            ' Typed-amount mode: column 14 is kept as entered, and it counts as 0 if empty.
            If Not fgAV.GetData(intRow, 14) Is Nothing Then
                dblPctServicio = fgAV.GetData(intRow, 14)
            End If
        End If

        'cálculo de ish
        If fgAV.GetData(intRow, 15) Is Nothing Then
            dblPctIsh = 0
        Else
            If IsNumeric(fgAV.GetData(intRow, 15)) Then
                ' Column 15 is applied as a percentage of the subtotal, just like IVA.
                dblPctIsh = dblMontoAV * (fgAV.GetData(intRow, 15) / 100)
            Else
                dblPctIsh = 0
            End If
        End If

        'total
        dblTotalAV = dblMontoAV + dblPctIva + dblPctServicio + dblPctIsh

        ' Writing column 14 back replaces any earlier service amount with the computed one while
        ' the row is in percentage mode.
        fgAV.SetData(intRow, 10, dblMontoAV)
        fgAV.SetData(intRow, 12, dblPctIva)
        fgAV.SetData(intRow, 14, dblPctServicio)
        fgAV.SetData(intRow, 16, dblPctIsh)
        fgAV.SetData(intRow, 18, dblTotalAV)
        ' Column 19 is the total multiplied by this row's exchange rate.
        fgAV.SetData(intRow, 19, dblTotalAV * tipoCambio)

        ' Runs after every row recalculation, so CalculaTotalesAV always sees this row's new
        ' values.
        CalculaTotalesAV()
    End Sub

End Class
