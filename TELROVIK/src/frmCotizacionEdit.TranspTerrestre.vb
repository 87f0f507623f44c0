' Builds and edits the ground-transport grid fgTT of the quotation form and totals the fgAV grid.
' ConfiguraTranspTerrestre sets up fgTT's 23 columns and loads the agency's service list as a
' lookup, so it must run before rows are added. AddTT and InsTT create rows with the same defaults
' taken from the form's dates, event currency and percentage boxes, and tag each row through the
' shared counter intConsecutivo. Deleting a row calls CalculaTotalesTT.
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Imports C1.Win.C1FlexGrid
Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "Cálculo totales"

    ''' <summary>
    ''' Row 0 is the header, so the loop starts at 1. Amount columns 10, 12, 14 and 16 are subtotal,
    ''' IVA, service and ISH, and each is multiplied by the row's exchange rate. The five sums are
    ''' shown in the local currency format, and the grand total is their sum.
    ''' </summary>
    Private Sub CalculaTotalesAV()
        'Calcula y despliega totales
        Dim i As Integer = 0
        Dim dblSubtotal As Double = 0
        Dim dblIva As Double = 0
        Dim dblServ As Double = 0
        Dim dblIsh As Double = 0
        Dim dblMgmtFee As Double = 0

        For i = 1 To fgAV.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgAV.GetData(i, 5)), CDbl(fgAV.GetData(i, 5)), 1)
            dblSubtotal += fgAV.GetData(i, 10) * dblTC
            dblIva += fgAV.GetData(i, 12) * dblTC
            dblServ += fgAV.GetData(i, 14) * dblTC
            dblIsh += fgAV.GetData(i, 16) * dblTC
            ' The fee applies only to rows flagged in column 17, and only when the fee percentage
            ' box holds a number.
            If fgAV.GetData(i, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    ' The fee is the converted subtotal times the percentage, plus 16% of that
                    ' fee. For example, subtotal 1000, rate 1 and 10% give 100 + 16 = 116.
                    dblMgmtFee += fgAV.GetData(i, 10) * dblTC * (CDbl(txtPctMFee.Text) / 100) + fgAV.GetData(i, 10) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16
                End If
            End If
        Next

        txtSubtotalAV.Text = Format(dblSubtotal, "c")
        txtIvaAV.Text = Format(dblIva, "c")
        txtServAV.Text = Format(dblServ, "c")
        txtIshAV.Text = Format(dblIsh, "c")
        txtMgmtFeeAV.Text = Format(dblMgmtFee, "c")

        txtGranTotalAV.Text = Format(dblSubtotal + dblIva + dblServ + dblIsh + dblMgmtFee, "c")

    End Sub

#End Region

#Region "Transporte Terrestre"

    ''' <summary>
    ''' With bLimpiar True the grid is emptied to just its header row and 23 columns first.
    ''' Otherwise existing rows stay and only captions, types, formats and lookups are reapplied.
    ''' </summary>
    Private Sub ConfiguraTranspTerrestre(ByVal bLimpiar As Boolean)
        'Limpia y configura grid de transp terrestre
        If bLimpiar = True Then
            fgTT.DataSource = Nothing
            fgTT.Rows.Count = 1
            fgTT.Cols.Count = 23
        End If

        Dim dbConn As SqlConnection
        Dim objCmd As New SqlCommand
        Dim sSql As String
        Dim dr As SqlDataReader
        ' Maps service id, stored as Double, to service name. Column 2 uses it as its DataMap, so
        ' cells hold the id but show the name.
        Dim mapServ As New ListDictionary

        dbConn = modTELROVIK.DbConn
        ' If no connection is available the map stays empty, but the column setup below still
        ' runs.
        If Not dbConn Is Nothing Then

            objCmd.Connection = dbConn

            ' Only services of type 3 that belong to the selected agency (dblAgSel) are loaded.
            sSql = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 3"
            objCmd.CommandText = sSql
            objCmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            dr = Nothing
            Try
            ' The reader is opened without opening the connection, so the connection from
            ' modTELROVIK.DbConn must already be open.
            dr = objCmd.ExecuteReader

            While dr.Read
                ' ListDictionary.Add throws on a duplicate key, so a repeated serv_id aborts the
                ' load.
                mapServ.Add(CDbl(dr.Item("serv_id")), dr.Item("serv_nombre"))
            End While

            Finally
            ' Runs even if the query fails, so the reader and the shared connection are closed
            ' either way.
            If dr IsNot Nothing Then dr.Close()
            dbConn.Close()
            End Try

        End If

        fgTT.Cols(0).Caption = "Fecha Inicia"
        fgTT.Cols(0).DataType = GetType(Date)
        fgTT.Cols(1).Caption = "Fecha Termina"
        fgTT.Cols(1).DataType = GetType(Date)
        fgTT.Cols(2).Caption = "Servicio"
        fgTT.Cols(2).DataMap = mapServ
        fgTT.Cols(3).Caption = "Concepto"
        fgTT.Cols(4).Caption = "Moneda"
        ' The currency column is typed Double so its values match the keys of mapMoneda.
        fgTT.Cols(4).DataType = GetType(Double)
        fgTT.Cols(4).DataMap = mapMoneda
        fgTT.Cols(5).Caption = "Tipo Cambio"
        fgTT.Cols(5).DataType = GetType(Double)
        fgTT.Cols(5).Format = "c"
        fgTT.Cols(6).Caption = "Precio x Persona"
        fgTT.Cols(6).DataType = GetType(Boolean)
        fgTT.Cols(7).Caption = "No. Pasajeros"
        fgTT.Cols(7).DataType = GetType(Integer)
        fgTT.Cols(8).Caption = "No. Veces/Noches"
        fgTT.Cols(8).DataType = GetType(Integer)
        fgTT.Cols(9).Caption = "Precio Unitario"
        fgTT.Cols(9).DataType = GetType(Double)
        fgTT.Cols(9).Format = "c"
        fgTT.Cols(10).Caption = "Subtotal"
        fgTT.Cols(10).DataType = GetType(Double)
        fgTT.Cols(10).Format = "c"
        fgTT.Cols(11).Caption = "% I.V.A."
        fgTT.Cols(11).DataType = GetType(Double)
        fgTT.Cols(11).Format = "g"
        fgTT.Cols(12).Caption = "I.V.A."
        fgTT.Cols(12).DataType = GetType(Double)
        fgTT.Cols(12).Format = "c"
        fgTT.Cols(13).Caption = "% Servicio"
        fgTT.Cols(13).DataType = GetType(Double)
        fgTT.Cols(13).Format = "g"
        fgTT.Cols(14).Caption = "Servicio"
        fgTT.Cols(14).DataType = GetType(Double)
        fgTT.Cols(14).Format = "c"
        fgTT.Cols(15).Caption = "% I.S.H."
        fgTT.Cols(15).DataType = GetType(Double)
        fgTT.Cols(15).Format = "g"
        ' The ISH percentage and amount columns are hidden, but they keep their indexes because
        ' CalculaTotalesAV reads the amount by position.
        fgTT.Cols(15).Visible = False
        fgTT.Cols(16).Caption = "I.S.H."
        fgTT.Cols(16).DataType = GetType(Double)
        fgTT.Cols(16).Format = "c"
        fgTT.Cols(16).Visible = False
        fgTT.Cols(17).Caption = "Aplica Fee"
        fgTT.Cols(17).DataType = GetType(Boolean)
        fgTT.Cols(18).Caption = "Total Moneda Proveedor"
        fgTT.Cols(18).DataType = GetType(Double)
        fgTT.Cols(18).Format = "c"
        fgTT.Cols(19).Caption = "Total Moneda Cotización"
        fgTT.Cols(19).DataType = GetType(Double)
        fgTT.Cols(19).Format = "c"
        fgTT.Cols(20).Caption = "Comentarios"
        ' Column 21 holds the row's sequence number from intConsecutivo. Column 22 is hidden as
        ' well.
        fgTT.Cols(21).Visible = False
        fgTT.Cols(22).Visible = False

        fgTT.AutoSizeCols()

    End Sub

    Private Sub biAddTT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddTT.Click
        AddTT()
    End Sub

    Private Sub AddTT()
        ' The counter is shared with InsTT, so every new row gets a number no other row created on
        ' this form has.
        intConsecutivo += 1

        fgTT.Rows.Add()
        fgTT.SetData(fgTT.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgTT.SetData(fgTT.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgTT.SetData(fgTT.Rows.Count - 1, 4, dblIdMonEvento)
        fgTT.SetData(fgTT.Rows.Count - 1, 5, 1)
        fgTT.SetData(fgTT.Rows.Count - 1, 6, True)
        fgTT.SetData(fgTT.Rows.Count - 1, 7, 1)
        fgTT.SetData(fgTT.Rows.Count - 1, 21, intConsecutivo)

        If IsDate(fgTT.GetData(fgTT.Rows.Count - 1, 0)) And IsDate(fgTT.GetData(fgTT.Rows.Count - 1, 1)) Then
            ' Column 8 gets the day count between the dates. For example, the 10th to the 13th
            ' gives 3. The same day or an end before the start gives 1. If either date is invalid,
            ' the cell stays empty.
            If DateDiff(DateInterval.Day, fgTT.GetData(fgTT.Rows.Count - 1, 0), fgTT.GetData(fgTT.Rows.Count - 1, 1)) > 0 Then
                fgTT.SetData(fgTT.Rows.Count - 1, 8, DateDiff(DateInterval.Day, fgTT.GetData(fgTT.Rows.Count - 1, 0), fgTT.GetData(fgTT.Rows.Count - 1, 1)))
            Else
                fgTT.SetData(fgTT.Rows.Count - 1, 8, 1)
            End If
        End If

        fgTT.SetData(fgTT.Rows.Count - 1, 9, 0)
        fgTT.SetData(fgTT.Rows.Count - 1, 10, 0)
        ' The IVA and service percentages default from the form's boxes, or 0 when a box isn't
        ' numeric.
        If IsNumeric(txtPctIva.Text) Then
            fgTT.SetData(fgTT.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
        Else
            fgTT.SetData(fgTT.Rows.Count - 1, 11, 0)
        End If
        fgTT.SetData(fgTT.Rows.Count - 1, 12, 0)
        If IsNumeric(txtPctServicio.Text) Then
            fgTT.SetData(fgTT.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
        Else
            fgTT.SetData(fgTT.Rows.Count - 1, 13, 0)
        End If
        fgTT.SetData(fgTT.Rows.Count - 1, 14, 0)
        If IsNumeric(txtPctIsh.Text) Then
            fgTT.SetData(fgTT.Rows.Count - 1, 15, 0)
        Else
            fgTT.SetData(fgTT.Rows.Count - 1, 15, 0)
        End If
        fgTT.SetData(fgTT.Rows.Count - 1, 16, 0)
        fgTT.SetData(fgTT.Rows.Count - 1, 17, False)
        fgTT.SetData(fgTT.Rows.Count - 1, 18, 0)
        fgTT.SetData(fgTT.Rows.Count - 1, 19, 0)
        fgTT.SetData(fgTT.Rows.Count - 1, 20, "")

        ' Scrolls the new row to the top, selects its first cell and focuses the grid so the user
        ' can edit it at once.
        fgTT.TopRow = fgTT.Rows.Count - 1
        fgTT.Select(fgTT.Rows.Count - 1, 0)
        fgTT.Focus()

        fgTT.AutoSizeCols()

    End Sub

    Private Sub biInsTT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biInsTT.Click
        InsTT()
    End Sub

    Private Sub InsTT()
        ' Row 0 is the header, so nothing happens unless a data row is current.
        If fgTT.Row > 0 Then

            ' The index is saved before the insert. The new row takes that index and pushes the
            ' selected row down.
            Dim intRowIns As Integer = fgTT.Row

            intConsecutivo += 1

            fgTT.Rows.Insert(fgTT.Row)
            fgTT.SetData(intRowIns, 0, dtFechaInicia.Value)
            fgTT.SetData(intRowIns, 1, dtFechaTermina.Value)
            fgTT.SetData(intRowIns, 4, dblIdMonEvento)
            fgTT.SetData(intRowIns, 5, 1)
            fgTT.SetData(intRowIns, 6, True)
            fgTT.SetData(intRowIns, 7, 1)
            fgTT.SetData(intRowIns, 21, intConsecutivo)

            If IsDate(fgTT.GetData(intRowIns, 0)) And IsDate(fgTT.GetData(intRowIns, 1)) Then
                If DateDiff(DateInterval.Day, fgTT.GetData(intRowIns, 0), fgTT.GetData(intRowIns, 1)) > 0 Then
                    fgTT.SetData(intRowIns, 8, DateDiff(DateInterval.Day, fgTT.GetData(intRowIns, 0), fgTT.GetData(intRowIns, 1)))
                Else
                    fgTT.SetData(intRowIns, 8, 1)
                End If
            End If

            fgTT.SetData(intRowIns, 9, 0)
            fgTT.SetData(intRowIns, 10, 0)
            If IsNumeric(txtPctIva.Text) Then
                fgTT.SetData(intRowIns, 11, CDbl(txtPctIva.Text))
            Else
                fgTT.SetData(intRowIns, 11, 0)
            End If
            fgTT.SetData(intRowIns, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                fgTT.SetData(intRowIns, 13, CDbl(txtPctServicio.Text))
            Else
                fgTT.SetData(intRowIns, 13, 0)
            End If
            fgTT.SetData(intRowIns, 14, 0)
            ' The ISH percentage is set to 0 on both branches, the same as in AddTT.
            If IsNumeric(txtPctIsh.Text) Then
                fgTT.SetData(intRowIns, 15, 0)
            Else
                fgTT.SetData(intRowIns, 15, 0)
            End If
            fgTT.SetData(intRowIns, 16, 0)
            fgTT.SetData(intRowIns, 17, False)
            fgTT.SetData(intRowIns, 18, 0)
            fgTT.SetData(intRowIns, 19, 0)
            fgTT.SetData(intRowIns, 20, "")

            ' Defaults match AddTT, and the view then moves to the inserted row.
            fgTT.TopRow = intRowIns
            fgTT.Select(intRowIns, 0)
            fgTT.Focus()

            fgTT.AutoSizeCols()

        End If
    End Sub

    Private Sub biDelTT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelTT.Click
        ' Removes the current data row only; the header row can't be deleted. CalculaTotalesTT is
        ' called only after an actual removal.
        If fgTT.Row > 0 Then
            fgTT.Rows.Remove(fgTT.Row)
            CalculaTotalesTT()
        End If
    End Sub

#End Region

End Class
