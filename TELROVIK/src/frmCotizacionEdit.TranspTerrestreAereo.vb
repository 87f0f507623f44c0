' Handles editing and totals for the fgTT grid on the quotation edit form, and sets up the columns
' of the fgTA grid. An edit in fgTT goes through fgTT_AfterEdit, which fills derived cells from
' the edited value and the database. It then always calls CalculaTotalTT for that row, which calls
' CalculaTotalesTT to rebuild the summary boxes from every row. The row's UserData flag is state
' shared between the two: edits to column 13 or 14 set it, and the row calculation reads it.
' ConfiguraTranspAereo sets the captions, types and value maps of fgTA, and Tab in the last cell
' of fgTT adds a row.
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    Private Sub fgTT_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTT.AfterEdit

        ' Row 0 is the header, so the per-column work runs only for data rows. The row total and
        ' column sizing at the end run on every call, including when Exit Select leaves early
        ' because no connection could be opened.
        If e.Row > 0 Then
            Select Case e.Col
                ' Editing either date recomputes column 8 as whole days from start to end. Both
                ' cells must hold dates or nothing changes. A zero or negative span is stored as
                ' 1, so a same-day row still counts once; for example, the 3rd to the 5th gives 2.
                Case 0 'Fecha Inicio
                    If IsDate(fgTT.GetData(e.Row, e.Col)) And IsDate(fgTT.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, fgTT.GetData(e.Row, e.Col), fgTT.GetData(e.Row, 1)) > 0 Then
                            fgTT.SetData(e.Row, 8, DateDiff(DateInterval.Day, fgTT.GetData(e.Row, e.Col), fgTT.GetData(e.Row, 1)))
                        Else
                            fgTT.SetData(e.Row, 8, 1)
                        End If
                    End If

                Case 1 'Fecha Final
                    If IsDate(fgTT.GetData(e.Row, e.Col)) And IsDate(fgTT.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, fgTT.GetData(e.Row, 0), fgTT.GetData(e.Row, e.Col)) > 0 Then
                            fgTT.SetData(e.Row, 8, DateDiff(DateInterval.Day, fgTT.GetData(e.Row, 0), fgTT.GetData(e.Row, e.Col)))
                        Else
                            fgTT.SetData(e.Row, 8, 1)
                        End If
                    End If

                ' The chosen service's tipserv_id is kept in column 22. An empty cell skips the
                ' query and leaves column 22 as it was.
                Case 2 'ID Servicio
                    Dim cnx As SqlConnection
                    cnx = DbConn()
                    If cnx Is Nothing Then Exit Select
                    Try
                    Dim cmm As New SqlCommand
                    cmm.Connection = cnx
                    Dim strSQL As String

                    strSQL = ""
                    If fgTT.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        strSQL = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                        cmm.CommandText = strSQL
                        cmm.Parameters.AddWithValue("@serv_id", fgTT.GetData(e.Row, e.Col))
                        ' If no row matches, ExecuteScalar returns Nothing, which CDbl turns into
                        ' 0.
                        fgTT.SetData(e.Row, 22, CDbl(cmm.ExecuteScalar))
                    End If
                    Finally
                    ' Sits in Finally, so the connection is closed even when the lookup throws.
                    ' Each edit opens and releases its own connection.
                    cnx.Close()
                    End Try

                ' The command is built first but runs only when a currency is chosen. The currency
                ' code, together with strCodigoMonEvento, goes to TipoCambioXe, and the result
                ' becomes the row's rate in column 5, which CalculaTotalTT multiplies into column
                ' 19.
                Case 4 'Moneda
                    Dim cnx As SqlConnection
                    cnx = DbConn()
                    If cnx Is Nothing Then Exit Select
                    Try
                    Dim cmm As New SqlCommand
                    cmm.Connection = cnx
                    Dim strSQL As String
                    Dim strMoneda As String

                    strSQL = ""
                    strMoneda = ""
                    strSQL = "SELECT "
                    strSQL = strSQL & "mon_codigo "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "moneda "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "mon_id = @mon_id"
                    cmm.CommandText = strSQL
                    If fgTT.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                    cmm.Parameters.AddWithValue("@mon_id", fgTT.GetData(e.Row, e.Col))
                    strMoneda = cmm.ExecuteScalar()

                    fgTT.SetData(e.Row, 5, TipoCambioXe(strMoneda, strCodigoMonEvento))
                    End If

                    Finally
                    cnx.Close()
                    End Try

                ' Editing the percentage clears the row flag and editing the amount sets it.
                ' CalculaTotalTT reads the flag to decide which of the two drives the service
                ' charge.
                Case 13 'Flag modificación cantidades de servicio
                    fgTT.Rows(e.Row).UserData = False

                Case 14 'Flag modificación cantidades de Servicio
                    fgTT.Rows(e.Row).UserData = True

                Case Else

            End Select
        End If

        ' Runs after the switch, so the day count and rate set above are already in the row when
        ' it is summed.
        CalculaTotalTT(e.Row)
        fgTT.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' Rebuilds one row's amounts from its input cells and writes them into the result columns. Any
    ''' empty or non-numeric input falls back to a neutral value: rate 1, unit price 0, count 0,
    ''' nights 0, percentages 0.
    ''' </summary>
    Private Sub CalculaTotalTT(intRow As Integer)

        Dim dSubtotal As Double = 0
        Dim dIVA As Double
        Dim dManagmentFee As Double
        Dim dServicio As Double
        Dim dISH As Double
        Dim dTotalOper As Double
        Dim decTC As Decimal = 0
        Dim intNumero As Integer = 0
        Dim intNoches As Integer = 0


        dManagmentFee = 0
        dServicio = 0
        dIVA = 0
        dISH = 0
        dTotalOper = 0

        ' A missing rate means 1, so column 19 then equals column 18.
        If fgTT.GetData(intRow, 5) IsNot Nothing Then
            If IsNumeric(fgTT.GetData(intRow, 5)) Then
                decTC = CDec(fgTT.GetData(intRow, 5))
            Else
                decTC = 1
            End If
        Else
            decTC = 1
        End If

        If fgTT.GetData(intRow, 9) IsNot Nothing Then
            If IsNumeric(fgTT.GetData(intRow, 9)) Then
                dSubtotal = CDbl(fgTT.GetData(intRow, 9))
            Else
                dSubtotal = 0
            End If
        Else
            dSubtotal = 0
        End If

        ' With column 6 checked, the quantity comes from column 7, and an empty count gives a zero
        ' subtotal. Unchecked, the quantity is 1 whatever column 7 holds.
        If fgTT.GetData(intRow, 6) = True Then
            If fgTT.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgTT.GetData(intRow, 7)) Then
                    intNumero = CInt(fgTT.GetData(intRow, 7))
                Else
                    intNumero = 0
                End If
            Else
                intNumero = 0
            End If
        Else
            intNumero = 1
        End If

        If fgTT.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgTT.GetData(intRow, 8)) Then
                intNoches = CInt(fgTT.GetData(intRow, 8))
            Else
                intNoches = 0
            End If
        Else
            intNoches = 0
        End If

        ' Example: unit price 100, per person with 3 passengers, and 2 nights gives 100 × 3 × 2 =
        ' 600.
        dSubtotal = dSubtotal * intNumero * intNoches

        If fgTT.GetData(intRow, 11) IsNot Nothing Then
            If IsNumeric(fgTT.GetData(intRow, 11)) Then
                ' Each percentage applies to the multiplied subtotal, so 16 in column 11 on 600
                ' gives 96.
                dIVA = (dSubtotal * (fgTT.GetData(intRow, 11) / 100))
            Else
                dIVA = 0
            End If
        Else
            dIVA = 0
        End If

        ' The row's own flag in its UserData picks the service charge. Editing column 13
        ' computes the charge from the percentage. Editing column 14 keeps the typed amount.
        If Not True.Equals(fgTT.Rows(intRow).UserData) Then
            If fgTT.GetData(intRow, 13) IsNot Nothing Then
                If IsNumeric(fgTT.GetData(intRow, 13)) Then
                    dServicio = (dSubtotal * (fgTT.GetData(intRow, 13) / 100))
                Else
                    dServicio = 0
                End If
            Else
                dServicio = 0
            End If
        Else
            ' In amount mode column 14 is taken as typed, with no numeric check, and the same
            ' value is written back below.
            If fgTT.GetData(intRow, 14) IsNot Nothing Then
                dServicio = CDbl(fgTT.GetData(intRow, 14))
            End If
        End If

        If fgTT.GetData(intRow, 15) IsNot Nothing Then
            If IsNumeric(fgTT.GetData(intRow, 15)) Then
                dISH = (dSubtotal * (fgTT.GetData(intRow, 15) / 100))
            Else
                dISH = 0
            End If
        Else
            dISH = 0
        End If

        ' Continuing the example with 10% service and no ISH: 600 + 96 + 60 + 0 = 756 in column
        ' 18. A rate of 20 then gives 15120 in column 19.
        dTotalOper = dSubtotal + dIVA + dServicio + dISH

        fgTT.SetData(intRow, 10, dSubtotal)
        fgTT.SetData(intRow, 12, dIVA)
        ' In percentage mode this overwrites column 14 with the computed amount, so the cell shows
        ' the charge actually used.
        fgTT.SetData(intRow, 14, dServicio)
        fgTT.SetData(intRow, 16, dISH)
        fgTT.SetData(intRow, 18, dTotalOper)
        fgTT.SetData(intRow, 19, dTotalOper * decTC)

        ' After every row change the summary is recomputed from all rows rather than adjusted by a
        ' difference.
        CalculaTotalesTT()

    End Sub

    ''' <summary>
    ''' Sums columns 10, 12, 14 and 16 over every data row from row 1 on, converting each at its
    ''' row's rate. The sums are written as text with the "c" format, which uses the current
    ''' culture's currency symbol.
    ''' </summary>
    Private Sub CalculaTotalesTT()
        Dim intCont As Integer
        Dim dblSubTotal As Double
        Dim dblIva As Double
        Dim dblISH As Double
        Dim dblServ As Double
        Dim dblFee As Double

        intCont = 0
        dblSubTotal = 0
        dblIva = 0
        dblServ = 0
        dblISH = 0
        dblFee = 0

        For intCont = 1 To fgTT.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgTT.GetData(intCont, 5)), CDbl(fgTT.GetData(intCont, 5)), 1)
            dblSubTotal += CDbl(fgTT.GetData(intCont, 10)) * dblTC
            dblIva += CDbl(fgTT.GetData(intCont, 12)) * dblTC
            dblServ += CDbl(fgTT.GetData(intCont, 14)) * dblTC
            dblISH += CDbl(fgTT.GetData(intCont, 16)) * dblTC
            ' The fee counts only for rows with column 17 checked, and only while txtPctMFee holds
            ' a number; otherwise no fee is added. It is the percentage of the converted subtotal
            ' plus 16% on top of that fee. For example, 1000 at 5% gives 50 + 8 = 58.
            If fgTT.GetData(intCont, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    dblFee += (CDbl(fgTT.GetData(intCont, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100)) + ((CDbl(fgTT.GetData(intCont, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100)) * 0.16)
                End If
            End If
        Next

        txtSubtotalTT.Text = Format(dblSubTotal, "c")
        txtIvaTT.Text = Format(dblIva, "c")
        txtServTT.Text = Format(dblServ, "c")
        txtIshTT.Text = Format(dblISH, "c")
        txtMgmtFeeTT.Text = Format(dblFee, "c")
        ' The grand total adds the management fee to the four summed amounts.
        txtGranTotalTT.Text = Format(dblSubTotal + dblIva + dblServ + dblISH + dblFee, "c")

    End Sub

    ''' <summary>
    ''' With bLimpiar True the grid is unbound and cut to the header row, with exactly 23 columns.
    ''' With False the existing rows stay and only column settings are reapplied, so the grid must
    ''' already have columns up to index 22.
    ''' </summary>
    Private Sub ConfiguraTranspAereo(bLimpiar As Boolean)

        If bLimpiar Then
            fgTA.DataSource = Nothing
            fgTA.Rows.Count = 1
            fgTA.Cols.Count = 23
        End If

        Dim cnx As SqlConnection
        Dim cmm As SqlCommand
        Dim dr As SqlDataReader
        Dim lstDic As ListDictionary
        Dim strSQL As String
        ' Holds the selected agency's services with tipserv_id 4, id to name. It becomes column
        ' 2's DataMap, so a cell stores the id but shows the name.
        lstDic = New ListDictionary
        'Cargar Servicios de Transp. Aéreo
        cnx = DbConn()
        ' Without a connection the map stays empty and column 2 shows bare ids.
        If cnx IsNot Nothing Then
            cmm = New SqlCommand
            cmm.Connection = cnx
            strSQL = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 4"
            cmm.CommandText = strSQL
            cmm.Parameters.AddWithValue("@agencia_id", dblAgSel)
            dr = Nothing
            Try
            dr = cmm.ExecuteReader()
            While dr.Read
                ' Keys are stored as Double because the map matches cell values with Equals, and a
                ' key of another numeric type would not find its name. ListDictionary.Add throws
                ' on a duplicate id.
                lstDic.Add(CDbl(dr("serv_id")), dr("serv_nombre"))
            End While
            Finally
            ' The reader is closed before its connection. Both steps are in Finally, so a failing
            ' query still releases the connection.
            If dr IsNot Nothing Then dr.Close()
            cnx.Close()
            End Try
        End If

        ' The column positions match those the fgTT code reads: 5 rate, 6 per-person flag, 7
        ' passengers, 8 nights, 9 unit price, 10 to 16 amounts and percentages, 17 fee flag, 18
        ' and 19 totals.
        fgTA.Cols(0).Caption = "Fecha Inicia"
        CType(fgTA.Cols(0), C1.Win.C1FlexGrid.Column).DataType = GetType(System.DateTime)
        fgTA.Cols(1).Caption = "Fecha Termina"
        CType(fgTA.Cols(1), C1.Win.C1FlexGrid.Column).DataType = GetType(System.DateTime)
        fgTA.Cols(2).Caption = "Servicio"
        CType(fgTA.Cols(2), C1.Win.C1FlexGrid.Column).DataMap = lstDic
        fgTA.Cols(3).Caption = "Concepto"
        fgTA.Cols(4).Caption = "Moneda"
        CType(fgTA.Cols(4), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        ' Column 4 stores a currency id and shows it through the form-level mapMoneda.
        CType(fgTA.Cols(4), C1.Win.C1FlexGrid.Column).DataMap = mapMoneda
        fgTA.Cols(5).Caption = "Tipo Cambio"
        CType(fgTA.Cols(5), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(5), C1.Win.C1FlexGrid.Column).Format = "c"
        fgTA.Cols(6).Caption = "Precio x Persona"
        CType(fgTA.Cols(6), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Boolean)
        fgTA.Cols(7).Caption = "No. Pasajeros"
        CType(fgTA.Cols(7), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Int32)
        fgTA.Cols(8).Caption = "No. Veces/Noches"
        CType(fgTA.Cols(8), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Int32)
        fgTA.Cols(9).Caption = "Precio Unitario"
        CType(fgTA.Cols(9), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(9), C1.Win.C1FlexGrid.Column).Format = "c"
        fgTA.Cols(10).Caption = "Subtotal"
        CType(fgTA.Cols(10), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(10), C1.Win.C1FlexGrid.Column).Format = "c"
        fgTA.Cols(11).Caption = "% I.V.A."
        CType(fgTA.Cols(11), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(11), C1.Win.C1FlexGrid.Column).Format = "g"
        fgTA.Cols(12).Caption = "I.V.A."
        CType(fgTA.Cols(12), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(12), C1.Win.C1FlexGrid.Column).Format = "c"
        fgTA.Cols(13).Caption = "% Servicio"
        CType(fgTA.Cols(13), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(13), C1.Win.C1FlexGrid.Column).Format = "g"
        fgTA.Cols(14).Caption = "Servicio"
        CType(fgTA.Cols(14), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(14), C1.Win.C1FlexGrid.Column).Format = "c"
        fgTA.Cols(15).Caption = "% I.S.H."
        CType(fgTA.Cols(15), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(15), C1.Win.C1FlexGrid.Column).Format = "g"
        ' The ISH percentage and amount columns stay in the grid but are hidden.
        CType(fgTA.Cols(15), C1.Win.C1FlexGrid.Column).Visible = False
        fgTA.Cols(16).Caption = "I.S.H."
        CType(fgTA.Cols(16), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(16), C1.Win.C1FlexGrid.Column).Format = "c"
        CType(fgTA.Cols(16), C1.Win.C1FlexGrid.Column).Visible = False
        fgTA.Cols(17).Caption = "Aplica Fee"
        CType(fgTA.Cols(17), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Boolean)
        fgTA.Cols(18).Caption = "Total Moneda Proveedor"
        CType(fgTA.Cols(18), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(18), C1.Win.C1FlexGrid.Column).Format = "c"
        fgTA.Cols(19).Caption = "Total Moneda Cotización"
        CType(fgTA.Cols(19), C1.Win.C1FlexGrid.Column).DataType = GetType(System.Double)
        CType(fgTA.Cols(19), C1.Win.C1FlexGrid.Column).Format = "c"
        fgTA.Cols(20).Caption = "Comentarios"
        ' Columns 21 and 22 are hidden and have no caption; in fgTT, column 22 is where the
        ' service's tipserv_id goes.
        CType(fgTA.Cols(21), C1.Win.C1FlexGrid.Column).Visible = False
        CType(fgTA.Cols(22), C1.Win.C1FlexGrid.Column).Visible = False

        fgTA.AutoSizeCols()
    End Sub

    Private Sub biAddTA_Click(sender As Object, e As EventArgs) Handles biAddTA.Click
        ' Adding a row is left to AddTA.
        AddTA()
    End Sub

    ''' <summary>
    ''' Tab in column 20 of the last row appends a row with AddTT. SuppressKeyPress keeps the grid
    ''' from also acting on that Tab. Elsewhere Tab behaves normally.
    ''' </summary>
    Private Sub fgTT_KeyDown(sender As Object, e As KeyEventArgs) Handles fgTT.KeyDown
        If e.KeyCode = Keys.Tab Then
            If fgTT.Col = 20 Then 'Última columna
                If fgTT.Row = fgTT.Rows.Count - 1 Then
                    e.SuppressKeyPress = True
                    AddTT()
                End If
            End If
        End If
    End Sub
End Class
