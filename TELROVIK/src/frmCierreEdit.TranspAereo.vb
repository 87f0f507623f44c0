' Keeps the rows of the fgTA grid and their figures: AddTA appends a row and InsTA inserts one
' above the selected row, both filling it with defaults from the form's date pickers, event
' currency and percentage boxes. After each cell edit, fgTA_AfterEdit updates the row's dependent
' cells, looking some of them up in the database, and then calls CalculaTotalTA. CalculaTotalTA
' derives the row's amounts from its cells and then calls CalculaTotalesTA, which the delete
' handler also calls. The form-level counter intConsecutivo is shared by both row-adding methods.
Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends a blank row at the end of fgTA and fills its defaults, the same as InsTA but always
    ''' at the last row; fgTA_KeyDown calls it when the user tabs past the last cell.
    ''' </summary>
    Private Sub AddTA()

        ' Each new row, added or inserted, takes the next value of intConsecutivo, which is stored
        ' in column 21.
        intConsecutivo += 1
        Me.fgTA.Rows.Add()
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 0, Me.dtFechaInicia.Value)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 1, Me.dtFechaTermina.Value)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 4, Me.dblIdMonEvento)
        ' Column 5 starts at 1, so column 19 equals column 18 until a currency is chosen in column
        ' 4.
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 5, 1)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 6, True)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 7, 1)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 21, Me.intConsecutivo)

        ' Column 8 holds the whole days from column 0 to column 1, with a minimum of 1. For
        ' example, the 10th to the 13th gives 3, while the same day or an end before the start
        ' gives 1.
        If IsDate(Me.fgTA.GetData(Me.fgTA.Rows.Count - 1, 0)) And IsDate(Me.fgTA.GetData(Me.fgTA.Rows.Count - 1, 1)) Then

            If DateDiff(DateInterval.Day, CDate(Me.fgTA.GetData(Me.fgTA.Rows.Count - 1, 0)), CDate(Me.fgTA.GetData(Me.fgTA.Rows.Count - 1, 1))) > 0 Then
                Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 8, DateDiff(DateInterval.Day, CDate(Me.fgTA.GetData(Me.fgTA.Rows.Count - 1, 0)), CDate(Me.fgTA.GetData(Me.fgTA.Rows.Count - 1, 1))))
            Else
                Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 8, 1)
            End If

        End If
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 9, 0)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 10, 0)

        ' Column 11 takes the txtPctIva percentage and column 13 takes the txtPctServicio
        ' percentage, each falling back to 0 when its box is not numeric.
        If IsNumeric(Me.txtPctIva.Text) Then
            Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 11, CDbl(Me.txtPctIva.Text))
        Else
            Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 11, 0)
        End If
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 12, 0)

        If IsNumeric(Me.txtPctServicio.Text) Then
            Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 13, CDbl(Me.txtPctServicio.Text))
        Else
            Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 13, 0)
        End If
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 14, 0)

        If IsNumeric(Me.txtPctIsh.Text) Then
            Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 15, 0)
        Else
            Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 15, 0)
        End If
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 16, 0)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 17, False)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 18, 0)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 19, 0)
        Me.fgTA.SetData(Me.fgTA.Rows.Count - 1, 20, "")

        ' Scrolls to the new row, selects its first cell and focuses the grid so typing can start
        ' at once; the computed cells stay 0 until the first edit runs CalculaTotalTA.
        Me.fgTA.TopRow = Me.fgTA.Rows.Count - 1
        Me.fgTA.Select(Me.fgTA.Rows.Count - 1, 0)
        Me.fgTA.Focus()
        Me.fgTA.AutoSizeCols()

    End Sub

    Private Sub biInsTA_Click(sender As System.Object, e As System.EventArgs) Handles biInsTA.Click

        Call InsTA()


    End Sub

    ''' <summary>
    ''' Inserts a row at the selected index, which pushes the selected row down, and fills it like
    ''' AddTA.
    ''' </summary>
    Private Sub InsTA()

        Dim intRow As Integer

        ' Nothing happens when row 0 is selected, so the first row can never be inserted before or
        ' deleted.
        If Me.fgTA.Row > 0 Then

            intRow = Me.fgTA.Row
            Me.intConsecutivo += 1
            ' intRow is captured before the insert because, afterwards, that index points to the
            ' new row rather than the old one.
            Me.fgTA.Rows.Insert(Me.fgTA.Row)
            Me.fgTA.SetData(intRow, 0, Me.dtFechaInicia.Value)
            Me.fgTA.SetData(intRow, 1, Me.dtFechaTermina.Value)
            Me.fgTA.SetData(intRow, 4, Me.dblIdMonEvento)
            Me.fgTA.SetData(intRow, 5, 1)
            Me.fgTA.SetData(intRow, 6, True)
            Me.fgTA.SetData(intRow, 7, 1)
            Me.fgTA.SetData(intRow, 21, Me.intConsecutivo)

            If IsDate(Me.fgTA.GetData(intRow, 0)) And IsDate(Me.fgTA.GetData(intRow, 1)) Then

                If DateDiff(DateInterval.Day, CDate(Me.fgTA.GetData(intRow, 0)), CDate(Me.fgTA.GetData(intRow, 1))) > 0 Then
                    Me.fgTA.SetData(intRow, 8, DateDiff(DateInterval.Day, CDate(Me.fgTA.GetData(intRow, 0)), CDate(Me.fgTA.GetData(intRow, 1))))
                Else
                    Me.fgTA.SetData(intRow, 8, 1)
                End If

            End If
            Me.fgTA.SetData(intRow, 9, 0)
            Me.fgTA.SetData(intRow, 10, 0)

            If IsNumeric(Me.txtPctIva.Text) Then
                Me.fgTA.SetData(intRow, 11, CDbl(Me.txtPctIva.Text))
            Else
                Me.fgTA.SetData(intRow, 11, 0)
            End If
            Me.fgTA.SetData(intRow, 12, 0)

            If IsNumeric(Me.txtPctServicio.Text) Then
                Me.fgTA.SetData(intRow, 13, CDbl(Me.txtPctServicio.Text))
            Else
                Me.fgTA.SetData(intRow, 13, 0)
            End If
            Me.fgTA.SetData(intRow, 14, 0)

            If IsNumeric(Me.txtPctIsh.Text) Then
                Me.fgTA.SetData(intRow, 15, 0)
            Else
                Me.fgTA.SetData(intRow, 15, 0)
            End If
            Me.fgTA.SetData(intRow, 16, 0)
            Me.fgTA.SetData(intRow, 17, False)
            Me.fgTA.SetData(intRow, 18, 0)
            Me.fgTA.SetData(intRow, 19, 0)
            Me.fgTA.SetData(intRow, 20, "")

            Me.fgTA.TopRow = intRow
            Me.fgTA.Select(intRow, 0)
            Me.fgTA.Focus()
            Me.fgTA.AutoSizeCols()

        End If

    End Sub

    Private Sub biDelTA_Click(sender As System.Object, e As System.EventArgs) Handles biDelTA.Click

        ' After a row is removed only CalculaTotalesTA runs, since the removed row has no figures
        ' of its own left to compute.
        If Me.fgTA.Row > 0 Then
            Me.fgTA.Rows.Remove(Me.fgTA.Row)
            Call CalculaTotalesTA()
        End If

    End Sub

    ''' <summary>
    ''' Updates the cells that depend on the edited column, then recomputes the row in every case,
    ''' including columns that have no branch below.
    ''' </summary>
    Private Sub fgTA_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTA.AfterEdit

        If e.Row > 0 Then

            Select Case e.Col

                Case 0

                    ' Editing either date recomputes column 8 with the same rule AddTA uses, and
                    ' only when both cells hold dates.
                    If IsDate(Me.fgTA.GetData(e.Row, e.Col)) And IsDate(Me.fgTA.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, CDate(Me.fgTA.GetData(e.Row, e.Col)), CDate(Me.fgTA.GetData(e.Row, 1))) > 0 Then
                            Me.fgTA.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(Me.fgTA.GetData(e.Row, e.Col)), CDate(Me.fgTA.GetData(e.Row, 1))))
                        Else
                            Me.fgTA.SetData(e.Row, 8, 1)
                        End If
                    End If

                Case 1

                    If IsDate(Me.fgTA.GetData(e.Row, e.Col)) And IsDate(Me.fgTA.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, CDate(Me.fgTA.GetData(e.Row, 0)), CDate(Me.fgTA.GetData(e.Row, e.Col))) > 0 Then
                            Me.fgTA.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(Me.fgTA.GetData(e.Row, 0)), CDate(Me.fgTA.GetData(e.Row, e.Col))))
                        Else
                            Me.fgTA.SetData(e.Row, 8, 1)
                        End If
                    End If

                ' Looks up tipserv_id for the service id in column 2 and stores it as a number in
                ' column 22. If DbConn returns Nothing, the lookup is skipped but the row is still
                ' recalculated.
                Case 2

                    Dim cnEvento As SqlClient.SqlConnection
                    Dim cmdBuscaDatos As New SqlClient.SqlCommand
                    Dim strSQL As String

                    cnEvento = modTELROVIK.DbConn()
                    If cnEvento Is Nothing Then Exit Select

                    cmdBuscaDatos.Connection = cnEvento
                    strSQL = ""

                    Try
                    ' An empty cell skips the query. The Finally block closes the connection
                    ' whether or not the query throws.
                    If Me.fgTA.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        '--- captura Tipo de servicio
                        strSQL = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                        cmdBuscaDatos.CommandText = strSQL
                        cmdBuscaDatos.Parameters.AddWithValue("@serv_id", CStr(Me.fgTA.GetData(e.Row, e.Col)))
                        Me.fgTA.SetData(e.Row, 22, CDbl(cmdBuscaDatos.ExecuteScalar()))
                    End If

                    Finally
                        cnEvento.Close()
                    End Try

                ' Looks up mon_codigo for the currency id in column 4 and writes TipoCambioXe of
                ' that code and strCodigoMonEvento into column 5. CalculaTotalTA then uses column
                ' 5 as the multiplier for column 19.
                Case 4

                    Dim cnEvento As SqlClient.SqlConnection
                    Dim cmdTipoCambio As New SqlClient.SqlCommand
                    Dim strSQL As String
                    Dim strCodigoMon As String

                    cnEvento = modTELROVIK.DbConn()
                    If cnEvento Is Nothing Then Exit Select

                    cmdTipoCambio.Connection = cnEvento
                    strSQL = ""
                    strCodigoMon = ""

                    strSQL = "SELECT "
                    strSQL = strSQL & "mon_codigo "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "moneda "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "mon_id = @mon_id"

                    Try
                    If Me.fgTA.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        cmdTipoCambio.CommandText = strSQL
                        cmdTipoCambio.Parameters.AddWithValue("@mon_id", CStr(Me.fgTA.GetData(e.Row, e.Col)))
                        strCodigoMon = cmdTipoCambio.ExecuteScalar

                        Me.fgTA.SetData(e.Row, 5, TipoCambioXe(strCodigoMon, Me.strCodigoMonEvento))
                    End If

                    Finally
                        cnEvento.Close()
                    End Try

                ' Editing the percentage in column 13 clears the row's UserData, so the commission
                ' is computed from the percentage again.
                Case 13

                    Me.fgTA.Rows(e.Row).UserData = Nothing

                ' Editing the amount in column 14 sets UserData to True, so CalculaTotalTA keeps
                ' the typed amount instead of recomputing it.
                Case 14

                    Me.fgTA.Rows(e.Row).UserData = True

            End Select

        End If

        Call CalculaTotalTA(e.Row)
        Me.fgTA.AutoSizeCols()

    End Sub

    Private Sub fgTA_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles fgTA.KeyDown

        ' Pressing Tab on column 20 of the last row adds a new row. SuppressKeyPress stops the Tab
        ' from also being handled as an ordinary key press.
        If e.KeyCode = System.Windows.Forms.Keys.Tab Then
            If Me.fgTA.Col = 20 Then
                If Me.fgTA.Row = Me.fgTA.Rows.Count - 1 Then
                    e.SuppressKeyPress = True
                    Call AddTA()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Derives a row's amounts from its cells. Blank or non-numeric inputs count as 0, except
    ''' column 5, which counts as 1.
    ''' </summary>
    Private Sub CalculaTotalTA(ByVal intRow As Integer)

        Dim dblComAge As Double = 0.0
        Dim dblComVta As Double = 0.0
        Dim dblCINh As Double = 0.0
        Dim dblSuma As Double = 0.0
        Dim dblCant As Double = 0.0
        Dim intNoche As Integer = 0
        Dim intNumServ As Integer = 0
        Dim dblTotal As Double = 0.0
        Dim dblTipoCambio As Decimal = 0.0


        ' Falling back to 1 keeps column 19 equal to the total when no multiplier is set.
        If Not Me.fgTA.GetData(intRow, 5) Is Nothing Then
            If IsNumeric(Me.fgTA.GetData(intRow, 5)) Then
                dblTipoCambio = CDec(Me.fgTA.GetData(intRow, 5))
            Else
                dblTipoCambio = 1
            End If
        Else
            dblTipoCambio = 1
        End If

        If Not Me.fgTA.GetData(intRow, 9) Is Nothing Then
            If IsNumeric(Me.fgTA.GetData(intRow, 9)) Then
                dblSuma = CDbl(Me.fgTA.GetData(intRow, 9))
            Else
                dblSuma = 0.0
            End If
        Else
            dblSuma = 0.0
        End If

        ' When column 6 is True the quantity comes from column 7; otherwise it is fixed at 1.
        If Me.fgTA.GetData(intRow, 6) = True Then
            If Not Me.fgTA.GetData(intRow, 7) Is Nothing Then
                If IsNumeric(Me.fgTA.GetData(intRow, 7)) Then
                    intNumServ = CInt(Me.fgTA.GetData(intRow, 7))
                Else
                    intNumServ = 0
                End If
            Else
                intNumServ = 0
            End If
        Else
            intNumServ = 1
        End If

        If Not Me.fgTA.GetData(intRow, 8) Is Nothing Then
            If IsNumeric(Me.fgTA.GetData(intRow, 8)) Then
                intNoche = CInt(Me.fgTA.GetData(intRow, 8))
            Else
                intNoche = 0
            End If
        Else
            intNoche = 0
        End If

        ' Worked example: with column 9 at 100, column 6 True, column 7 at 2 and column 8 at 3,
        ' the result is 100 × 2 × 3 = 600.
        dblCant = dblSuma * intNumServ * intNoche

        If Not Me.fgTA.GetData(intRow, 11) Is Nothing Then
            If IsNumeric(Me.fgTA.GetData(intRow, 11)) Then
                ' Column 11 is a percentage of the quantity amount, so with 600 and 16 the result
                ' is 96.
                dblComAge = dblCant * (Me.fgTA.GetData(intRow, 11) / 100)
            Else
                dblComAge = 0.0
            End If
        Else
            dblComAge = 0.0
        End If

        ' The sales commission either comes from the column 13 percentage or is kept as typed in
        ' column 14, depending on which of the two was edited last on this row, as kept in the
        ' row's UserData.
        If Not True.Equals(Me.fgTA.Rows(intRow).UserData) Then
            If Not Me.fgTA.GetData(intRow, 13) Is Nothing Then
                If IsNumeric(Me.fgTA.GetData(intRow, 13)) Then
                    dblComVta = dblCant * (Me.fgTA.GetData(intRow, 13) / 100)
                Else
                    dblComVta = 0.0
                End If
            Else
                dblComVta = 0.0
            End If
        Else
            ' If column 14 is empty, the commission stays 0.
            If Not Me.fgTA.GetData(intRow, 14) Is Nothing Then
                dblComVta = CDbl(Me.fgTA.GetData(intRow, 14))
            End If
        End If


        If Not Me.fgTA.GetData(intRow, 15) Is Nothing Then
            If IsNumeric(Me.fgTA.GetData(intRow, 15)) Then
                dblCINh = dblCant * (Me.fgTA.GetData(intRow, 15) / 100)
            Else
                dblCINh = 0.0
            End If
        Else
            dblCINh = 0.0
        End If

        ' Continuing the example, with column 13 at 10 and column 15 at 0, the total is 600 + 96 +
        ' 60 + 0 = 756.
        dblTotal = dblCant + dblComAge + dblComVta + dblCINh

        Me.fgTA.SetData(intRow, 10, dblCant)
        Me.fgTA.SetData(intRow, 12, dblComAge)
        ' Column 14 is always rewritten, so on the percentage path any amount typed there earlier
        ' is replaced by the computed one.
        Me.fgTA.SetData(intRow, 14, dblComVta)
        Me.fgTA.SetData(intRow, 16, dblCINh)
        Me.fgTA.SetData(intRow, 18, dblTotal)
        ' Column 19 is the total times column 5; with a multiplier of 1 it stays 756.
        Me.fgTA.SetData(intRow, 19, (dblTotal * dblTipoCambio))

        ' CalculaTotalesTA runs after the row's cells are written, so it sees this row's new
        ' values.
        Call CalculaTotalesTA()

    End Sub

End Class
