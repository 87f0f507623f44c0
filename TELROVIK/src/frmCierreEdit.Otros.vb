' Holds the routines of the closing form that total the air-tour grid fgTA and manage the "Otros"
' grid fgOtr. ConfiguraOtros reads the agency's services and, when a client is set, the client's
' departments from the database into lookup maps, then lays out fgOtr's 24 columns. AddOtros and
' InsOtr fill a new row with defaults taken from the form's date pickers, event currency and
' percentage boxes, and share the intConsecutivo counter for column 21. The add and insert
' routines write to column 21, so fgOtr needs at least 22 columns, which ConfiguraOtros(True) sets
' up. Deleting a row recomputes the Otros totals.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports C1.Win.C1InputPanel
Imports System.Collections.Specialized


Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

#Region "TOTALES DE TOUR AEREO"
    ''' <summary>
    ''' Sums the money columns of every fgTA data row into the quotation currency and writes each
    ''' sum as currency text, plus the grand total of all five.
    ''' </summary>
    Private Sub CalculaTotalesTA()
        Dim intCntr As Integer = 0
        Dim dblSubT, dblIva, dblServ, dblIsh, dblMGMT As Double
        dblSubT = 0 : dblIva = 0 : dblServ = 0 : dblIsh = 0 : dblMGMT = 0
        ' Row 0 is the header, so the loop starts at the first data row; with no data rows every
        ' total shows zero.
        For intCntr = 1 To fgTA.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgTA.GetData(intCntr, 5)), CDbl(fgTA.GetData(intCntr, 5)), 1)
            dblSubT += CDbl(fgTA.GetData(intCntr, 10)) * dblTC
            dblIva += CDbl(fgTA.GetData(intCntr, 12)) * dblTC
            dblServ += CDbl(fgTA.GetData(intCntr, 14)) * dblTC
            dblIsh += CDbl(fgTA.GetData(intCntr, 16)) * dblTC
            ' The fee applies only to rows whose column 17 is checked, and only while txtPctMFee
            ' holds a number. It is the converted subtotal times the percentage, plus 0.16 of that
            ' amount. Example: subtotal 1000, rate 2, fee 5% gives 100, plus 16, so 116 is added.
            If fgTA.GetData(intCntr, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    dblMGMT += CDbl(fgTA.GetData(intCntr, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) + CDbl(fgTA.GetData(intCntr, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16
                End If
            End If
        Next
        ' The "c" format uses the current culture's currency symbol and decimals.
        txtSubtotalTA.Text = Format(dblSubT, "c")
        txtIvaTA.Text = Format(dblIva, "c")
        txtServTA.Text = Format(dblServ, "c")
        txtIshTA.Text = Format(dblIsh, "c")
        txtMgmtFeeTA.Text = Format(dblMGMT, "c")
        txtGranTotalTA.Text = Format(dblSubT + dblIva + dblServ + dblIsh + dblMGMT, "c")
    End Sub

#End Region

#Region "Concepto Otros"
    ''' <summary>
    ''' Builds the column layout of fgOtr. When bLimpiar is True it first unbinds the grid and
    ''' leaves only the header row with 24 columns. It then loads the lookup maps used by columns 2
    ''' and 23.
    ''' </summary>
    Private Sub ConfiguraOtros(ByVal bLimpiar As Boolean)
        If bLimpiar = True Then
            fgOtr.DataSource = Nothing
            fgOtr.Rows.Count = 1
            fgOtr.Cols.Count = 24
        End If

        Dim cnn As SqlConnection
        Dim mapServ As New ListDictionary
        Dim mapCteDepto As New ListDictionary

        cnn = modTELROVIK.DbConn
        ' With no connection both maps stay empty, but the column setup below still runs, so the
        ' Servicio and Centro Costo cells show raw ids.
        If Not cnn Is Nothing Then
            Dim dtrServ, dtrCteDepto As SqlDataReader
            Dim cmm As New SqlCommand
            Dim strSQL As String
            cmm.Connection = cnn
            ' Only services of type 99 for the selected agency (dblAgSel) are offered in the
            ' Servicio column.
            strSQL = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 99"
            cmm.CommandText = strSQL
            cmm.Parameters.AddWithValue("@agencia_id", dblAgSel)
            dtrServ = cmm.ExecuteReader
            Do While dtrServ.Read
                ' Ids are stored as Double keys. ListDictionary.Add throws on a duplicate key, so
                ' a repeated serv_id would stop the load.
                mapServ.Add(CDbl(dtrServ.Item("serv_id")), dtrServ.Item("serv_nombre"))
            Loop
            dtrServ.Close()

            ' A client id of zero skips the department query, which leaves the Centro Costo map
            ' empty.
            If dblCteId <> 0 Then
                strSQL = "SELECT ctedep_id, ctedep_nombre FROM cliente_departamento WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                cmm.CommandText = strSQL
                ' The same command object is reused, so the earlier parameters are removed before
                ' both are added again.
                cmm.Parameters.Clear()
                cmm.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmm.Parameters.AddWithValue("@cliente_id", dblCteId)
                dtrCteDepto = cmm.ExecuteReader
                Do While dtrCteDepto.Read
                    mapCteDepto.Add(CDbl(dtrCteDepto.Item("ctedep_id")), dtrCteDepto.Item("ctedep_nombre"))
                Loop
                dtrCteDepto.Close()
            End If

            cnn.Close()
        End If

        ' These column positions are fixed. AddOtros, InsOtr and the totals read and write cells
        ' by these same indices, so reordering columns here requires the same change there.
        fgOtr.Cols(0).Caption = "Fecha Inicia"
        fgOtr.Cols(0).DataType = GetType(System.DateTime)
        fgOtr.Cols(1).Caption = "Fecha Termina"
        fgOtr.Cols(1).DataType = GetType(System.DateTime)
        fgOtr.Cols(2).Caption = "Servicio"
        ' A DataMap lets the cell store the id while it shows the mapped name.
        fgOtr.Cols(2).DataMap = mapServ
        fgOtr.Cols(3).Caption = "Concepto"
        fgOtr.Cols(4).Caption = "Moneda"
        fgOtr.Cols(4).DataType = GetType(System.Double)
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
        ' Columns 15 and 16 are hidden, but new rows still fill them with 0.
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


        ' Column 21 holds the row's consecutive number from intConsecutivo. Column 22 is also
        ' hidden.
        fgOtr.Cols(21).Visible = False
        fgOtr.Cols(22).Visible = False
        fgOtr.Cols(23).Caption = "Centro Costo"
        fgOtr.Cols(23).DataMap = mapCteDepto
        fgOtr.AutoSizeCols()
    End Sub

    Private Sub biAddOtr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biAddOtr.Click
        AddOtros()
    End Sub

    ''' <summary>
    ''' Appends a row at the bottom of fgOtr with default values. All amounts start at zero, so the
    ''' totals are not recomputed here.
    ''' </summary>
    Private Sub AddOtros()
        ' The counter is shared with InsOtr, so each new row gets the next number in the form's
        ' sequence, whatever its position.
        intConsecutivo += 1
        fgOtr.Rows.Add()
        fgOtr.SetData(fgOtr.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 4, dblIdMonEvento)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 5, 1)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 6, True)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 7, 1)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 21, intConsecutivo)

        ' The nights column is the whole-day difference between the two dates, with 1 as the
        ' minimum. Example: 10th to 13th gives 3, and the same start and end day gives 1. If
        ' either cell is not a date, column 8 stays empty.
        If IsDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 0)) And IsDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 1)) Then
            If DateDiff(DateInterval.Day, CDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 0)), CDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 1))) > 0 Then
                fgOtr.SetData(fgOtr.Rows.Count - 1, 8, DateDiff(DateInterval.Day, CDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 0)), CDate(fgOtr.GetData(fgOtr.Rows.Count - 1, 1))))
            Else
                fgOtr.SetData(fgOtr.Rows.Count - 1, 8, 1)
            End If
        End If

        fgOtr.SetData(fgOtr.Rows.Count - 1, 9, 0)
        fgOtr.SetData(fgOtr.Rows.Count - 1, 10, 0)    'subtotal

        ' Each row copies the form-level VAT and service percentages at the moment it is added.
        ' Non-numeric text gives 0, and later edits of those boxes do not update existing rows.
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
        ' Both branches set the ISH percentage to 0, so txtPctIsh does not affect new rows.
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
        ' Scrolls the new row into view and puts the cursor on its first cell for immediate
        ' editing.
        fgOtr.TopRow = fgOtr.Rows.Count - 1
        fgOtr.Select(fgOtr.Rows.Count - 1, 0)
        fgOtr.Focus()
        fgOtr.AutoSizeCols()

    End Sub

    Private Sub biInsOtr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biInsOtr.Click
        InsOtr()
    End Sub

    ''' <summary>
    ''' Inserts a defaulted row above the current one, with the same values AddOtros uses. It does
    ''' nothing when no data row is selected.
    ''' </summary>
    Private Sub InsOtr()
        Dim iRowNext As Integer
        ' Row 0 is the header, and a value below 1 means the cursor is not on a data row.
        If fgOtr.Row > 0 Then
            ' The index is saved before Rows.Insert, which pushes the selected row down one place,
            ' so iRowNext then points at the new blank row.
            iRowNext = fgOtr.Row
            intConsecutivo += 1
            fgOtr.Rows.Insert(fgOtr.Row)
            fgOtr.SetData(iRowNext, 0, dtFechaInicia.Value)
            fgOtr.SetData(iRowNext, 1, dtFechaTermina.Value)
            fgOtr.SetData(iRowNext, 4, dblIdMonEvento)
            fgOtr.SetData(iRowNext, 5, 1)
            fgOtr.SetData(iRowNext, 6, True)
            fgOtr.SetData(iRowNext, 7, 1)
            fgOtr.SetData(iRowNext, 21, intConsecutivo)

            If IsDate(fgOtr.GetData(iRowNext, 0)) And IsDate(fgOtr.GetData(iRowNext, 1)) Then
                If DateDiff(DateInterval.Day, CDate(fgOtr.GetData(iRowNext, 0)), CDate(fgOtr.GetData(iRowNext, 1))) > 0 Then
                    fgOtr.SetData(iRowNext, 8, DateDiff(DateInterval.Day, CDate(fgOtr.GetData(iRowNext, 0)), CDate(fgOtr.GetData(iRowNext, 1))))
                Else
                    fgOtr.SetData(iRowNext, 8, 1)
                End If
            End If

            fgOtr.SetData(iRowNext, 9, 0)
            fgOtr.SetData(iRowNext, 10, 0)    'subtotal

            If IsNumeric(txtPctIva.Text) Then
                fgOtr.SetData(iRowNext, 11, CDbl(txtPctIva.Text))
            Else
                fgOtr.SetData(iRowNext, 11, 0)
            End If

            fgOtr.SetData(iRowNext, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                fgOtr.SetData(iRowNext, 13, CDbl(txtPctServicio.Text))
            Else
                fgOtr.SetData(iRowNext, 13, 0)
            End If

            fgOtr.SetData(iRowNext, 14, 0)
            If IsNumeric(txtPctIsh.Text) Then
                fgOtr.SetData(iRowNext, 15, 0)
            Else
                fgOtr.SetData(iRowNext, 15, 0)
            End If

            fgOtr.SetData(iRowNext, 16, 0)
            fgOtr.SetData(iRowNext, 17, False)
            fgOtr.SetData(iRowNext, 18, 0)
            fgOtr.SetData(iRowNext, 19, 0)
            fgOtr.SetData(iRowNext, 20, "")
            fgOtr.TopRow = iRowNext
            fgOtr.Select(iRowNext, 0)
            fgOtr.Focus()
            fgOtr.AutoSizeCols()
        End If

    End Sub


    ''' <summary>
    ''' Removes the selected data row, never the header, and recomputes the Otros totals so they no
    ''' longer include the removed amounts.
    ''' </summary>
    Private Sub biDelOtr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelOtr.Click
        If fgOtr.Row > 0 Then
            fgOtr.Rows.Remove(fgOtr.Row)
            CalculaTotalesOtros()
        End If
    End Sub

#End Region

End Class
