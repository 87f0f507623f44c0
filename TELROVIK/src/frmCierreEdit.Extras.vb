' Manages the extra-services grid fgExt. Rows are appended by AddExtra, which also runs when Tab
' is pressed in column 20 of the last row. Rows are inserted above the current row by InsExtra.
' Both seed the row with the form's dates, the event currency, the tax percentages and a shared
' running number in column 21. Edits recompute the day count in column 8, and changing column 2
' fetches the service type and a service-only flag into columns 22 and 23. Changing column 4
' fetches an exchange rate into column 5, and a true column 23 locks columns 10 to 16 in
' BeforeEdit.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

#Region "Servicios Extras"
    Private Sub AddExtra()
        ' intConsecutivo is shared with InsExtra, so every added or inserted row gets a new number
        ' in column 21 no matter where it lands.
        intConsecutivo = intConsecutivo + 1
        fgExt.Rows.Add()
        ' The target row is recomputed as Rows.Count - 1 on each call, because the new row is
        ' always the last one.
        fgExt.SetData(fgExt.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgExt.SetData(fgExt.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgExt.SetData(fgExt.Rows.Count - 1, 4, dblIdMonEvento)
        fgExt.SetData(fgExt.Rows.Count - 1, 5, 1)
        fgExt.SetData(fgExt.Rows.Count - 1, 6, True)
        fgExt.SetData(fgExt.Rows.Count - 1, 7, 1)
        fgExt.SetData(fgExt.Rows.Count - 1, 21, intConsecutivo)
        fgExt.SetData(fgExt.Rows.Count - 1, 23, False)
        ' Column 8 is filled only when both cells hold dates. Start on the 1st and end on the 4th
        ' gives 3; the same day or an end before the start gives 1, so the count is never below 1.
        If IsDate(fgExt.GetData(fgExt.Rows.Count - 1, 0)) = True And IsDate(fgExt.GetData(fgExt.Rows.Count - 1, 1)) = True Then
            If DateDiff(DateInterval.Day, fgExt.GetData(fgExt.Rows.Count - 1, 0), fgExt.GetData(fgExt.Rows.Count - 1, 1)) > 0 Then
                fgExt.SetData(fgExt.Rows.Count - 1, 8, DateDiff(DateInterval.Day, fgExt.GetData(fgExt.Rows.Count - 1, 0), fgExt.GetData(fgExt.Rows.Count - 1, 1)))
            Else
                fgExt.SetData(fgExt.Rows.Count - 1, 8, 1)
            End If
        End If
        fgExt.SetData(fgExt.Rows.Count - 1, 9, 0)
        fgExt.SetData(fgExt.Rows.Count - 1, 10, 0)
        ' Percentage text that is not numeric is stored as 0 rather than passed to CDbl, which
        ' would throw on it.
        If IsNumeric(txtPctIva.Text) Then
            fgExt.SetData(fgExt.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
        Else
            fgExt.SetData(fgExt.Rows.Count - 1, 11, 0)
        End If
        fgExt.SetData(fgExt.Rows.Count - 1, 12, 0)
        If IsNumeric(txtPctServicio.Text) Then
            fgExt.SetData(fgExt.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
        Else
            fgExt.SetData(fgExt.Rows.Count - 1, 13, 0)
        End If
        fgExt.SetData(fgExt.Rows.Count - 1, 14, 0)
        If IsNumeric(txtPctIsh.Text) Then
            fgExt.SetData(fgExt.Rows.Count - 1, 15, CDbl(txtPctIsh.Text))
        Else
            fgExt.SetData(fgExt.Rows.Count - 1, 15, 0)
        End If
        fgExt.SetData(fgExt.Rows.Count - 1, 16, 0)
        fgExt.SetData(fgExt.Rows.Count - 1, 17, False)
        fgExt.SetData(fgExt.Rows.Count - 1, 18, 0)
        fgExt.SetData(fgExt.Rows.Count - 1, 19, 0)
        fgExt.SetData(fgExt.Rows.Count - 1, 20, "")
        ' Scrolling to, selecting and focusing the new row lets the user start typing in its first
        ' column straight away.
        fgExt.TopRow = fgExt.Rows.Count - 1
        fgExt.Select(fgExt.Rows.Count - 1, 0)
        fgExt.Focus()
        fgExt.AutoSizeCols()
    End Sub

    Private Sub biInsExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biInsExt.Click
        InsExtra()
    End Sub

    Private Sub InsExtra()
        ' Row 0 is never targeted, so nothing is inserted when no data row is selected.
        If fgExt.Row > 0 Then
            Dim intRenglon As Integer
            ' The index is captured before Insert, which puts a blank row at that index and pushes
            ' the current row down, so intRenglon then refers to the new row.
            intRenglon = fgExt.Row
            intConsecutivo = intConsecutivo + 1
            fgExt.Rows.Insert(fgExt.Row)
            fgExt.SetData(intRenglon, 0, dtFechaInicia.Value)
            fgExt.SetData(intRenglon, 1, dtFechaTermina.Value)
            fgExt.SetData(intRenglon, 4, dblIdMonEvento)
            fgExt.SetData(intRenglon, 5, 1)
            fgExt.SetData(intRenglon, 6, True)
            fgExt.SetData(intRenglon, 7, 1)
            fgExt.SetData(intRenglon, 21, intConsecutivo)
            fgExt.SetData(intRenglon, 23, False)
            ' This is the same day-count rule as AddExtra: a positive difference is kept, and
            ' anything else becomes 1.
            If IsDate(fgExt.GetData(intRenglon, 0)) = True And IsDate(fgExt.GetData(intRenglon, 1)) = True Then
                If DateDiff(DateInterval.Day, fgExt.GetData(intRenglon, 0), fgExt.GetData(intRenglon, 1)) > 0 Then
                    fgExt.SetData(intRenglon, 8, DateDiff(DateInterval.Day, fgExt.GetData(intRenglon, 0), fgExt.GetData(intRenglon, 1)))
                Else
                    fgExt.SetData(intRenglon, 8, 1)
                End If
            End If
            fgExt.SetData(intRenglon, 9, 0)
            fgExt.SetData(intRenglon, 10, 0)
            If IsNumeric(txtPctIva.Text) Then
                fgExt.SetData(intRenglon, 11, CDbl(txtPctIva.Text))
            Else
                fgExt.SetData(intRenglon, 11, 0)
            End If
            fgExt.SetData(intRenglon, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                fgExt.SetData(intRenglon, 13, CDbl(txtPctServicio.Text))
            Else
                fgExt.SetData(intRenglon, 13, 0)
            End If
            fgExt.SetData(intRenglon, 14, 0)
            If IsNumeric(txtPctIsh.Text) Then
                fgExt.SetData(intRenglon, 15, CDbl(txtPctIsh.Text))
            Else
                fgExt.SetData(intRenglon, 15, 0)
            End If
            fgExt.SetData(intRenglon, 16, 0)
            fgExt.SetData(intRenglon, 17, False)
            fgExt.SetData(intRenglon, 18, 0)
            fgExt.SetData(intRenglon, 19, 0)
            fgExt.SetData(intRenglon, 20, "")
            fgExt.TopRow = intRenglon
            fgExt.Select(intRenglon, 0)
            fgExt.Focus()
            fgExt.AutoSizeCols()
        End If
    End Sub

    Private Sub biDelExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelExt.Click
        If fgExt.Row > 0 Then
            ' The totals are recalculated right after removal so they never include the deleted
            ' row.
            fgExt.Rows.Remove(fgExt.Row)
            CalculaTotalesExtras()
        End If
    End Sub

#End Region

#Region "grid servicios extras"

    Private Sub fgExt_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) _
    Handles fgExt.BeforeEdit
        If e.Row > 0 Then
            ' A row marked service-only in column 23 cannot have columns 10 to 16 edited.
            ' Cancelling here stops the editor from opening at all.
            If fgExt.GetData(e.Row, 23) = True Then
                Select Case e.Col
                    Case 10, 11, 12, 13, 14, 15, 16
                        e.Cancel = True
                End Select
            End If
        End If
    End Sub

    Private Sub fgExt_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) _
    Handles fgExt.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 0
                    ' Columns 0 and 1 share one rule. Whichever date was just edited, column 8
                    ' becomes the positive day difference, or 1, and it is left alone if either
                    ' cell is not a date.
                    If IsDate(fgExt.GetData(e.Row, e.Col)) = True And IsDate(fgExt.GetData(e.Row, 1)) = True Then
                        If DateDiff(DateInterval.Day, fgExt.GetData(e.Row, e.Col), fgExt.GetData(e.Row, 1)) > 0 Then
                            fgExt.SetData(e.Row, 8, DateDiff(DateInterval.Day, fgExt.GetData(e.Row, e.Col), fgExt.GetData(e.Row, 1)))
                        Else
                            fgExt.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 1
                    If IsDate(fgExt.GetData(e.Row, e.Col)) = True And IsDate(fgExt.GetData(e.Row, 0)) = True Then
                        If DateDiff(DateInterval.Day, fgExt.GetData(e.Row, 0), fgExt.GetData(e.Row, e.Col)) > 0 Then
                            fgExt.SetData(e.Row, 8, DateDiff(DateInterval.Day, fgExt.GetData(e.Row, 0), fgExt.GetData(e.Row, e.Col)))
                        Else
                            fgExt.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 2
                    ' If DbConn gives Nothing the lookup is skipped, but the row total below still
                    ' runs. The Finally closes the connection even when a query throws.
                    Dim cnn As SqlConnection = DbConn()
                    If cnn IsNot Nothing Then
                        Try
                        Dim cmd As New SqlClient.SqlCommand
                        cmd.Connection = cnn
                        Dim strSql As String
                        strSql = ""
                        ' If the service cell shows no text, columns 22 and 23 are cleared, so
                        ' columns 10 to 16 are no longer locked.
                        If fgExt.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            ' The service id is passed as a parameter, and the same parameter is
                            ' reused by both queries below.
                            cmd.Parameters.AddWithValue("@serv_id", CStr(fgExt.GetData(e.Row, e.Col)))
                            strSql = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                            cmd.CommandText = strSql
                            ' Column 22 gets the service's type id and column 23 its service-only
                            ' flag. Column 23 then drives the lock in BeforeEdit.
                            fgExt.SetData(e.Row, 22, CDbl(cmd.ExecuteScalar))
                            strSql = "SELECT serv_solo_servicio FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                            cmd.CommandText = strSql
                            fgExt.SetData(e.Row, 23, CBool(cmd.ExecuteScalar))
                        Else
                            fgExt.SetData(e.Row, 22, Nothing)
                            fgExt.SetData(e.Row, 23, False)
                        End If
                        Finally
                        cnn.Close()
                        End Try
                    End If
                Case 4
                    Dim cnn As SqlConnection = DbConn()
                    If cnn IsNot Nothing Then
                        Try
                        Dim cmd As New SqlClient.SqlCommand
                        cmd.Connection = cnn
                        Dim strSql As String
                        Dim mon_codigo As String
                        strSql = ""
                        mon_codigo = ""
                        strSql = "SELECT "
                        strSql = strSql & "mon_codigo "
                        strSql = strSql & "FROM "
                        strSql = strSql & "moneda "
                        strSql = strSql & "WHERE "
                        strSql = strSql & "mon_id = @mon_id"
                        ' The exchange rate is fetched only when a currency is shown. The
                        ' currency's code is read from moneda, and the rate from that code to
                        ' strCodigoMonEvento is stored in column 5.
                        If fgExt.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            cmd.Parameters.AddWithValue("@mon_id", CStr(fgExt.GetData(e.Row, e.Col)))
                            cmd.CommandText = strSql
                            mon_codigo = CStr(cmd.ExecuteScalar())
                            fgExt.SetData(e.Row, 5, TipoCambioXe(mon_codigo, strCodigoMonEvento))
                        End If
                        Finally
                        cnn.Close()
                        End Try
                    End If
                Case 13
                    ' An edit of column 13 clears the row's UserData, and an edit of column 14
                    ' sets it to True. This keeps a per-row marker of which of the two was edited
                    ' last, outside the grid cells.
                    fgExt.Rows(e.Row).UserData = Nothing
                Case 14
                    fgExt.Rows(e.Row).UserData = True
            End Select
        End If
        ' This runs after every edit, including edits of columns not listed above, so the row
        ' total always reflects the latest cell values.
        CalculaTotalExtras(e.Row)
        fgExt.AutoSizeCols()
    End Sub

    Private Sub fgExt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles fgExt.KeyDown
        If e.KeyCode = Keys.Tab Then
            ' Pressing Tab in the last column of the last row appends a new row. SuppressKeyPress
            ' stops the grid from also handling that Tab.
            If fgExt.Col = 20 Then
                If fgExt.Row = fgExt.Rows.Count - 1 Then
                    e.SuppressKeyPress = True
                    AddExtra()
                End If
            End If
        End If
    End Sub
#End Region

End Class
