' Handles the air-transport rows of the quote grid fgTA: it adds or inserts rows with default
' values, reacts to cell edits, and recomputes each row's amounts. AddTA and InsTA fill a new row
' from the form's date pickers, the event currency dblIdMonEvento and the percent text boxes, and
' number it with the form-level counter intConsecutivo. After every edit, fgTA_AfterEdit runs its
' column-specific work and then calls CalculaTotalTA. That method writes the computed columns and
' calls CalculaTotalesTA. A row's UserData flag, set and cleared in AfterEdit, decides whether
' CalculaTotalTA keeps a typed service amount.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports Syncfusion.Windows.Forms

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    '************************************************************************
    'Variables para tabla de servicio
    '************************************************************************


    '************************************************************************
    'Procedimientos para table de servicio
    '************************************************************************

    Private Sub AddTA()

        ' intConsecutivo is shared with InsTA and only ever grows, so each new row gets a fresh
        ' number in column 21, and deleted rows leave gaps rather than freeing their numbers.
        intConsecutivo += 1

        ' Defaults for the new row: exchange rate 1 in column 5, True in column 6 so that
        ' CalculaTotalTA reads the quantity from column 7, and a quantity of 1.
        fgTA.Rows.Add()
        fgTA.SetData(fgTA.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgTA.SetData(fgTA.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgTA.SetData(fgTA.Rows.Count - 1, 4, dblIdMonEvento)
        fgTA.SetData(fgTA.Rows.Count - 1, 5, 1)
        fgTA.SetData(fgTA.Rows.Count - 1, 6, True)
        fgTA.SetData(fgTA.Rows.Count - 1, 7, 1)
        fgTA.SetData(fgTA.Rows.Count - 1, 21, intConsecutivo)

        ' Day count in column 8: a start on the 1st and an end on the 4th give 3, while the same
        ' day or an end before the start gives 1. If either cell is not a date, column 8 stays
        ' empty, and CalculaTotalTA reads that as 0 days.
        If IsDate(fgTA.GetData(fgTA.Rows.Count - 1, 0)) And IsDate(fgTA.GetData(fgTA.Rows.Count - 1, 1)) Then
            If DateDiff(DateInterval.Day, CType(fgTA.GetData(fgTA.Rows.Count - 1, 0), Date), CType(fgTA.GetData(fgTA.Rows.Count - 1, 1), Date)) > 0 Then
                fgTA.SetData(fgTA.Rows.Count - 1, 8, DateDiff(DateInterval.Day, CType(fgTA.GetData(fgTA.Rows.Count - 1, 0), Date), CType(fgTA.GetData(fgTA.Rows.Count - 1, 1), Date)))
            Else
                fgTA.SetData(fgTA.Rows.Count - 1, 8, 1)
            End If
        End If

        fgTA.SetData(fgTA.Rows.Count - 1, 9, 0)
        fgTA.SetData(fgTA.Rows.Count - 1, 10, 0)

        ' A non-numeric percent box gives 0 rather than failing the conversion.
        If IsNumeric(txtPctIva.Text) Then
            fgTA.SetData(fgTA.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
        Else
            fgTA.SetData(fgTA.Rows.Count - 1, 11, 0)
        End If

        fgTA.SetData(fgTA.Rows.Count - 1, 12, 0)

        If IsNumeric(txtPctServicio.Text) Then
            fgTA.SetData(fgTA.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
        Else
            fgTA.SetData(fgTA.Rows.Count - 1, 13, 0)

        End If

        fgTA.SetData(fgTA.Rows.Count - 1, 14, 0)

        If IsNumeric(txtPctIsh.Text) Then
            fgTA.SetData(fgTA.Rows.Count - 1, 15, 0)
        Else
            fgTA.SetData(fgTA.Rows.Count - 1, 15, 0)
        End If

        fgTA.SetData(fgTA.Rows.Count - 1, 16, 0)
        fgTA.SetData(fgTA.Rows.Count - 1, 17, False)
        fgTA.SetData(fgTA.Rows.Count - 1, 18, 0)
        fgTA.SetData(fgTA.Rows.Count - 1, 19, 0)
        fgTA.SetData(fgTA.Rows.Count - 1, 20, "")

        ' The grid scrolls to the new row and selects its first cell, so the user can type there
        ' at once.
        fgTA.TopRow = fgTA.Rows.Count - 1
        fgTA.Select(fgTA.Rows.Count - 1, 0)

        fgTA.Focus()

        fgTA.AutoSizeCols()

    End Sub

    Private Sub biInsTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biInsTA.Click
        InsTA()
    End Sub


    ''' <summary>
    ''' Inserts above the current row; row 0 is the header, so nothing happens while it is current.
    ''' After Rows.Insert, the new blank row takes index intRowActual and the old row moves down
    ''' one, so every SetData below lands on the new row.
    ''' </summary>
    Private Sub InsTA()
        Dim intRowActual As Integer

        If fgTA.Row > 0 Then

            intRowActual = fgTA.Row
            intConsecutivo += 1

            fgTA.Rows.Insert(fgTA.Row)
            fgTA.SetData(intRowActual, 0, dtFechaInicia.Value)
            fgTA.SetData(intRowActual, 1, dtFechaTermina.Value)
            fgTA.SetData(intRowActual, 4, dblIdMonEvento)
            fgTA.SetData(intRowActual, 5, 1)
            fgTA.SetData(intRowActual, 6, True)
            fgTA.SetData(intRowActual, 7, 1)
            fgTA.SetData(intRowActual, 21, intConsecutivo)

            If IsDate(fgTA.GetData(intRowActual, 0)) And IsDate(fgTA.GetData(intRowActual, 1)) Then
                If DateDiff(DateInterval.Day, CType(fgTA.GetData(intRowActual, 0), Date), CType(fgTA.GetData(intRowActual, 1), Date)) > 0 Then
                    fgTA.SetData(intRowActual, 8, DateDiff(DateInterval.Day, CType(fgTA.GetData(intRowActual, 0), Date), CType(fgTA.GetData(intRowActual, 1), Date)))
                Else
                    fgTA.SetData(intRowActual, 8, 1)
                End If
            End If

            ' The computed columns are zeroed here directly, since this method does not call
            ' CalculaTotalTA.
            fgTA.SetData(intRowActual, 9, 0)
            fgTA.SetData(intRowActual, 10, 0)

            If IsNumeric(txtPctIva.Text) Then
                fgTA.SetData(intRowActual, 11, CDbl(txtPctIva.Text))
            Else
                fgTA.SetData(intRowActual, 11, 0)
            End If

            fgTA.SetData(intRowActual, 12, 0)

            If IsNumeric(txtPctServicio.Text) Then
                fgTA.SetData(intRowActual, 13, CDbl(txtPctServicio.Text))
            Else
                fgTA.SetData(intRowActual, 13, 0)

            End If

            fgTA.SetData(intRowActual, 14, 0)

            If IsNumeric(txtPctIsh.Text) Then
                fgTA.SetData(intRowActual, 15, 0)
            Else
                fgTA.SetData(intRowActual, 15, 0)
            End If

            fgTA.SetData(intRowActual, 16, 0)
            fgTA.SetData(intRowActual, 17, False)
            fgTA.SetData(intRowActual, 18, 0)
            fgTA.SetData(intRowActual, 19, 0)
            fgTA.SetData(intRowActual, 20, "")

            fgTA.TopRow = intRowActual
            fgTA.Select(intRowActual, 0)

            fgTA.Focus()

            fgTA.AutoSizeCols()
        End If

    End Sub


    ''' <summary>
    ''' The header row is never removed. Removing a row does not trigger AfterEdit, so
    ''' CalculaTotalesTA is called here explicitly.
    ''' </summary>
    Private Sub biDelTA_Click(sender As Object, e As EventArgs) Handles biDelTA.Click
        If fgTA.Row > 0 Then
            fgTA.Rows.Remove(fgTA.Row)
            CalculaTotalesTA()
        End If
    End Sub

    '****************************************************************************************
    'Despues de editar tabla de servicios situada en "Monitor de Eventos y otros servicios"
    '****************************************************************************************

    Private Sub fgTA_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTA.AfterEdit

        Dim dbConnN As SqlConnection
        Dim cmd As SqlCommand
        Dim strSQL As String = ""
        Dim strCodigo As String

        ' The header row is skipped for the column-specific work, but the recalculation after End
        ' Select runs for every edit.
        If e.Row > 0 Then

            Select Case e.Col

                ' Editing either date recomputes column 8 with the same rule as AddTA: a positive
                ' day difference, otherwise 1.
                Case 0

                    If IsDate(fgTA.GetData(e.Row, e.Col)) And IsDate(fgTA.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, CType(fgTA.GetData(e.Row, e.Col), Date), CType(fgTA.GetData(e.Row, 1), Date)) > 0 Then
                            fgTA.SetData(e.Row, 8, DateDiff(DateInterval.Day, CType(fgTA.GetData(e.Row, e.Col), Date), CType(fgTA.GetData(e.Row, 1), Date)))
                        Else
                            fgTA.SetData(e.Row, 8, 1)
                        End If
                    End If

                Case 1

                    If IsDate(fgTA.GetData(e.Row, e.Col)) And IsDate(fgTA.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, CType(fgTA.GetData(e.Row, 0), Date), CType(fgTA.GetData(e.Row, e.Col), Date)) > 0 Then
                            fgTA.SetData(e.Row, 8, DateDiff(DateInterval.Day, CType(fgTA.GetData(e.Row, 0), Date), CType(fgTA.GetData(e.Row, e.Col), Date)))
                        Else
                            fgTA.SetData(e.Row, 8, 1)
                        End If
                    End If

                ' A service choice stores its tipserv_id from telrovik_agencia_servicio in column
                ' 22. An empty display value skips the query, leaving column 22 unchanged. If
                ' DbConn returns Nothing, no lookup is made.
                Case 2

                    dbConnN = DbConn()

                    If dbConnN Is Nothing Then

                    Else

                        Try
                        cmd = New SqlCommand

                        cmd.Connection = dbConnN

                        strSQL = ""

                        If fgTA.GetDataDisplay(e.Row, e.Col).Length > 0 Then

                            strSQL = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"

                            cmd.CommandText = strSQL
                            cmd.Parameters.AddWithValue("@serv_id", fgTA.GetData(e.Row, e.Col))
                            fgTA.SetData(e.Row, 22, CDbl(cmd.ExecuteScalar))

                        End If

                        Finally
                        ' The Finally closes the connection even when the query throws.
                        dbConnN.Close()
                        End Try

                    End If

                ' A currency choice looks up its mon_codigo and sets column 5 to TipoCambioXe from
                ' that code to strCodigoMonEvento. The CalculaTotalTA call after End Select then
                ' applies the new rate to column 19.
                Case 4

                    dbConnN = DbConn()

                    If dbConnN Is Nothing Then

                    Else

                        Try
                        cmd = New SqlCommand

                        cmd.Connection = dbConnN

                        strCodigo = ""
                        strSQL = ""

                        strSQL = "SELECT "
                        strSQL = strSQL & "mon_codigo "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "moneda "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "mon_id = @mon_id"

                        cmd.CommandText = strSQL
                        If fgTA.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        cmd.Parameters.AddWithValue("@mon_id", fgTA.GetData(e.Row, e.Col))
                        strCodigo = cmd.ExecuteScalar

                        fgTA.SetData(e.Row, 5, modTELROVIK.TipoCambioXe(strCodigo, strCodigoMonEvento))
                        End If

                        Finally
                        dbConnN.Close()
                        End Try

                    End If


                ' Column 12 gets the two-argument CalculaTotalTA call before the general
                ' one-argument recalculation at the end.
                Case 12

                    CalculaTotalTA(e.Row, True)

                Case 13

                    ' Editing the percent clears the flag, so the service amount is computed from
                    ' column 13 again.
                    fgTA.Rows(e.Row).UserData = False

                Case 14

                    ' Editing the amount sets the flag, so CalculaTotalTA keeps the typed value
                    ' instead of overwriting it from the percent.
                    fgTA.Rows(e.Row).UserData = True

            End Select

        End If

        CalculaTotalTA(e.Row)
        fgTA.AutoSizeCols()

    End Sub

    Private Sub fgTA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgTA.KeyDown

        ' Tab in column 20 of the last row appends a row. SuppressKeyPress stops the key press
        ' from going on to the grid.
        If e.KeyCode = Keys.Tab Then
            If fgTA.Col = 20 AndAlso fgTA.Row = fgTA.Rows.Count - 1 Then
                e.SuppressKeyPress = True
                AddTA()
            End If
        End If

    End Sub


    '*******************
    'Calcular total TA
    '*******************

    Private Sub CalculaTotalTA(ByVal intRow As Integer)

        ' Worked example: cost 100, column 6 True, quantity 2 and 3 days give a base of 600. IVA
        ' at 16 adds 96, service at 10 adds 60 and ISH at 0 adds 0, for a total of 756. At a
        ' column 5 rate of 18.5, column 19 gets 13986.
        Dim blnSrv As Boolean
        Dim dblPctServ As Double
        Dim dblIva As Double
        Dim dblIsh As Double
        Dim dblCantServ As Double
        Dim decTipoCambio As Decimal
        Dim dblCosto As Double
        Dim intDias As Integer
        Dim intCant As Integer
        Dim dblTotal As Double
        Dim dblTotalNeto As Double

        decTipoCambio = Nothing
        dblCosto = 0
        dblPctServ = 0
        dblIva = 0
        dblIsh = 0
        dblTotal = 0
        dblTotalNeto = 0
        intCant = 0
        intDias = 0
        blnSrv = False

        ' An empty or non-numeric exchange rate counts as 1, so column 19 then equals column 18.
        If fgTA.GetData(intRow, 5) Is Nothing Then
            decTipoCambio = 1
        Else
            If IsNumeric(fgTA.GetData(intRow, 5)) Then
                decTipoCambio = CType(fgTA.GetData(intRow, 5), Decimal)
            Else
                decTipoCambio = 1
            End If
        End If

        If fgTA.GetData(intRow, 9) Is Nothing Then
            dblCosto = 0
        Else
            If IsNumeric(fgTA.GetData(intRow, 9)) Then
                dblCosto = CDbl(fgTA.GetData(intRow, 9))
            Else
                dblCosto = 0
            End If
        End If

        ' When column 6 is not True, the quantity in column 7 is ignored and counted as 1.
        If fgTA.GetData(intRow, 6) = True Then

            If fgTA.GetData(intRow, 7) Is Nothing Then
                intCant = 0
            Else
                If IsNumeric(fgTA.GetData(intRow, 7)) Then
                    intCant = CInt(fgTA.GetData(intRow, 7))
                Else
                    intCant = 0
                End If
            End If
        Else
            intCant = 1
        End If


        If fgTA.GetData(intRow, 8) Is Nothing Then
            intDias = 0
        Else
            If IsNumeric(fgTA.GetData(intRow, 8)) Then
                intDias = CInt(fgTA.GetData(intRow, 8))
            Else
                intDias = 0
            End If
        End If

        ' Any empty or non-numeric cost, quantity or day count makes the base 0, and with it every
        ' percent-based amount.
        dblCantServ = dblCosto * intCant * intDias

        If fgTA.GetData(intRow, 11) Is Nothing Then
            dblIva = 0
        Else
            If IsNumeric(fgTA.GetData(intRow, 11)) Then
                ' Each percent is applied to the base, not compounded: IVA, service and ISH are
                ' all percents of dblCantServ.
                dblIva = CDbl(dblCantServ * (fgTA.GetData(intRow, 11) / 100))
            Else
                dblIva = 0
            End If
        End If

        ' When the last edit was to column 14, the service charge typed there is kept instead of
        ' being recomputed from the percent in column 13. The flag is the row's UserData, so it
        ' stays set for that row until its column 13 is edited again.
        If Not True.Equals(fgTA.Rows(intRow).UserData) Then
            If fgTA.GetData(intRow, 13) Is Nothing Then
                dblPctServ = 0
            Else
                If IsNumeric(fgTA.GetData(intRow, 13)) Then
                    dblPctServ = CDbl(dblCantServ * (fgTA.GetData(intRow, 13) / 100))
                Else
                    dblPctServ = 0
                End If
            End If
        Else
            ' With the flag set and column 14 empty, the service amount stays 0.
            If Not fgTA.GetData(intRow, 14) Is Nothing Then
                dblPctServ = CDbl(fgTA.GetData(intRow, 14))
            End If
        End If

        If fgTA.GetData(intRow, 15) Is Nothing Then
            dblIsh = 0
        Else
            If IsNumeric(fgTA.GetData(intRow, 15)) Then
                dblIsh = CDbl(dblCantServ * (fgTA.GetData(intRow, 15) / 100))
            Else
                dblIsh = 0
            End If
        End If

        ' Column 14 is overwritten with the computed service amount on every recalculation, so
        ' without the UserData flag a typed amount would be lost at the next edit.
        dblTotal = dblCantServ + dblIva + dblPctServ + dblIsh
        fgTA.SetData(intRow, 10, dblCantServ)
        fgTA.SetData(intRow, 12, dblIva)
        fgTA.SetData(intRow, 14, dblPctServ)
        fgTA.SetData(intRow, 16, dblIsh)
        fgTA.SetData(intRow, 18, dblTotal)

        ' Column 19 is the row total converted by the column 5 rate; column 18 stays in the row's
        ' own currency.
        fgTA.SetData(intRow, 19, dblTotal * decTipoCambio)

        ' CalculaTotalesTA runs after every row recalculation, so the grid-wide totals follow each
        ' edit.
        CalculaTotalesTA()

    End Sub

End Class
