' Manages the service lines of a quotation in the fgSsn grid and sets up the audio-video grid
' fgAV. After each cell edit, fgSsn_AfterEdit fills that row's derived cells: the night count from
' the two dates, the service type from the database, the exchange rate from the chosen currency,
' and a flag for how the service charge is figured. CalculaTotalSsn then recomputes the row's
' amounts, and CalculaTotalesSsn re-sums every row into the form's total text boxes. Each database
' step gets a connection from DbConn and closes it in a Finally block. ConfiguraAudioVideo loads
' the agency's type-6 services as a lookup and gives fgAV its captions, types and formats, while
' Tab on the last comment cell and the add button hand off to AddSsn and AddAV.
Imports System.Data.SqlClient
Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after an fgSsn cell is committed. Only data rows above row 0 get derived cells, but the
    ''' row and form totals are recomputed after every edit either way.
    ''' </summary>
    Private Sub fgSsn_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgSsn.AfterEdit

        If e.Row > 0 Then
            Select Case e.Col
                Case 0 'fecha de entrada
                    ' Both dates must parse before column 8 is touched; if either is missing, the
                    ' old count stays.
                    If IsDate(fgSsn.GetData(e.Row, e.Col)) And IsDate(fgSsn.GetData(e.Row, 1)) Then
                        ' The count is exit minus entry in whole days, and a same-day or reversed
                        ' pair gives 1. Example: entry on the 10th and exit on the 13th gives 3,
                        ' while exit on the 9th gives 1.
                        If DateDiff(DateInterval.Day, CDate(fgSsn.GetData(e.Row, e.Col)), CDate(fgSsn.GetData(e.Row, 1))) > 0 Then
                            fgSsn.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgSsn.GetData(e.Row, e.Col)), CDate(fgSsn.GetData(e.Row, 1))))
                        Else
                            fgSsn.SetData(e.Row, 8, 1)
                        End If
                    End If

                Case 1 'fecha de salida
                    If IsDate(fgSsn.GetData(e.Row, e.Col)) And IsDate(fgSsn.GetData(e.Row, 0)) Then
                        ' Same count as the entry-date case, computed from the exit column; the
                        ' week arguments do not change a day interval.
                        If DateDiff(DateInterval.Day, CDate(fgSsn.GetData(e.Row, 0)), CDate(fgSsn.GetData(e.Row, e.Col)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            fgSsn.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgSsn.GetData(e.Row, 0)), CDate(fgSsn.GetData(e.Row, e.Col)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                        Else
                            fgSsn.SetData(e.Row, 8, 1)
                        End If
                    End If
                Case 2 'Nombre del servicio(columna tipo de servicio)
                    Dim conn As SqlConnection
                    Dim cmd As SqlCommand

                    ' If DbConn returns Nothing, the lookup is skipped and column 22 keeps its
                    ' previous value.
                    conn = DbConn()
                    If Not conn Is Nothing Then
                        Try
                        cmd = New SqlCommand
                        cmd.Connection = conn
                        Dim str As String = ""

                        ' An empty selection leaves column 22 untouched; otherwise the stored
                        ' serv_id behind the shown name is looked up and its tipserv_id is written
                        ' to column 22.
                        If fgSsn.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            str = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                            cmd.CommandText = str
                            cmd.Parameters.AddWithValue("@serv_id", fgSsn.GetData(e.Row, e.Col))
                            fgSsn.SetData(e.Row, 22, CDbl(cmd.ExecuteScalar()))
                        End If
                        Finally
                        ' Closing in Finally releases the connection even when the query throws.
                        conn.Close()
                        End Try
                    End If

                Case 4 'moneda(tipo de cambio)
                    Dim conn As SqlConnection
                    Dim cmd As SqlCommand

                    conn = DbConn()
                    If Not conn Is Nothing Then
                        Try
                        cmd = New SqlCommand
                        cmd.Connection = conn
                        Dim str As String = ""
                        Dim strCodigoMoneda As String = ""
                        str = "SELECT "
                        str &= "mon_codigo "
                        str &= "FROM "
                        str &= "moneda "
                        str &= "WHERE "
                        str &= "mon_id = @mon_id"
                        cmd.CommandText = str
                        ' The chosen mon_id is turned into its mon_codigo, and TipoCambioXe pairs
                        ' that code with the form's strCodigoMonEvento to give the rate in column
                        ' 5, which CalculaTotalSsn uses for column 19.
                        If fgSsn.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        cmd.Parameters.AddWithValue("@mon_id", fgSsn.GetData(e.Row, e.Col))

                        strCodigoMoneda = cmd.ExecuteScalar()
                        fgSsn.SetData(e.Row, 5, TipoCambioXe(strCodigoMoneda, strCodigoMonEvento))
                        End If

                        Finally
                        conn.Close()
                        End Try
                    End If

                Case 13 '% servicio
                    ' False makes CalculaTotalSsn derive column 14 from the percentage in column
                    ' 13.
                    fgSsn.Rows(e.Row).UserData = False

                Case 14 'Servicio
                    ' True makes CalculaTotalSsn keep the amount typed in column 14 instead of
                    ' recomputing it; editing column 13 again switches back to percentage mode.
                    fgSsn.Rows(e.Row).UserData = True


            End Select

        End If
        ' Recomputes this row and then, through CalculaTotalSsn, every total on the form.
        CalculaTotalSsn(e.Row)
        fgSsn.AutoSizeCols()
    End Sub
    Private Sub fgSsn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgSsn.KeyDown
        If e.KeyCode = Keys.Tab Then
            If fgSsn.Col = 20 Then
                ' Tab in column 20 of the last row is swallowed and AddSsn is called in place of
                ' the default Tab handling.
                If fgSsn.Row = fgSsn.Rows.Count - 1 Then
                    e.SuppressKeyPress = True
                    AddSsn()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds one row's derived cells from its inputs. Blank or non-numeric inputs fall back to
    ''' neutral values: rate 1, price 0, quantity 0, times 0 and percentages 0.
    ''' </summary>
    Private Sub CalculaTotalSsn(ByVal intRow As Integer)
        Dim dblSubtotal As Double = 0
        Dim Cantidad As Integer = 0
        Dim Veces As Integer = 0
        Dim decTipoCambio As Decimal = 0
        Dim dblPrecioUnitario As Double = 0
        Dim dblIvaCalc As Double = 0
        Dim dblTotalMonedaProveedor As Double = 0
        Dim dblIshCalc As Double = 0
        Dim dblServ_Calc As Double = 0

        ' A missing rate of 1 makes column 19 equal column 18.
        If fgSsn.GetData(intRow, 5) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 5)) Then
                decTipoCambio = CDec(fgSsn.GetData(intRow, 5))
            Else
                decTipoCambio = 1
            End If
        Else
            decTipoCambio = 1
        End If


        'PRECIO UNIARIO
        If fgSsn.GetData(intRow, 9) IsNot Nothing Then

            If IsNumeric(fgSsn.GetData(intRow, 9)) Then
                dblPrecioUnitario = CDbl(fgSsn.GetData(intRow, 9))
            Else
                dblPrecioUnitario = 0
            End If
        Else
            dblPrecioUnitario = 0
        End If

        'PrecioXPersona
        If fgSsn.GetData(intRow, 6) = True Then

            If fgSsn.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgSsn.GetData(intRow, 7)) Then
                    Cantidad = CInt(fgSsn.GetData(intRow, 7))
                Else
                    Cantidad = 0
                End If
            Else
                Cantidad = 0
            End If

        Else
            Cantidad = 1
        End If

        ' Column 8 is the count that the date handlers fill in.
        If fgSsn.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 8)) Then
                Veces = fgSsn.GetData(intRow, 8)
            Else
                Veces = 0
            End If
        Else
            Veces = 0
        End If

        ' Example: price 100, per person with 3 passengers, over 2 nights gives 100 × 3 × 2 = 600.
        ' A zero in any factor makes the subtotal and every percentage amount 0.
        dblSubtotal = dblPrecioUnitario * Cantidad * Veces

        'IVA
        If fgSsn.GetData(intRow, 11) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 11)) Then
                ' Column 11 is a percentage, so 16 on a 600 subtotal gives 96.
                dblIvaCalc = dblSubtotal * (fgSsn.GetData(intRow, 11) / 100)

            Else
                dblIvaCalc = 0
            End If
        Else
            dblIvaCalc = 0
        End If


        'SERV
        If Not True.Equals(fgSsn.Rows(intRow).UserData) Then
            If fgSsn.GetData(intRow, 13) IsNot Nothing Then

                If IsNumeric(fgSsn.GetData(intRow, 13)) Then
                    dblIshCalc = dblSubtotal * (fgSsn.GetData(intRow, 13) / 100)
                Else
                    dblIshCalc = 0
                End If

            Else
                dblIshCalc = 0
            End If

        Else
            If fgSsn.GetData(intRow, 14) IsNot Nothing Then
                dblIshCalc = fgSsn.GetData(intRow, 14)
            End If
        End If


        'ISH
        If fgSsn.GetData(intRow, 15) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 15)) Then
                dblServ_Calc = dblSubtotal * (fgSsn.GetData(intRow, 15) / 100)
            Else
                dblServ_Calc = 0
            End If
        Else
            dblServ_Calc = 0
        End If


        ' This sum is in the supplier's currency; with the figures above and no column 15
        ' percentage, 600 + 96 + 60 = 756.
        dblTotalMonedaProveedor = dblSubtotal + dblIvaCalc + dblIshCalc + dblServ_Calc

        fgSsn.SetData(intRow, 10, dblSubtotal)
        fgSsn.SetData(intRow, 12, dblIvaCalc)
        fgSsn.SetData(intRow, 14, dblIshCalc)
        fgSsn.SetData(intRow, 16, dblServ_Calc)
        fgSsn.SetData(intRow, 18, dblTotalMonedaProveedor)
        ' Column 19 converts with the row rate, so 756 at a rate of 18 gives 13,608.
        fgSsn.SetData(intRow, 19, dblTotalMonedaProveedor * CDbl(decTipoCambio))
        ' All rows are re-summed each time one row changes.
        CalculaTotalesSsn()
    End Sub
    ''' <summary>
    ''' Sums every data row into the form's total boxes and adds the management fee.
    ''' </summary>
    Private Sub CalculaTotalesSsn()
        Dim intRenglon As Integer = 0

        Dim dblSubtotal As Double = 0
        Dim dblIva As Double
        Dim dblIsh As Double
        Dim dblServ As Double
        Dim dblSubtotalMoneda As Double

        ' Row 0 is the header. Columns 10 to 16 are summed at each row's rate, as column 19 converts
        ' its total. Empty cells add 0.
        For intRenglon = 1 To fgSsn.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgSsn.GetData(intRenglon, 5)), CDbl(fgSsn.GetData(intRenglon, 5)), 1)
            dblSubtotal = dblSubtotal + CDbl(fgSsn.GetData(intRenglon, 10)) * dblTC
            dblIva = dblIva + CDbl(fgSsn.GetData(intRenglon, 12)) * dblTC
            dblServ = dblServ + CDbl(fgSsn.GetData(intRenglon, 14)) * dblTC
            dblIsh = dblIsh + CDbl(fgSsn.GetData(intRenglon, 16)) * dblTC

            ' Rows with Aplica Fee checked add the txtPctMFee percentage of their converted
            ' subtotal, plus 16% of that fee. For example, subtotal 600 at rate 1 with a 10% fee
            ' gives 60 + 9.6 = 69.6. A non-numeric percentage adds no fee.
            If fgSsn.GetData(intRenglon, 17) = True Then
                If IsNumeric(Me.txtPctMFee.Text) Then
                    dblSubtotalMoneda = dblSubtotalMoneda + (CDbl(fgSsn.GetData(intRenglon, 10)) * dblTC * (CDbl(Me.txtPctMFee.Text) / 100)) + _
                ((CDbl(fgSsn.GetData(intRenglon, 10)) * dblTC * (CDbl(Me.txtPctMFee.Text) / 100)) * 0.16)
                End If


            End If
        Next
        Me.txtSubtotalSsn.Text = Format(dblSubtotal, "c")
        Me.txtIvaSsn.Text = Format(dblIva, "c")
        Me.txtServSsn.Text = Format(dblServ, "c")
        Me.txtIshSsn.Text = Format(dblIsh, "c")
        Me.txtMgmtFeeSsn.Text = Format(dblSubtotalMoneda, "c")
        ' The grand total is the four summed columns plus the fee, all in the quotation currency.
        Me.txtGranTotalSsn.Text = Format(dblSubtotal + dblIva + dblServ + dblIsh + dblSubtotalMoneda, "c")
    End Sub
    ''' <summary>
    ''' Prepares fgAV. With bLimpiar, the grid is first unbound and cut to the header row with 23
    ''' columns; otherwise existing rows stay and only the column settings are reapplied.
    ''' </summary>
    Private Sub ConfiguraAudioVideo(ByVal bLimpiar As Boolean)
        If bLimpiar = True Then
            Me.fgAV.DataSource = Nothing
            Me.fgAV.Rows.Count = 1
            Me.fgAV.Cols.Count = 23
        End If
        Dim conn As SqlConnection
        Dim listD As New System.Collections.Specialized.ListDictionary
        ' If no connection is returned, listD stays empty and the Servicio column gets an empty
        ' lookup.
        conn = DbConn()

        If Not conn Is Nothing Then


            Dim cmd As New SqlCommand
            Dim dbReader As SqlDataReader
            cmd.Connection = conn
            ' Only services of the agency in dblAgSel with tipserv_id 6 go into the Servicio list.
            Dim str As String = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 6"
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            dbReader = Nothing
            Try
            dbReader = cmd.ExecuteReader
            Do While dbReader.Read
                ' ListDictionary.Add throws on a repeated serv_id.
                listD.Add(CDbl(dbReader("serv_id")), dbReader("serv_nombre"))
            Loop
            Finally
            ' The reader is closed only if ExecuteReader returned one, and always before the
            ' connection.
            If dbReader IsNot Nothing Then dbReader.Close()
            conn.Close()
            End Try
        End If

        Me.fgAV.Cols(0).Caption = "Fecha Inicia"
        Me.fgAV.Cols(0).DataType = GetType(DateTime)
        Me.fgAV.Cols(1).Caption = "Fecha Termina"
        Me.fgAV.Cols(1).DataType = GetType(DateTime)
        Me.fgAV.Cols(2).Caption = "Servicio"
        ' The grid stores the serv_id and shows serv_nombre through this map.
        Me.fgAV.Cols(2).DataMap = listD
        Me.fgAV.Cols(3).Caption = "Concepto"
        Me.fgAV.Cols(4).Caption = "Moneda"
        Me.fgAV.Cols(4).DataType = GetType(Double)
        ' The currency cell holds its id as a Double and displays it through mapMoneda.
        Me.fgAV.Cols(4).DataMap = mapMoneda
        Me.fgAV.Cols(5).Caption = "Tipo Cambio"
        Me.fgAV.Cols(5).DataType = GetType(Double)
        Me.fgAV.Cols(5).Format = "c"

        Me.fgAV.Cols(6).Caption = "Precio x Persona"
        Me.fgAV.Cols(6).DataType = GetType(Boolean)
        Me.fgAV.Cols(7).Caption = "No. Pasajeros"
        Me.fgAV.Cols(7).DataType = GetType(Integer)
        Me.fgAV.Cols(8).Caption = "No. Veces/Noches"
        Me.fgAV.Cols(8).DataType = GetType(Integer)
        Me.fgAV.Cols(9).Caption = "Precio Unitario"
        Me.fgAV.Cols(9).DataType = GetType(Double)
        Me.fgAV.Cols(9).Format = "c"
        Me.fgAV.Cols(10).Caption = "Subtotal"
        Me.fgAV.Cols(10).DataType = GetType(Double)
        Me.fgAV.Cols(10).Format = "c"


        Me.fgAV.Cols(11).Caption = "% I.V.A."
        Me.fgAV.Cols(11).DataType = GetType(Double)
        Me.fgAV.Cols(11).Format = "g"
        Me.fgAV.Cols(12).Caption = "I.V.A."
        Me.fgAV.Cols(12).DataType = GetType(Double)
        Me.fgAV.Cols(12).Format = "c"

        Me.fgAV.Cols(13).Caption = "% Servicio"
        Me.fgAV.Cols(13).DataType = GetType(Double)
        Me.fgAV.Cols(13).Format = "g"
        Me.fgAV.Cols(14).Caption = "Servicio"
        Me.fgAV.Cols(14).DataType = GetType(Double)
        Me.fgAV.Cols(14).Format = "c"
        Me.fgAV.Cols(15).Caption = "% I.S.H."
        Me.fgAV.Cols(15).DataType = GetType(Double)
        Me.fgAV.Cols(15).Format = "g"
        ' The I.S.H. percentage and amount columns stay in the grid but are hidden.
        Me.fgAV.Cols(15).Visible = False
        Me.fgAV.Cols(16).Caption = "I.S.H."
        Me.fgAV.Cols(16).DataType = GetType(Double)
        Me.fgAV.Cols(16).Format = "c"
        Me.fgAV.Cols(16).Visible = False


        Me.fgAV.Cols(17).Caption = "Aplica Fee"
        Me.fgAV.Cols(17).DataType = GetType(Boolean)
        Me.fgAV.Cols(18).Caption = "Total Moneda Proveedor"
        Me.fgAV.Cols(18).DataType = GetType(Double)
        Me.fgAV.Cols(18).Format = "c"
        Me.fgAV.Cols(19).Caption = "Total Moneda Cotización"
        Me.fgAV.Cols(19).DataType = GetType(Double)
        Me.fgAV.Cols(19).Format = "c"
        Me.fgAV.Cols(20).Caption = "Comentarios"

        ' Columns 21 and 22 have no caption; in the fgSsn handler above, column 22 receives the
        ' service's tipserv_id.
        fgAV.Cols(21).Visible = False
        fgAV.Cols(22).Visible = False

        Me.fgAV.AutoSizeCols()
    End Sub

    Private Sub biAddAV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddAV.Click
        ' The button hands off to AddAV.
        AddAV()
    End Sub

End Class
