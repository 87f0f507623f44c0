' Manages the food lines of a quotation in the fgAlim grid: AddAlim appends a row and InsAlim
' inserts one above the selected row, both filling defaults from the form's date pickers, event
' currency and percentage text boxes. Each edit goes through fgAlim_AfterEdit, which refreshes the
' day count, looks up a service type or currency code in the database, and sets a per-row service
' flag in UserData. It then calls CalculaTotalAlim for that row. CalculaTotalAlim writes the row's
' amounts and finally calls CalculaTotalesAlim. The shared counter intConsecutivo numbers new rows
' in column 21 across both add paths.
Imports System.Drawing.Color
Imports System.Data.SqlClient
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region " Alimentos "
    ''' <summary>
    ''' Appends a row at the end of the grid. intConsecutivo is increased before it is written, so
    ''' each new row gets the next number. Removing rows never lowers the counter, so the numbers
    ''' can have gaps.
    ''' </summary>
    Private Sub AddAlim()
        intConsecutivo += 1
        fgAlim.Rows.Add()
        ' Rows.Count - 1 is the row just added. The defaults are: start and end dates from the
        ' pickers, the event currency in column 4, exchange rate 1 in column 5, the flag in column
        ' 6 set to True, and quantity 1 in column 7.
        fgAlim.SetData(fgAlim.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 4, dblIdMonEvento)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 5, 1)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 6, True)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 7, 1)

        'Columna ConsecAlim
        fgAlim.SetData(fgAlim.Rows.Count - 1, 21, intConsecutivo)
        '-----------------------------------------------------------------------
        If IsDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 0)) And IsDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 1)) Then
            ' Column 8 holds the whole days between start and end, for example the 10th to the
            ' 13th gives 3. The same day, or an end before the start, gives 1, so a row never
            ' starts with zero days.
            If DateDiff(DateInterval.Day, CDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 0)), CDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 1))) > 0 Then
                fgAlim.SetData(fgAlim.Rows.Count - 1, 8, DateDiff(DateInterval.Day, CDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 0)), CDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 1))))
            Else
                fgAlim.SetData(fgAlim.Rows.Count - 1, 8, 1)
            End If
        End If
        ' The amount columns start at 0, and CalculaTotalAlim is not called here, so columns 10 to
        ' 19 stay 0 until the row is edited.
        fgAlim.SetData(fgAlim.Rows.Count - 1, 9, 0)  'Costo
        fgAlim.SetData(fgAlim.Rows.Count - 1, 10, 0)  'Total Costo
        ' The row takes the form's IVA percentage when the text is numeric, for example "16" gives
        ' 16, and 0 otherwise.
        If IsNumeric(txtPctIva.Text) Then
            fgAlim.SetData(fgAlim.Rows.Count - 1, 11, CDbl(txtPctIva.Text))  'PctIva
        Else
            fgAlim.SetData(fgAlim.Rows.Count - 1, 11, 0)  'PctIva
        End If
        fgAlim.SetData(fgAlim.Rows.Count - 1, 12, 0)  'MontoIva
        ' The service percentage follows the same rule as IVA, taken from txtPctServicio.
        If IsNumeric(txtPctServicio.Text) Then
            fgAlim.SetData(fgAlim.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))  'PctServ
        Else
            fgAlim.SetData(fgAlim.Rows.Count - 1, 13, 0)  'PctServ
        End If
        fgAlim.SetData(fgAlim.Rows.Count - 1, 14, 0)  'MontoServ
        If IsNumeric(txtPctIsh.Text) Then
            fgAlim.SetData(fgAlim.Rows.Count - 1, 15, 0)  'PctIsh
        Else
            fgAlim.SetData(fgAlim.Rows.Count - 1, 15, 0)  'PctIsh
        End If
        fgAlim.SetData(fgAlim.Rows.Count - 1, 16, 0)  'MontoIsh
        fgAlim.SetData(fgAlim.Rows.Count - 1, 17, False)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 18, 0)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 19, 0)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 20, "") 'Observaciones Linea 1229
        ' Scrolls the new row to the top, selects its first column and focuses the grid, so the
        ' user can start typing at once.
        fgAlim.TopRow = fgAlim.Rows.Count - 1
        fgAlim.Select(fgAlim.Rows.Count - 1, 0)
        fgAlim.Focus()
        fgAlim.AutoSizeCols()

    End Sub

    Private Sub biInsAlim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biInsAlim.Click
        InsAlim()
    End Sub

    ''' <summary>
    ''' Works only when a data row is selected, since row 0 is treated as the header throughout.
    ''' intRow is captured first because Rows.Insert pushes the selected row down to intRow + 1, and
    ''' the new row takes its index.
    ''' </summary>
    Private Sub InsAlim()
        Dim intRow As Integer

        If fgAlim.Row > 0 Then
            intRow = fgAlim.Row
            intConsecutivo += 1
            fgAlim.Rows.Insert(fgAlim.Row)

            fgAlim.SetData(intRow, 0, dtFechaInicia.Value)
            fgAlim.SetData(intRow, 1, dtFechaTermina.Value)
            fgAlim.SetData(intRow, 4, dblIdMonEvento)
            fgAlim.SetData(intRow, 5, 1)
            fgAlim.SetData(intRow, 6, True)
            fgAlim.SetData(intRow, 7, 1)

            'Columna ConsecAlim 
            fgAlim.SetData(intRow, 21, intConsecutivo)
            '-----------------------------------------------------------------------
            If IsDate(fgAlim.GetData(intRow, 0)) And IsDate(fgAlim.GetData(intRow, 1)) Then
                If DateDiff(DateInterval.Day, CDate(fgAlim.GetData(intRow, 0)), CDate(fgAlim.GetData(intRow, 1))) > 0 Then
                    fgAlim.SetData(intRow, 8, DateDiff(DateInterval.Day, CDate(fgAlim.GetData(intRow, 0)), CDate(fgAlim.GetData(intRow, 1))))
                Else
                    fgAlim.SetData(intRow, 8, 1)
                End If
            End If
            fgAlim.SetData(intRow, 9, 0)  'Costo
            fgAlim.SetData(intRow, 10, 0)  'Total Costo
            If IsNumeric(txtPctIva.Text) Then
                fgAlim.SetData(intRow, 11, CDbl(txtPctIva.Text))  'PctIva
            Else
                fgAlim.SetData(intRow, 11, 0)  'PctIva
            End If
            fgAlim.SetData(intRow, 12, 0)  'MontoIva
            If IsNumeric(txtPctServicio.Text) Then
                fgAlim.SetData(intRow, 13, CDbl(txtPctServicio.Text))  'PctServ
            Else
                fgAlim.SetData(intRow, 13, 0)  'PctServ
            End If
            fgAlim.SetData(intRow, 14, 0)  'MontoServ
            If IsNumeric(txtPctIsh.Text) Then
                fgAlim.SetData(intRow, 15, 0)  'PctIsh
            Else
                fgAlim.SetData(intRow, 15, 0)  'PctIsh
            End If
            fgAlim.SetData(intRow, 16, 0)  'MontoIsh
            fgAlim.SetData(intRow, 17, False)
            fgAlim.SetData(intRow, 18, 0)
            fgAlim.SetData(intRow, 19, 0)
            fgAlim.SetData(intRow, 20, "") 'Observaciones Linea 1229
            ' The insert ends like AddAlim, showing and selecting the new row, with the numbering
            ' and defaults above.
            fgAlim.TopRow = intRow
            fgAlim.Select(intRow, 0)
            fgAlim.Focus()
            fgAlim.AutoSizeCols()
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected data row; the header row is never removed. The totals are recomputed
    ''' because that row's amounts no longer count.
    ''' </summary>
    Private Sub biDelAlim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelAmin.Click
        If fgAlim.Row > 0 Then
            fgAlim.Rows.Remove(fgAlim.Row)
            CalculaTotalesAlim()
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the edited column, then always recomputes the edited row's amounts and refits
    ''' the column widths.
    ''' </summary>
    Private Sub fgAlim_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgAlim.AfterEdit
        Dim cnTelrovik As SqlClient.SqlConnection
        Dim cmdTelrovik As SqlClient.SqlCommand
        Dim strSQL As String
        Dim strCodigo As String

        If e.Row > 0 Then
            Select Case e.Col
                Case 0
                    ' An edit to either date recomputes the days with the same rule as AddAlim.
                    ' The check runs only when both cells hold dates.
                    If IsDate(fgAlim.GetData(e.Row, e.Col)) And IsDate(fgAlim.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, CDate(fgAlim.GetData(e.Row, e.Col)), CDate(fgAlim.GetData(e.Row, 1))) > 0 Then
                            fgAlim.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgAlim.GetData(e.Row, e.Col)), CDate(fgAlim.GetData(e.Row, 1))))
                        Else
                            fgAlim.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 1
                    ' This is the mirror case for the end date; the start date is read from column
                    ' 0.
                    If IsDate(fgAlim.GetData(e.Row, e.Col)) And IsDate(fgAlim.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, CDate(fgAlim.GetData(e.Row, 0)), CDate(fgAlim.GetData(e.Row, e.Col))) > 0 Then
                            fgAlim.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgAlim.GetData(e.Row, 0)), CDate(fgAlim.GetData(e.Row, e.Col))))
                        Else
                            fgAlim.SetData(e.Row, 8, 1)
                        End If
                    End If

                ' Looks up tipserv_id for the chosen serv_id with a parameterized query and stores
                ' it in column 22 as a Double. When no row matches, ExecuteScalar returns Nothing,
                ' which CDbl turns into 0.
                Case 2
                    cnTelrovik = DbConn()

                    ' If DbConn returns Nothing, the edit is not looked up, and only the
                    ' recalculation below runs.
                    If Not cnTelrovik Is Nothing Then
                        Try
                        cmdTelrovik = New SqlClient.SqlCommand
                        cmdTelrovik.Connection = cnTelrovik

                        strCodigo = ""
                        strSQL = ""

                        If fgAlim.GetDataDisplay(e.Row, e.Col).Length > 0 Then

                            strSQL = "SELECT " & _
                            "tipserv_id FROM telrovik_agencia_servicio " & _
                            "WHERE serv_id = @serv_id"

                            cmdTelrovik.CommandText = strSQL
                            cmdTelrovik.Parameters.AddWithValue("@serv_id", fgAlim.GetData(e.Row, e.Col))
                            fgAlim.SetData(e.Row, 22, CDbl(cmdTelrovik.ExecuteScalar))

                        End If

                        Finally
                        ' The connection is closed in Finally, so it is released even when the
                        ' query or the conversion throws.
                        cnTelrovik.Close()
                        End Try
                    End If

                ' A currency change reads mon_code for the chosen mon_id. It passes that code and
                ' strCodigoMonEvento to TipoCambioXe and stores the result as the row's rate in
                ' column 5. CalculaTotalAlim multiplies the client cost by that rate for column
                ' 19.
                Case 4
                    cnTelrovik = DbConn()

                    If Not cnTelrovik Is Nothing Then
                        Try
                        cmdTelrovik = New SqlClient.SqlCommand
                        cmdTelrovik.Connection = cnTelrovik

                        strCodigo = ""
                        strSQL = ""

                        strSQL = "SELECT "
                        strSQL = strSQL & "mon_codigo "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "moneda "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "mon_id = @mon_id"

                        cmdTelrovik.CommandText = strSQL
                        If fgAlim.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        cmdTelrovik.Parameters.AddWithValue("@mon_id", fgAlim.GetData(e.Row, e.Col))
                        strCodigo = CStr(cmdTelrovik.ExecuteScalar)

                        fgAlim.SetData(e.Row, 5, TipoCambioXe(strCodigo, strCodigoMonEvento))
                        End If

                        Finally
                        cnTelrovik.Close()
                        End Try
                    End If

                ' Sets the per-row service flag that CalculaTotalAlim reads. Editing the
                ' percentage clears it, and editing the amount sets it.
                Case 13
                     fgAlim.Rows(e.Row).UserData = False
                Case 14
                     fgAlim.Rows(e.Row).UserData = True

            End Select
        End If

        CalculaTotalAlim(e.Row)
        fgAlim.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' Tab on column 20 of the last row appends a new row instead of leaving that cell.
    ''' SuppressKeyPress stops the grid from also handling the Tab.
    ''' </summary>
    Private Sub fgAlim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgAlim.KeyDown
        If e.KeyCode = Keys.Tab Then
            If (fgAlim.Col = 20) AndAlso (fgAlim.Row = fgAlim.Rows.Count - 1) Then
                e.SuppressKeyPress = True
                AddAlim()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes one row. A missing or non-numeric exchange rate counts as 1, and a missing or
    ''' non-numeric cost, quantity or day count counts as 0.
    ''' </summary>
    Private Sub CalculaTotalAlim(ByVal intRow As Integer)
        Dim dblTotalCosto As Double = 0
        Dim dblMontoTotal As Double = 0
        Dim dblIva As Double = 0
        Dim dblServicio As Double = 0
        Dim dblIsh As Double = 0
        Dim dblCosto As Double = 0

        Dim TipoCambio As Decimal = 0
        Dim intDias As Integer = 0
        Dim intCantBoletos As Integer = 0

        If fgAlim.GetData(intRow, 5) IsNot Nothing Then
            If IsNumeric(fgAlim.GetData(intRow, 5)) Then
                TipoCambio = CDec(fgAlim.GetData(intRow, 5))
            Else
                TipoCambio = 1
            End If
        Else
            TipoCambio = 1
        End If



        If fgAlim.GetData(intRow, 9) IsNot Nothing Then
            If IsNumeric(fgAlim.GetData(intRow, 9)) Then
                dblCosto = fgAlim.GetData(intRow, 9)
            Else
                dblCosto = 0
            End If
        Else
            dblCosto = 0
        End If

        ' When column 6 is True, the quantity in column 7 is used; when it is False, the quantity
        ' counts as 1.
        If fgAlim.GetData(intRow, 6) = True Then
            If fgAlim.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgAlim.GetData(intRow, 7)) Then
                    intCantBoletos = fgAlim.GetData(intRow, 7)
                Else
                    intCantBoletos = 0
                End If
            Else
                intCantBoletos = 0
            End If
        Else
            intCantBoletos = 1
        End If

        If fgAlim.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgAlim.GetData(intRow, 8)) Then
                intDias = fgAlim.GetData(intRow, 8)
            Else
                intDias = 0
            End If
        Else
            intDias = 0
        End If
                
        ' For example, a cost of 100, quantity 2 and 3 days gives a total cost of 600.
        dblTotalCosto = dblCosto * intCantBoletos * intDias

        If fgAlim.GetData(intRow, 11) IsNot Nothing Then 'Porcentaje Iva
            If IsNumeric(fgAlim.GetData(intRow, 11)) Then
                ' The IVA amount is the total cost times the percentage over 100; 16 on 600 gives
                ' 96.
                dblIva = dblTotalCosto * (fgAlim.GetData(intRow, 11) / 100)
            Else
                dblIva = 0
            End If
        Else
            dblIva = 0
        End If

        ' The flag is kept per row in its UserData. After an edit in column 14 the service
        ' amount is taken as typed, and after an edit in column 13 it is recomputed from the
        ' percentage.
        If Not True.Equals(fgAlim.Rows(intRow).UserData) Then
            If fgAlim.GetData(intRow, 13) IsNot Nothing Then 'Porcentaje servicio
                If IsNumeric(fgAlim.GetData(intRow, 13)) Then
                    dblServicio = dblTotalCosto * (fgAlim.GetData(intRow, 13) / 100)
                Else
                    dblServicio = 0
                End If
            Else
                dblServicio = 0
            End If
        Else
            ' With the flag set, the amount typed in column 14 is kept as is. If the cell is
            ' empty, the service amount stays 0.
            If fgAlim.GetData(intRow, 14) IsNot Nothing Then
                dblServicio = fgAlim.GetData(intRow, 14)
            End If
        End If
        

        If fgAlim.GetData(intRow, 15) IsNot Nothing Then 'Porcentaje Ish
            If IsNumeric(fgAlim.GetData(intRow, 15)) Then
                ' The ISH amount is computed from column 15 the same way as IVA.
                dblIsh = dblTotalCosto * (fgAlim.GetData(intRow, 15) / 100)
            Else
                dblIsh = 0
            End If
        Else
            dblIsh = 0
        End If

        ' Continuing the example with 10 percent service and 0 ISH: 600 + 96 + 60 + 0 = 756.
        ' Column 19 then receives 756 times the rate, for example 13986 at a rate of 18.5.
        dblMontoTotal = dblTotalCosto + dblIva + dblServicio + dblIsh

        fgAlim.SetData(intRow, 10, dblTotalCosto)  'Total Costo
        fgAlim.SetData(intRow, 12, dblIva)  'MontoIva
        fgAlim.SetData(intRow, 14, dblServicio)  'MontoServ
        fgAlim.SetData(intRow, 16, dblIsh)  'MontoIsh
        fgAlim.SetData(intRow, 18, dblMontoTotal)  'Costo Cliente
        fgAlim.SetData(intRow, 19, dblMontoTotal * TipoCambio)

        ' Runs after the row's cells are written, so the totals include this row's new amounts.
        CalculaTotalesAlim()

    End Sub


#End Region

End Class
