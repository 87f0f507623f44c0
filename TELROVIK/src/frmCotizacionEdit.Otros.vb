' Calculates and shows the amounts of a quotation's line items in two grids. CalculaTotalTA
' recomputes one fgTA row from its own cells, writes the results back into that row, and then
' calls CalculaTotalesTA to rebuild the summary text boxes from every row. ConfiguraOtros sets up
' the 23 columns of fgOtr and loads a service lookup from the database. AddOtros appends an fgOtr
' row with defaults taken from form controls and the shared counter intConsecutivo. Because
' AddOtros writes to columns up to 21, ConfiguraOtros has to run first.
Imports C1.Win.C1FlexGrid
Imports System.Collections.Specialized
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Command

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"

#End Region

#Region "Form"

    ''' <summary>
    ''' The row's cells are both its input and its output. With bCalcularPctIva True, the IVA amount
    ''' in column 12 is taken as given and its percentage is derived from it. Otherwise the
    ''' percentage in column 11 drives the amount.
    ''' </summary>
    Private Sub CalculaTotalTA(ByVal intRow As Integer, ByVal bCalcularPctIva As Boolean)
        Dim bCont As Boolean
        Dim dblServicio As Double = 0
        Dim decPctIva, decCantSer As Decimal
        Dim dblIva, dblIps, dblServ, dblNeto, dblTotal, dblIsh As Double
        Dim intPaxes, intDias, intCantida As Integer
        bCont = False
        decPctIva = 0
        dblIva = 0
        dblIsh = 0
        dblServ = 0
        dblNeto = 0
        dblIps = 0
        dblTotal = 0
        intDias = 0
        dblServicio = 0
        intCantida = 0
        intPaxes = 0
        ' A blank or non-numeric column 5 counts as 1, so column 19 then equals the row total
        ' rather than zero.
        If fgTA.GetData(intRow, 5) IsNot Nothing Then
            If IsNumeric(fgTA.GetData(intRow, 5)) Then
                decCantSer = fgTA.GetData(intRow, 5)
            Else
                decCantSer = 1
            End If
        Else
            decCantSer = 1
        End If

        If fgTA.GetData(intRow, 9) IsNot Nothing Then
            If IsNumeric(fgTA.GetData(intRow, 9)) Then
                dblServicio = fgTA.GetData(intRow, 9)
            Else
                dblServicio = 0
            End If
        Else
            dblServicio = 0
        End If
        ' Only a per-person row multiplies by the passenger count in column 7, and a missing count
        ' there gives 0. A row that is not per person uses 1.
        If fgTA.GetData(intRow, 6) = True Then
            If fgTA.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgTA.GetData(intRow, 7)) Then
                    intPaxes = fgTA.GetData(intRow, 7)
                Else
                    intPaxes = 0
                End If
            Else
                intPaxes = 0
            End If
        Else
            intPaxes = 1
        End If
        ' A blank or non-numeric day count gives 0, which zeroes the net amount.
        If fgTA.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgTA.GetData(intRow, 8)) Then
                intDias = fgTA.GetData(intRow, 8)
            Else
                intDias = 0
            End If
        Else
            intDias = 0
        End If
        ' Example: a unit price of 100, per person, with 2 passengers and 3 nights gives a net of
        ' 100 * 2 * 3 = 600.
        dblNeto = dblServicio * intPaxes * intDias

        If bCalcularPctIva = True Then
            'IVA
            If fgTA.GetData(intRow, 12) IsNot Nothing Then
                If IsNumeric(fgTA.GetData(intRow, 12)) Then
                    dblIva = fgTA.GetData(intRow, 12)
                    ' The check for a zero net leaves the percentage at 0 instead of dividing by
                    ' zero. A net of 600 with an IVA of 96 gives 16.
                    If dblNeto <> 0 Then
                        decPctIva = (fgTA.GetData(intRow, 12) / dblNeto) * 100
                    End If
                Else
                    decPctIva = 0
                End If
            Else
                decPctIva = 0
            End If
        Else
            ' At 16% of 600 the IVA is 96. If column 11 is not numeric, both values stay 0 and are
            ' written back over it.
            If fgTA.GetData(intRow, 11) IsNot Nothing Then
                If IsNumeric(fgTA.GetData(intRow, 11)) Then
                    decPctIva = fgTA.GetData(intRow, 11)
                    dblIva = dblNeto * (fgTA.GetData(intRow, 11) / 100)
                Else
                    dblIva = 0
                End If
            Else
                dblIva = 0
            End If
        End If

        'SERVICIO
        If Not True.Equals(fgTA.Rows(intRow).UserData) Then
            ' When UserData is anything other than Boolean True, Nothing included, service is a
            ' percentage of net from column 13: 10% of 600 = 60.
            If fgTA.GetData(intRow, 13) IsNot Nothing Then
                If IsNumeric(fgTA.GetData(intRow, 13)) Then
                    dblServ = dblNeto * (fgTA.GetData(intRow, 13) / 100)
                Else
                    dblServ = 0
                End If
            Else
                dblServ = 0
            End If
        Else

            ' A row flagged True keeps the fixed service amount already in column 14. If that cell
            ' is empty, service is 0.
            If fgTA.GetData(intRow, 14) IsNot Nothing Then
                dblServ = fgTA.GetData(intRow, 14)
            End If
        End If

        'I.S.H.
        If fgTA.GetData(intRow, 15) IsNot Nothing Then
            If IsNumeric(fgTA.GetData(intRow, 15)) Then
                ' ISH is always a percentage of net: 3% of 600 = 18.
                dblIsh = dblNeto * (fgTA.GetData(intRow, 15) / 100)
            Else
                dblIsh = 0
            End If
        Else
            dblIsh = 0
        End If


        ' Continuing the example, 600 + 96 + 60 + 18 = 774. Column 19 multiplies this by column 5,
        ' so a factor of 20 gives 15480.
        dblTotal = dblNeto + dblIva + dblServ + dblIsh
        fgTA.SetData(intRow, 10, dblNeto)
        fgTA.SetData(intRow, 11, decPctIva)
        fgTA.SetData(intRow, 12, dblIva)
        fgTA.SetData(intRow, 14, dblServ)
        fgTA.SetData(intRow, 16, dblIsh)
        fgTA.SetData(intRow, 18, dblTotal)
        fgTA.SetData(intRow, 19, dblTotal * decCantSer)
        ' The summary is rebuilt from all rows rather than adjusted by this row's change.
        CalculaTotalesTA()
    End Sub

    ''' <summary>
    ''' Row 0 is the header, so the loop covers data rows only, and an empty grid shows zeros. The
    ''' loop reads the columns that CalculaTotalTA writes.
    ''' </summary>
    Private Sub CalculaTotalesTA()
        Dim v_intRows As Integer = 0
        Dim v_sngRFC As Double = 0
        Dim v_sngIva As Double = 0
        Dim v_sngIps As Double = 0
        Dim v_sngIsh As Double = 0
        Dim v_sngProveedor As Double = 0
        For v_intRows = 1 To fgTA.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgTA.GetData(v_intRows, 5)), CDbl(fgTA.GetData(v_intRows, 5)), 1)
            v_sngRFC = v_sngRFC + CDbl(fgTA.GetData(v_intRows, 10)) * dblTC
            v_sngIva = v_sngIva + CDbl(fgTA.GetData(v_intRows, 12)) * dblTC
            v_sngIps = v_sngIps + CDbl(fgTA.GetData(v_intRows, 14)) * dblTC
            v_sngIsh = v_sngIsh + CDbl(fgTA.GetData(v_intRows, 16)) * dblTC
            ' The fee counts only for rows checked in column 17, and only when the fee box is
            ' numeric. It is the converted subtotal times the percentage, plus 0.16 of that fee.
            ' Example: 600 at 5% gives 30 + 4.8 = 34.8.
            If fgTA.GetData(v_intRows, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    v_sngProveedor = v_sngProveedor + (CDbl(fgTA.GetData(v_intRows, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100)) + (CDbl(fgTA.GetData(v_intRows, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16)
                End If
            End If
        Next
        ' Format "c" uses the current culture's currency symbol and decimals.
        txtSubtotalTA.Text = Format(v_sngRFC, "c")
        txtIvaTA.Text = Format(v_sngIva, "c")
        txtServTA.Text = Format(v_sngIps, "c")
        txtIshTA.Text = Format(v_sngIsh, "c")
        txtMgmtFeeTA.Text = Format(v_sngProveedor, "c")
        ' The grand total adds the unrounded doubles, not the formatted text.
        txtGranTotalTA.Text = Format((v_sngRFC + v_sngIva + v_sngIps + v_sngIsh + v_sngProveedor), "c")
    End Sub

    ''' <summary>
    ''' With bLimpiar, the grid is unbound and left with only the header row and 23 columns. Without
    ''' it, existing rows stay, and the grid must already have at least 23 columns, since columns up
    ''' to 22 are addressed by index.
    ''' </summary>
    Private Sub ConfiguraOtros(ByVal bLimpiar As Boolean)
        Dim conn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim dread As SqlClient.SqlDataReader
        Dim strSQL As String
        Dim mapServicio As ListDictionary = New ListDictionary
        If bLimpiar = True Then
            fgOtr.DataSource = Nothing
            fgOtr.Rows.Count = 1
            fgOtr.Cols.Count = 23
        End If
        conn = modTELROVIK.DbConn
        If conn IsNot Nothing Then
            cmd = New SqlClient.SqlCommand
            cmd.Connection = conn
            ' Only this agency's services of type 99 fill the Servicio lookup. The agency id from
            ' dblAgSel is passed as a parameter.
            strSQL = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 99"
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            dread = Nothing
            Try
            dread = cmd.ExecuteReader
            Do While dread.Read
                ' Keys are stored as Double, so Servicio cells must hold Double values to be shown
                ' as names. A repeated serv_id makes Add throw, and the Finally block still closes
                ' the reader and the connection.
                mapServicio.Add(CDbl(dread.Item("serv_id")), dread.Item("serv_nombre"))
            Loop
            Finally
            If dread IsNot Nothing Then dread.Close()
            conn.Close()
            End Try
        End If
        fgOtr.Cols(0).Caption = "Fecha Inicia"
        fgOtr.Cols(0).DataType = GetType(System.DateTime)
        fgOtr.Cols(1).Caption = "Fecha Termina"
        fgOtr.Cols(1).DataType = GetType(System.DateTime)
        fgOtr.Cols(2).Caption = "Servicio"
        ' Without a connection, the map is still assigned, but empty.
        fgOtr.Cols(2).DataMap = mapServicio
        fgOtr.Cols(3).Caption = "Concepto"
        fgOtr.Cols(4).Caption = "Moneda"
        fgOtr.Cols(4).DataType = GetType(System.Double)
        ' mapMoneda is a form-level map that is not filled in this method.
        fgOtr.Cols(4).DataMap = mapMoneda
        fgOtr.Cols(5).Caption = "Tipo Cambio"
        fgOtr.Cols(5).DataType = GetType(System.Double)
        fgOtr.Cols(5).Format = "c"
        fgOtr.Cols(6).Caption = "Precio x Persona"
        fgOtr.Cols(6).DataType = GetType(System.Boolean)
        fgOtr.Cols(7).Caption = "No. Pasajeros"
        fgOtr.Cols(7).DataType = GetType(System.Int32)
        fgOtr.Cols(8).Caption = "No. Veces/Noches"
        fgOtr.Cols(8).DataType = GetType(System.Int32)
        fgOtr.Cols(9).Caption = "Precio Unitario"
        fgOtr.Cols(9).DataType = GetType(System.Double)
        fgOtr.Cols(9).Format = "c"
        fgOtr.Cols(10).Caption = "Subtotal"
        fgOtr.Cols(10).DataType = GetType(System.Double)
        fgOtr.Cols(10).Format = "c"
        fgOtr.Cols(11).Caption = "% I.V.A."
        fgOtr.Cols(11).DataType = GetType(System.Double)
        fgOtr.Cols(11).Format = "g"
        fgOtr.Cols(12).Caption = "I.V.A."
        fgOtr.Cols(12).DataType = GetType(System.Double)
        fgOtr.Cols(12).Format = "c"
        fgOtr.Cols(13).Caption = "% Servicio"
        fgOtr.Cols(13).DataType = GetType(System.Double)
        fgOtr.Cols(13).Format = "g"
        fgOtr.Cols(14).Caption = "Servicio"
        fgOtr.Cols(14).DataType = GetType(System.Double)
        fgOtr.Cols(14).Format = "c"
        fgOtr.Cols(15).Caption = "% I.S.H."
        fgOtr.Cols(15).DataType = GetType(System.Double)
        fgOtr.Cols(15).Format = "g"
        ' The ISH columns are hidden here, in line with AddOtros always seeding a 0 ISH
        ' percentage.
        fgOtr.Cols(15).Visible = False
        fgOtr.Cols(16).Caption = "I.S.H."
        fgOtr.Cols(16).DataType = GetType(System.Double)
        fgOtr.Cols(16).Format = "c"
        fgOtr.Cols(16).Visible = False
        fgOtr.Cols(17).Caption = "Aplica Fee"
        fgOtr.Cols(17).DataType = GetType(System.Boolean)
        fgOtr.Cols(18).Caption = "Total Moneda Proveedor"
        fgOtr.Cols(18).DataType = GetType(System.Double)
        fgOtr.Cols(18).Format = "c"
        fgOtr.Cols(19).Caption = "Total Moneda Cotización"
        fgOtr.Cols(19).DataType = GetType(System.Double)
        fgOtr.Cols(19).Format = "c"
        fgOtr.Cols(20).Caption = "Comentarios"
        ' Column 21 holds the sequence number from AddOtros. Columns 21 and 22 are kept but not
        ' shown.
        fgOtr.Cols(21).Visible = False
        fgOtr.Cols(22).Visible = False
        ' Sizing runs last so the widths reflect the captions and formats just set.
        fgOtr.AutoSizeCols()
    End Sub

    Private Sub biAddOtr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddOtr.Click
        AddOtros()
    End Sub

    ''' <summary>
    ''' intConsecutivo is raised before use, so each added row gets the next number in hidden column
    ''' 21.
    ''' </summary>
    Private Sub AddOtros()
        intConsecutivo = intConsecutivo + 1
        fgOtr.Rows.Add()
        fgOtr.SetData(fgOtr.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 4, dblIdMonEvento)
        ' A factor of 1, per person with one passenger, keeps a new row's totals equal to its
        ' plain price.
        fgOtr.SetData(fgOtr.Rows.Count - 1, 5, 1)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 6, True)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 7, 1)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 21, intConsecutivo)
        If IsDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 0)) And IsDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 1)) Then
            ' Nights are the whole-day difference between the two dates, with a minimum of 1. For
            ' example, the 10th to the 13th gives 3, and the same day or reversed dates give 1. If
            ' either cell is not a date, column 8 stays blank.
            If DateDiff(DateInterval.Day, CDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 0)), CDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 1))) > 0 Then
                fgOtr.SetData(fgOtr.Rows.Count - 1, 8, DateDiff(DateInterval.Day, CDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 0)), CDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 1))))
            Else
                fgOtr.SetData(fgOtr.Rows.Count - 1, 8, 1)
            End If
        End If
        fgOtr.SetData(fgOtr.Rows.Count - 1, 9, 0)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 10, 0)
        If IsNumeric(txtPctIva.Text) Then
            fgOtr.SetData(fgOtr.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
        Else
            fgOtr.SetData(fgOtr.Rows.Count - 1, 11, 0)
        End If
        fgOtr.SetData(fgOtr.Rows.Count - 1, 12, 0)
        If IsNumeric(txtPctServicio.Text) Then
            fgOtr.SetData(fgOtr.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
        Else
            fgOtr.SetData(fgOtr.Rows.Count - 1, 13, 0)
        End If
        fgOtr.SetData(fgOtr.Rows.Count - 1, 14, 0)
        ' Both branches store 0, so the ISH box's value never reaches this grid.
        If IsNumeric(txtPctIsh.Text) Then
            fgOtr.SetData(fgOtr.Rows.Count - 1, 15, 0)
        Else
            fgOtr.SetData(fgOtr.Rows.Count - 1, 15, 0)
        End If
        fgOtr.SetData(fgOtr.Rows.Count - 1, 16, 0)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 17, False)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 18, 0)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 19, 0)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 20, "")
        ' The new row is scrolled to, selected and focused for direct typing. No totals are
        ' recalculated, since all amounts start at 0.
        fgOtr.TopRow = fgOtr.Rows.Count - 1
        fgOtr.Select(fgOtr.Rows.Count - 1, 0)
        fgOtr.Focus()
        fgOtr.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Like biAddOtr_Click, this handler does no grid work itself and passes nothing from the event
    ''' on to InsOtr.
    ''' </summary>
    Private Sub biInsOtr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biInsOtr.Click
        InsOtr()
    End Sub


#End Region

End Class
