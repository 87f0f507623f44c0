' Manages two grids on the closing form: fgHosp (lodging) and fgAlim (food). For fgHosp, Tab on
' the last cell adds a row, CalculaTotalHosp works out one row's amounts, and CalculaTotalesHosp
' recalculates the footer text boxes from every row. For fgAlim, ConfiguraAlimentos loads the
' service and cost-center lookups for the selected agency and client, then sets captions, types
' and formats for 24 columns. AddAlim appends a row filled with defaults taken from the form's
' date pickers and percentage boxes. It writes up to column 21, so ConfiguraAlimentos must run
' first to create those columns.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    '--- 15.01.2013
    Private Sub fgHosp_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles fgHosp.KeyDown
        ' Only Tab pressed in column 20 of the last row acts here: AddHosp appends a row. Tab in
        ' any other cell keeps the grid's normal behavior.
        If e.KeyCode = Keys.Tab Then
            If fgHosp.Col = 20 Then

                If fgHosp.Row = fgHosp.Rows.Count - 1 Then

                    e.SuppressKeyPress = True '--- Utilizar true para cancelar que se añada un renglon original.

                    AddHosp()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills columns 10, 12, 14, 16, 18 and 19 of one fgHosp row from its inputs. Example with
    ''' column 23 false: cost 100, per person with 2 passengers, 3 times gives 600; IVA 16 gives 96;
    ''' service 10 gives 60; column 15 at 3 gives 18. The total is 774, and with rate 20 column 19
    ''' gets 15480.
    ''' </summary>
    Private Sub CalculaTotalHosp(intRow As Integer)
        Dim dblTotalGeneral As Double
        Dim dblCosto, dblComision, dblSubIva, dblSubFee As Double
        Dim dblSubTotal As Double
        Dim intTPas, intVeces As Integer
        Dim dblTc As Decimal
        dblTc = 0
        dblSubIva = 0 : dblSubFee = 0
        dblComision = 0

        intVeces = 0
        intTPas = 0
        dblCosto = 0 : dblSubTotal = 0

        ' A blank or non-numeric rate counts as 1, so column 19 then equals column 18.
        If Not fgHosp.GetData(intRow, 5) Is Nothing Then
            If IsNumeric(fgHosp.GetData(intRow, 5)) Then
                dblTc = CDec(fgHosp.GetData(intRow, 5))
            Else
                dblTc = 1
            End If
        Else
            dblTc = 1
        End If


        '--- Obtener el costo
        If Not fgHosp.GetData(intRow, 9) Is Nothing Then
            If IsNumeric(fgHosp.GetData(intRow, 9)) Then
                dblCosto = CDbl(fgHosp.GetData(intRow, 9))

            Else
                dblCosto = 0
            End If
        Else
            dblCosto = 0
        End If


        ' When column 6 is not checked, the passenger count is ignored and the cost counts once
        ' per time. When it is checked, a blank or non-numeric count gives 0, and every amount in
        ' the row becomes 0.
        If fgHosp.GetData(intRow, 6) = True Then

            If Not fgHosp.GetData(intRow, 7) Is Nothing Then
                If IsNumeric(fgHosp.GetData(intRow, 7)) Then
                    intTPas = CInt(fgHosp.GetData(intRow, 7))
                Else
                    intTPas = 0
                End If
            Else
                intTPas = 0
            End If
        Else
            intTPas = 1
        End If

        '--- Obtener el número de veces
        If Not fgHosp.GetData(intRow, 8) Is Nothing Then
            If IsNumeric(fgHosp.GetData(intRow, 8)) Then
                intVeces = CInt(fgHosp.GetData(intRow, 8))
            Else
                intVeces = 0
            End If
        Else
            intVeces = 0
        End If

        ' With column 23 checked, the whole amount goes to column 14 and column 10 stays 0. IVA
        ' and fee are taken from column 10's amount, so both also come out 0 in this case.
        If fgHosp.GetData(intRow, 23) = True Then
            dblSubTotal = (dblCosto * intTPas * intVeces)
            dblComision = 0
        Else
            dblComision = (dblCosto * intTPas * intVeces)
        End If

        '--- Obtener el porcentaje de iva.
        If Not fgHosp.GetData(intRow, 11) Is Nothing Then
            If IsNumeric(fgHosp.GetData(intRow, 11)) Then
                dblSubIva = CDbl(dblComision * (fgHosp.GetData(intRow, 11) / 100))
            Else
                dblSubIva = 0
            End If
        Else
            dblSubIva = 0
        End If

        ' While the row's UserData is set, the amount already in column 14 is kept as typed instead of
        ' being recomputed from the percentage in column 13.
        If Not True.Equals(fgHosp.Rows(intRow).UserData) Then
            If Not fgHosp.GetData(intRow, 13) Is Nothing Then
                ' The service percentage is applied only when column 23 is false. Otherwise the
                ' amount set above stays as it is.
                If fgHosp.GetData(intRow, 23) = False Then
                    If IsNumeric(fgHosp.GetData(intRow, 13)) Then
                        dblSubTotal = CDbl(dblComision * (fgHosp.GetData(intRow, 13) / 100))
                    Else
                        dblSubTotal = 0
                    End If
                End If
            End If
        Else
            If Not fgHosp.GetData(intRow, 14) Is Nothing Then
                dblSubTotal = CDbl(fgHosp.GetData(intRow, 14))
            End If
        End If

        '--- obtener el porcentaje del Fee
        If Not fgHosp.GetData(intRow, 15) Is Nothing Then
            If IsNumeric(fgHosp.GetData(intRow, 15)) Then
                dblSubFee = CDbl(dblComision * (fgHosp.GetData(intRow, 15) / 100))
            Else
                dblSubFee = 0
            End If
        Else
            dblSubFee = 0
        End If

        ' Column 18 is the sum in the provider's currency. Column 19 converts that sum with the
        ' row's rate.
        dblTotalGeneral = dblComision + dblSubIva + dblSubTotal + dblSubFee

        fgHosp.SetData(intRow, 10, dblComision)
        fgHosp.SetData(intRow, 12, dblSubIva)
        fgHosp.SetData(intRow, 14, dblSubTotal)
        fgHosp.SetData(intRow, 16, dblSubFee)
        fgHosp.SetData(intRow, 18, dblTotalGeneral)
        fgHosp.SetData(intRow, 19, (dblTotalGeneral * CDbl(dblTc)))

        ' The footer totals are rebuilt after every row change, so they always reflect the row
        ' just edited.
        Call CalculaTotalesHosp()
    End Sub

    ''' <summary>
    ''' Sums columns 10, 12, 14 and 16 over every data row; row 0 is the header. Each row's amounts
    ''' are multiplied by its own rate, so the footer is in the quotation's currency. The management
    ''' fee comes from txtPctMFee and counts only for rows with column 17 checked.
    ''' </summary>
    Private Sub CalculaTotalesHosp()
        Dim intI As Integer = 0
        Dim dblTotSubTotal As Double = 0
        Dim dblTotIva As Double = 0
        Dim dblTotServicio As Double = 0
        Dim dblTotFee As Double = 0
        Dim dblTotIsh As Double = 0

        For intI = 1 To fgHosp.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgHosp.GetData(intI, 5)), CDbl(fgHosp.GetData(intI, 5)), 1)
            dblTotSubTotal = dblTotSubTotal + CDbl(fgHosp.GetData(intI, 10)) * dblTC
            dblTotIva = dblTotIva + CDbl(fgHosp.GetData(intI, 12)) * dblTC
            dblTotServicio = dblTotServicio + CDbl(fgHosp.GetData(intI, 14)) * dblTC
            dblTotIsh = dblTotIsh + CDbl(fgHosp.GetData(intI, 16)) * dblTC

            ' Example: subtotal 600 at rate 1 with txtPctMFee at 5 gives 30, plus 0.16 of that
            ' (4.8), so 34.8 is added. A non-numeric txtPctMFee adds no fee for any row.
            If fgHosp.GetData(intI, 17) = True Then
                If IsNumeric(txtPctMFee.Text) = True Then

                    dblTotFee = dblTotFee + (CDbl(fgHosp.GetData(intI, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100)) + (CDbl(fgHosp.GetData(intI, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16)
                End If
            End If
        Next

        ' Format "c" uses the current culture's currency symbol and decimals.
        txtSubtotalHosp.Text = Format(dblTotSubTotal, "c")
        txtIvaHosp.Text = Format(dblTotIva, "c")
        txtServHosp.Text = Format(dblTotServicio, "c")
        txtIshHosp.Text = Format(dblTotIsh, "c")
        txtMgmtFeeHosp.Text = Format(dblTotFee, "c")
        ' The grand total adds the management fee to the four column sums.
        txtGranTotalHosp.Text = Format(dblTotSubTotal + dblTotIva + dblTotServicio + dblTotIsh + dblTotFee, "c")

    End Sub

    ''' <summary>
    ''' When bLimpiar is true, the grid loses its data source and drops to just the header row
    ''' before its 24 columns are set up. When false, existing rows stay in place and only the
    ''' lookups and column settings are refreshed.
    ''' </summary>
    Private Sub ConfiguraAlimentos(bLimpiar As Boolean)
        If bLimpiar = True Then
            fgAlim.DataSource = Nothing
            fgAlim.Rows.Count = 1
            fgAlim.Cols.Count = 24
        End If

        Dim conn As SqlConnection
        Dim lstCc As ListDictionary
        Dim lstCostos As New ListDictionary
        lstCc = New ListDictionary
        conn = DbConn()
        If Not conn Is Nothing Then
            Dim command As SqlCommand
            command = New SqlCommand
            command.Connection = conn
            Dim dr As SqlDataReader

            ' Only services with tipserv_id 1 for agency dblAgSel are loaded. Their ids are stored
            ' as Double, so column 2 shows a name only for cells holding an equal Double. A
            ' repeated serv_id would make ListDictionary.Add throw.
            command.CommandText = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 1"
            command.Parameters.AddWithValue("@agencia_id", dblAgSel)

            dr = command.ExecuteReader
            While dr.Read
                lstCostos.Add(CDbl(dr("serv_id")), dr("serv_nombre"))
            End While

            dr.Close()

            ' The command is reused, so @agencia_id is still bound here. With no client selected
            ' (dblCteId 0), the cost-center list stays empty and column 23 shows raw values.
            If dblCteId <> 0 Then
                command.CommandText = "SELECT ctedep_id, ctedep_nombre FROM cliente_departamento WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                command.Parameters.AddWithValue("@cliente_id", dblCteId)

                dr = command.ExecuteReader
                While dr.Read
                    lstCc.Add(CDbl(dr("ctedep_id")), dr("ctedep_nombre"))
                End While

                dr.Close()
            End If

            ' If DbConn returns Nothing, no query runs and both lookups are empty, but the columns
            ' are still configured.
            conn.Close()
        End If

        fgAlim.Cols(0).Caption = "Fecha Inicia"
        CType(fgAlim.Cols(0), C1.Win.C1FlexGrid.Column).DataType = GetType(Date)

        fgAlim.Cols(1).Caption = "Fecha Termina"
        CType(fgAlim.Cols(1), C1.Win.C1FlexGrid.Column).DataType = GetType(Date)

        fgAlim.Cols(2).Caption = "Servicio"
        CType(fgAlim.Cols(2), C1.Win.C1FlexGrid.Column).DataMap = lstCostos

        fgAlim.Cols(3).Caption = "Concepto"

        fgAlim.Cols(4).Caption = "Moneda"
        CType(fgAlim.Cols(4), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(4), Column).DataMap = mapMoneda

        fgAlim.Cols(5).Caption = "Tipo Cambio"
        CType(fgAlim.Cols(5), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(5), Column).Format = "c"


        fgAlim.Cols(6).Caption = "Precio x Persona"
        CType(fgAlim.Cols(6), Column).DataType = GetType(Boolean)


        fgAlim.Cols(7).Caption = "No. Pasajeros"
        CType(fgAlim.Cols(7), Column).DataType = GetType(Integer)

        fgAlim.Cols(8).Caption = "No. Veces/Noches"
        CType(fgAlim.Cols(8), Column).DataType = GetType(Integer)

        fgAlim.Cols(9).Caption = "Precio Unitario"
        CType(fgAlim.Cols(9), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(9), Column).Format = "c"

        fgAlim.Cols(10).Caption = "Subtotal"
        CType(fgAlim.Cols(10), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(10), Column).Format = "c"


        fgAlim.Cols(11).Caption = "% I.V.A."
        CType(fgAlim.Cols(11), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(11), Column).Format = "g"

        fgAlim.Cols(12).Caption = "I.V.A."
        CType(fgAlim.Cols(12), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(12), Column).Format = "c"

        fgAlim.Cols(13).Caption = "% Servicio"
        CType(fgAlim.Cols(13), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(13), Column).Format = "g"

        fgAlim.Cols(14).Caption = "Servicio"
        CType(fgAlim.Cols(14), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(14), Column).Format = "c"


        fgAlim.Cols(15).Caption = "% I.S.H."
        CType(fgAlim.Cols(15), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(15), Column).Format = "g"
        ' Columns 15 and 16 are hidden. They are still filled by AddAlim.
        CType(fgAlim.Cols(15), Column).Visible = False

        fgAlim.Cols(16).Caption = "I.S.H."
        CType(fgAlim.Cols(16), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(16), Column).Format = "c"
        CType(fgAlim.Cols(16), Column).Visible = False

        fgAlim.Cols(17).Caption = "Aplica Fee"
        CType(fgAlim.Cols(17), Column).DataType = GetType(Boolean)


        fgAlim.Cols(18).Caption = "Total Moneda Proveedor"
        CType(fgAlim.Cols(18), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(18), Column).Format = "c"


        fgAlim.Cols(19).Caption = "Total Moneda Cotización"
        CType(fgAlim.Cols(19), Column).DataType = GetType(Double)
        CType(fgAlim.Cols(19), Column).Format = "c"


        fgAlim.Cols(20).Caption = "Comentarios"


        ' Column 21 holds the row number that AddAlim assigns from intConsecutivo.
        CType(fgAlim.Cols(21), Column).Visible = False
        CType(fgAlim.Cols(22), Column).Visible = False

        fgAlim.Cols(23).Caption = "Centro Costo"
        CType(fgAlim.Cols(23), Column).DataMap = lstCc

        ' AutoSizeCols runs after the captions are set, so column widths fit the new headers.
        fgAlim.AutoSizeCols()

    End Sub


    Private Sub biAddAlim_Click(sender As System.Object, e As System.EventArgs) Handles biAddAlim.Click
        AddAlim()
    End Sub

    ''' <summary>
    ''' Appends one row to fgAlim with default values and selects its first cell.
    ''' </summary>
    Private Sub AddAlim()

        ' intConsecutivo is a form-level counter, so row numbers keep rising across additions and
        ' never repeat within the form.
        intConsecutivo = intConsecutivo + 1

        fgAlim.Rows.Add()
        fgAlim.SetData(fgAlim.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 1, dtFechaTermina.Value)

        fgAlim.SetData(fgAlim.Rows.Count - 1, 4, dblIdMonEvento)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 5, 1)

        fgAlim.SetData(fgAlim.Rows.Count - 1, 6, True)

        fgAlim.SetData(fgAlim.Rows.Count - 1, 7, 1)

        fgAlim.SetData(fgAlim.Rows.Count - 1, 21, intConsecutivo)

        ' Example: start on the 10th and end on the 13th gives 3 nights. A same-day or reversed
        ' range gives 1. If either cell is not a date, column 8 is left empty.
        If IsDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 0)) And IsDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 1)) Then
            If DateDiff(DateInterval.Day, CDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 0)), CDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 1))) > 0 Then
                fgAlim.SetData(fgAlim.Rows.Count - 1, 8, DateDiff(DateInterval.Day, CDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 0)), CDate(fgAlim.GetData(fgAlim.Rows.Count - 1, 1))))
            Else
                fgAlim.SetData(fgAlim.Rows.Count - 1, 8, 1)
            End If
        End If

        fgAlim.SetData(fgAlim.Rows.Count - 1, 9, 0)

        fgAlim.SetData(fgAlim.Rows.Count - 1, 10, 0)


        ' The IVA and service percentages are copied from the form's boxes; a non-numeric box
        ' gives 0.
        If IsNumeric(txtPctIva.Text) Then
            fgAlim.SetData(fgAlim.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
        Else
            fgAlim.SetData(fgAlim.Rows.Count - 1, 11, 0)
        End If

        fgAlim.SetData(fgAlim.Rows.Count - 1, 12, 0)

        If IsNumeric(txtPctServicio.Text) Then
            fgAlim.SetData(fgAlim.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
        Else
            fgAlim.SetData(fgAlim.Rows.Count - 1, 13, 0)
        End If

        fgAlim.SetData(fgAlim.Rows.Count - 1, 14, 0)

        If IsNumeric(txtPctIsh.Text) Then
            fgAlim.SetData(fgAlim.Rows.Count - 1, 15, 0)
        Else
            fgAlim.SetData(fgAlim.Rows.Count - 1, 15, 0)
        End If

        fgAlim.SetData(fgAlim.Rows.Count - 1, 16, 0)

        fgAlim.SetData(fgAlim.Rows.Count - 1, 17, False)

        fgAlim.SetData(fgAlim.Rows.Count - 1, 18, 0)
        fgAlim.SetData(fgAlim.Rows.Count - 1, 19, 0)

        fgAlim.SetData(fgAlim.Rows.Count - 1, 20, "")

        ' Scrolls so the new row is at the top and moves focus to it.
        fgAlim.TopRow = fgAlim.Rows.Count - 1
        fgAlim.Select(fgAlim.Rows.Count - 1, 0)
        fgAlim.Focus()

        fgAlim.AutoSizeCols()
    End Sub


    Private Sub biInsAlim_Click(sender As System.Object, e As System.EventArgs) Handles biInsAlim.Click
        InsAlim()
    End Sub

End Class
