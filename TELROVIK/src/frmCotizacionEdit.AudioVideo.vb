' Manages the line items of the fgAV grid on the quotation edit form: appending, inserting and
' deleting rows, reacting to cell edits, and recomputing each row's amounts. New rows are seeded
' from the form's start and end dates, the event currency and the IVA and service percentage
' boxes, and get a sequence number from the shared counter intConsecutivo. After any edit,
' fgAV_AfterEdit refreshes dependent cells (nights, service type, exchange rate), using database
' lookups where needed. It then calls CalculaTotalAV, which rewrites the row's amounts and passes
' on to CalculaTotalesAV for the overall totals. Each row's UserData flag, set by edits to columns
' 13 and 14, controls how that row's service amount is obtained.
Imports System.Data.SqlClient

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Agrega renglon de Arrendamiento de Vehículos
    ''' </summary>
    Private Sub AddAV()
        ' intConsecutivo is form-level state shared with InsAV and written to column 21, so each
        ' new row gets a number one higher than the last row created, wherever it sits in the
        ' grid.
        intConsecutivo += 1

        fgAV.Rows.Add()
        ' Every cell is addressed through Rows.Count - 1, so each SetData targets the row just
        ' appended.
        fgAV.SetData(fgAV.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgAV.SetData(fgAV.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgAV.SetData(fgAV.Rows.Count - 1, 4, dblIdMonEvento)
        fgAV.SetData(fgAV.Rows.Count - 1, 5, 1)
        fgAV.SetData(fgAV.Rows.Count - 1, 6, True)
        fgAV.SetData(fgAV.Rows.Count - 1, 7, 1)

        fgAV.SetData(fgAV.Rows.Count - 1, 21, intConsecutivo)
        If IsDate(fgAV.GetData(fgAV.Rows.Count - 1, 0)) And IsDate(fgAV.GetData(fgAV.Rows.Count - 1, 1)) Then
            ' Nights in column 8 are the whole-day difference between end and start. For example,
            ' a start of the 1st and an end of the 4th gives 3. A same-day or reversed range is
            ' stored as 1, so the row is never priced at zero nights.
            If DateDiff(DateInterval.Day, fgAV.GetData(fgAV.Rows.Count - 1, 0), fgAV.GetData(fgAV.Rows.Count - 1, 1), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                fgAV.SetData(fgAV.Rows.Count - 1, 8, DateDiff(DateInterval.Day, fgAV.GetData(fgAV.Rows.Count - 1, 0), fgAV.GetData(fgAV.Rows.Count - 1, 1), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
            Else
                fgAV.SetData(fgAV.Rows.Count - 1, 8, 1)
            End If
        End If
        ' Price, amounts, discount fields and the display code start empty or zero, so the new row
        ' totals 0 until a price is typed.
        fgAV.SetData(fgAV.Rows.Count - 1, 9, 0)
        fgAV.SetData(fgAV.Rows.Count - 1, 10, 0)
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

        ' Scrolls the new row into view and puts the cursor on its first cell, ready to type.
        fgAV.TopRow = fgAV.Rows.Count - 1
        fgAV.Select(fgAV.Rows.Count - 1, 0)
        fgAV.Focus()
        fgAV.AutoSizeCols()
    End Sub

    '---------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Inserta renglon de Arrendamiento de Vehículos
    ''' </summary>
    Private Sub biInsAV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biInsAV.Click
        InsAV()
    End Sub

    Private Sub InsAV()
        ' Row 0 is excluded, so nothing is inserted above the first row.
        If fgAV.Row > 0 Then
            Dim intInsertRow As Integer
            ' The row index is captured before Rows.Insert. The new blank row takes this index and
            ' the old current row shifts down one, so all the seeding below lands on the inserted
            ' row.
            intInsertRow = fgAV.Row
            intConsecutivo += 1
            fgAV.Rows.Insert(fgAV.Row)

            fgAV.SetData(intInsertRow, 0, dtFechaInicia.Value)
            fgAV.SetData(intInsertRow, 1, dtFechaTermina.Value)
            fgAV.SetData(intInsertRow, 4, dblIdMonEvento)
            fgAV.SetData(intInsertRow, 5, 1)
            fgAV.SetData(intInsertRow, 6, True)
            fgAV.SetData(intInsertRow, 7, 1)
            fgAV.SetData(intInsertRow, 21, intConsecutivo)

            If IsDate(fgAV.GetData(intInsertRow, 0)) And IsDate(fgAV.GetData(intInsertRow, 1)) Then
                ' This is the same nights rule as in AddAV: a positive day difference is used as
                ' is, otherwise 1.
                If DateDiff(DateInterval.Day, fgAV.GetData(intInsertRow, 0), fgAV.GetData(intInsertRow, 1), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    fgAV.SetData(intInsertRow, 8, DateDiff(DateInterval.Day, fgAV.GetData(intInsertRow, 0), fgAV.GetData(intInsertRow, 1), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                Else
                    fgAV.SetData(intInsertRow, 8, 1)
                End If
            End If
            fgAV.SetData(intInsertRow, 9, 0)
            fgAV.SetData(intInsertRow, 10, 0)
            If IsNumeric(txtPctIva.Text) Then
                fgAV.SetData(intInsertRow, 11, CDbl(txtPctIva.Text))
            Else
                fgAV.SetData(intInsertRow, 11, 0)
            End If
            fgAV.SetData(intInsertRow, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                fgAV.SetData(intInsertRow, 13, CDbl(txtPctServicio.Text))
            Else
                fgAV.SetData(intInsertRow, 13, 0)
            End If
            fgAV.SetData(intInsertRow, 14, 0)
            If IsNumeric(txtPctIsh.Text) Then
                fgAV.SetData(intInsertRow, 15, 0)
            Else
                fgAV.SetData(intInsertRow, 15, 0)
            End If
            fgAV.SetData(intInsertRow, 16, 0)
            fgAV.SetData(intInsertRow, 17, False)
            fgAV.SetData(intInsertRow, 18, 0)
            fgAV.SetData(intInsertRow, 19, 0)
            fgAV.SetData(intInsertRow, 20, "")

            fgAV.TopRow = intInsertRow
            fgAV.Select(intInsertRow, 0)
            fgAV.Focus()
            fgAV.AutoSizeCols()
        End If
    End Sub

    Private Sub biDelAV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelAV.Click
        If fgAV.Row > 0 Then
            ' After removal, only the overall totals are recomputed, because the other rows' own
            ' amounts do not depend on the deleted one.
            fgAV.Rows.Remove(fgAV.Row)
            CalculaTotalesAV()
        End If
    End Sub

    Private Sub fgAV_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgAV.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 0
                    ' Editing either date recomputes nights with the other date cell. If either
                    ' cell is not a valid date, column 8 keeps its previous value.
                    If IsDate(fgAV.GetData(e.Row, e.Col)) And IsDate(fgAV.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, fgAV.GetData(e.Row, e.Col), fgAV.GetData(e.Row, 1), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            fgAV.SetData(e.Row, 8, DateDiff(DateInterval.Day, fgAV.GetData(e.Row, e.Col), fgAV.GetData(e.Row, 1), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                        Else
                            fgAV.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 1
                    If IsDate(fgAV.GetData(e.Row, e.Col)) And IsDate(fgAV.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, fgAV.GetData(e.Row, 0), fgAV.GetData(e.Row, e.Col), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            fgAV.SetData(e.Row, 8, DateDiff(DateInterval.Day, fgAV.GetData(e.Row, 0), fgAV.GetData(e.Row, e.Col), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                        Else
                            fgAV.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 2

                    Dim connection As SqlClient.SqlConnection
                    ' With no connection, the lookup is skipped but the jump to Salida still
                    ' recalculates the row.
                    connection = DbConn()
                    If connection Is Nothing Then
                        GoTo Salida
                    End If

                    Dim cmd As New SqlClient.SqlCommand
                    Try
                    cmd.Connection = connection
                    Dim sql As String
                    sql = ""

                    If fgAV.GetDataDisplay(e.Row, e.Col).Length > 0 Then

                        sql = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                        cmd.CommandText = sql
                        cmd.Parameters.AddWithValue("@serv_id", CStr(fgAV.GetData(e.Row, e.Col)))
                        ' The service's type id is stored in column 22. CDbl turns a missing
                        ' result (Nothing) into 0.
                        fgAV.SetData(e.Row, 22, CDbl(cmd.ExecuteScalar))

                    End If

                    Finally
                        ' The connection is closed in Finally, so it is released even if the query
                        ' or the conversion throws.
                        connection.Close()
                    End Try

                Case 4

                    Dim connection As SqlClient.SqlConnection
                    Dim sql As String
                    Dim strAbrMoneda As String

                    connection = DbConn()
                    If connection Is Nothing Then
                        GoTo Salida
                    End If

                    Dim cmd As New SqlClient.SqlCommand
                    Try
                    cmd.Connection = connection

                    sql = ""
                    strAbrMoneda = ""

                    sql = "SELECT "
                    sql &= "mon_codigo "
                    sql &= "FROM "
                    sql &= "moneda "
                    sql &= "WHERE "
                    sql &= "mon_id = @mon_id"

                    cmd.CommandText = sql
                    If fgAV.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                    ' The lookup only runs when a currency is shown in the cell. Otherwise column
                    ' 5 keeps its previous rate.
                    cmd.Parameters.AddWithValue("@mon_id", CStr(fgAV.GetData(e.Row, e.Col)))
                    strAbrMoneda = cmd.ExecuteScalar

                    ' The rate returned for converting the row's currency code into the event
                    ' currency becomes the row's multiplier for column 19.
                    fgAV.SetData(e.Row, 5, TipoCambioXe(strAbrMoneda, strCodigoMonEvento))
                    End If

                    Finally
                        connection.Close()
                    End Try

                Case 13
                    ' Typing a service percentage makes later recalculations derive the service
                    ' amount from that percentage.
                    fgAV.Rows(e.Row).UserData = False
                Case 14
                    ' Typing a service amount directly makes later recalculations keep that amount
                    ' instead of overwriting it from the percentage.
                    fgAV.Rows(e.Row).UserData = True

            End Select

        End If
Salida:
        ' This runs for every edited column, including when a database lookup was skipped.
        CalculaTotalAV(e.Row)
        fgAV.AutoSizeCols()

    End Sub

    Private Sub fgAV_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles fgAV.KeyDown

        ' Pressing Tab in column 20 of the last row appends a new row. Suppressing the key press
        ' stops the grid from handling the Tab itself, so the cursor lands on the new row that
        ' AddAV selects.
        If e.KeyCode = Keys.Tab AndAlso fgAV.Col = 20 AndAlso fgAV.Row = fgAV.Rows.Count - 1 Then
            e.SuppressKeyPress = True
            AddAV()
        End If

    End Sub

    ''' <summary>
    ''' Recomputes one row from its own cells and writes the results back into columns 10, 12, 14,
    ''' 16, 18 and 19. It then refreshes the overall totals through CalculaTotalesAV. Blank or
    ''' non-numeric inputs count as 0, except the exchange rate, which counts as 1.
    ''' </summary>
    Private Sub CalculaTotalAV(ByVal intRow As Integer)
        Dim dblSubTotal As Double = 0
        Dim dblIva As Double
        Dim dblServicio As Double = 0
        Dim dblIsh As Double
        Dim dblSubTotalCot As Double
        Dim decTipoCambio As Decimal = 0
        Dim dblPrecioUnit As Double = 0
        Dim intCantServ As Integer = 0
        Dim intCantNoches As Integer = 0

        '0 InFecha
        '1 InFechaFin
        '2 slServicio
        '3 txtDescripcion
        '4 slMoneda
        '5 txtTipoCambio
        '6 chkRedondeo
        '7 txtNumPersona
        '8 nudCantNoches
        '9 txtPrecioUnit1  
        '10 txtSubTotal 
        '11 txtPctIva 
        '12 txtIva 
        '13 txtPctServicio 
        '14 txtServicio 
        '15 txtPctIsh 
        '16 txtIsh 
        '17 chkDescEsPorcenta 
        '18 txtPctDesc 
        '19 txtTotalRenglon
        '20  txtCodigoServicio

        If fgAV.GetData(intRow, 5) IsNot Nothing Then
            ' A blank or non-numeric rate falls back to 1, so column 19 then equals column 18.
            If IsNumeric(fgAV.GetData(intRow, 5)) Then
                decTipoCambio = fgAV.GetData(intRow, 5)
            Else
                decTipoCambio = 1
            End If
        Else
            decTipoCambio = 1
        End If

        If fgAV.GetData(intRow, 9) IsNot Nothing Then
            If IsNumeric(fgAV.GetData(intRow, 9)) Then
                dblPrecioUnit = fgAV.GetData(intRow, 9)
            Else
                dblPrecioUnit = 0
            End If
        Else
            dblPrecioUnit = 0
        End If

        ' When the checkbox in column 6 is ticked, the quantity comes from column 7. When it is
        ' cleared, the quantity is fixed at 1, whatever column 7 holds.
        If fgAV.GetData(intRow, 6) = True Then
            If fgAV.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgAV.GetData(intRow, 7)) Then
                    intCantServ = fgAV.GetData(intRow, 7)
                Else
                    intCantServ = 0
                End If
            Else
                intCantServ = 0
            End If
        Else
            intCantServ = 1
        End If

        If fgAV.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgAV.GetData(intRow, 8)) Then
                intCantNoches = fgAV.GetData(intRow, 8)
            Else
                intCantNoches = 0
            End If
        Else
            intCantNoches = 0
        End If

        ' For example, a price of 100 with quantity 2 over 3 nights gives a subtotal of 600. If
        ' the nights cell was never filled because the dates were invalid, the subtotal is 0.
        dblSubTotal = dblPrecioUnit * intCantServ * intCantNoches

        If fgAV.GetData(intRow, 11) IsNot Nothing Then
            If IsNumeric(fgAV.GetData(intRow, 11)) Then
                ' Every percentage applies to the subtotal, not to a running total. A 16 in column
                ' 11 on a subtotal of 600 gives 96.
                dblIva = dblSubTotal * (fgAV.GetData(intRow, 11) / 100)
            Else
                dblIva = 0
            End If
        Else
            dblIva = 0
        End If

        ' The row's UserData is its own flag. The last edit to column 13 or 14 in this row decides
        ' how every later recalculation of the row gets the service amount.
        If Not True.Equals(fgAV.Rows(intRow).UserData) Then

            If fgAV.GetData(intRow, 13) IsNot Nothing Then
                If IsNumeric(fgAV.GetData(intRow, 13)) Then
                    dblServicio = dblSubTotal * (fgAV.GetData(intRow, 13) / 100)
                Else
                    dblServicio = 0
                End If
            Else
                dblServicio = 0
            End If

        Else

            If fgAV.GetData(intRow, 14) IsNot Nothing Then
                ' In the typed-amount mode, an empty column 14 leaves the service amount at 0, and
                ' the value is used without a numeric check.
                dblServicio = fgAV.GetData(intRow, 14)
            End If

        End If

        If fgAV.GetData(intRow, 15) IsNot Nothing Then
            If IsNumeric(fgAV.GetData(intRow, 15)) Then
                dblIsh = dblSubTotal * (fgAV.GetData(intRow, 15) / 100)
            Else
                dblIsh = 0
            End If
        Else
            dblIsh = 0
        End If

        ' Continuing the example, 600 plus 96 IVA plus 10 % service (60) plus an ISH of 0 gives
        ' 756.
        dblSubTotalCot = dblSubTotal + dblIva + dblServicio + dblIsh

        fgAV.SetData(intRow, 10, dblSubTotal)
        fgAV.SetData(intRow, 12, dblIva)
        fgAV.SetData(intRow, 14, dblServicio)
        fgAV.SetData(intRow, 16, dblIsh)
        fgAV.SetData(intRow, 18, dblSubTotalCot)
        ' Column 19 is the row total times the row's exchange rate. With a rate of 20, the 756
        ' above becomes 15120.
        fgAV.SetData(intRow, 19, dblSubTotalCot * decTipoCambio)

        CalculaTotalesAV()

    End Sub

End Class
