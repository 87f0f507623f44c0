' Builds and edits the ground-transport grid fgTT and totals the rows of grid fgAV.
' CalculaTotalesAV converts each fgAV row to the quotation currency at the row's rate and writes
' formatted subtotal, tax, service, ISH, fee and grand total into text boxes.
' ConfiguraTranspTerrestre can empty fgTT, loads lookup maps for the selected agency's services
' and the client's cost centers, then defines the 24 columns. AddTT and InsTT add a prefilled row
' that takes the next value of the form-level counter intConsecutivo in hidden column 21, and the
' delete handler removes the current row before calling CalculaTotalesTT.
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    Private Sub CalculaTotalesAV()
        Dim iRow As Integer = 0
        Dim dblSubtot, dblIva, dblServ, dblIsh As Double
        Dim dblMgmtFee as Double

        dblSubtot = 0
        dblIva = 0
        dblServ = 0
        dblIsh = 0
        dblMgmtFee = 0

        ' Starts at 1 because row 0 holds the column headers.
        For iRow = 1 To fgAV.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgAV.GetData(iRow, 5)), CDbl(fgAV.GetData(iRow, 5)), 1)
            dblSubtot = dblSubtot + CDbl(fgAV.GetData(iRow, 10)) * dblTC
            dblIva = dblIva + CDbl(fgAV.GetData(iRow, 12)) * dblTC
            dblServ = dblServ + CDbl(fgAV.GetData(iRow, 14)) * dblTC
            dblIsh = dblIsh + CDbl(fgAV.GetData(iRow, 16)) * dblTC

            ' Column 17 is the per-row fee flag; unflagged rows, or a non-numeric fee percentage,
            ' add nothing to the management fee.
            If fgAV.GetData(iRow, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    ' The fee is the converted subtotal times the percentage plus 16% of that
                    ' amount: with subtotal 1000, rate 1 and 10 in txtPctMFee, this adds 100 + 16
                    ' = 116. The text box value is converted to a number implicitly before the
                    ' division.
                    dblMgmtFee = dblMgmtFee + (CDbl(fgAV.GetData(iRow, 10)) * dblTC * (txtPctMFee.Text / 100)) + (CDbl(fgAV.GetData(iRow, 10)) * dblTC * (txtPctMFee.Text / 100) * 0.16)
                End If
            End If
        Next

        txtSubtotalAV.Text = Format(dblSubtot, "c")
        txtIvaAV.Text = Format(dblIva, "c")
        txtServAV.Text = Format(dblServ, "c")
        txtIshAV.Text = Format(dblIsh, "c")
        txtMgmtFeeAV.Text = Format(dblMgmtFee, "c")
        ' The grand total adds the unrounded sums, so it can differ by a cent from adding the
        ' displayed boxes.
        txtGranTotalAV.Text = Format(dblSubtot + dblIva + dblServ + dblIsh + dblMgmtFee, "c")
    End Sub
    Private Sub ConfiguraTranspTerrestre(bLimpiar As Boolean)
        Dim dicServicios As New ListDictionary
        Dim dicCentroCosto As New ListDictionary
        Dim connEx As SqlConnection
        Dim commEx As SqlCommand
        Dim rsEx As SqlDataReader
        Dim strSQL As String

        ' Dropping the data source and leaving one row keeps only the header row, and the grid is
        ' then reset to exactly the 24 columns set up below.
        If bLimpiar = True Then
            fgTT.DataSource = Nothing
            fgTT.Rows.Count = 1
            fgTT.Cols.Count = 24
        End If

        'Cargamos mapeo con servicios del proveedor
        connEx = DbConn()
        ' Without a connection no query runs and both maps stay empty, so the service and
        ' cost-center columns show no names.
        If connEx Is Nothing Then
        Else
            commEx = New SqlCommand
            commEx.Connection = connEx

            strSQL = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 3"
            commEx.CommandText = strSQL
            ' Only services of the selected agency with service type 3 are loaded; keys are
            ' converted to Double so they match the numeric ids stored in column 2.
            commEx.Parameters.AddWithValue("@agencia_id", dblAgSel)
            rsEx = commEx.ExecuteReader
            Do While rsEx.Read
                ' ListDictionary.Add throws on a repeated key, so each serv_id must appear once in
                ' the result.
                dicServicios.Add(CDbl(rsEx.Item("serv_id")), rsEx.Item("serv_nombre"))
            Loop
            rsEx.Close()

            'Cargamos mapeo con centros de costo
            If dblCteId = 0 Then
            Else
                ' The command is reused, so @agencia_id from the first query is still attached and
                ' only @cliente_id needs adding.
                strSQL = "SELECT ctedep_id, ctedep_nombre FROM cliente_departamento WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                commEx.CommandText = strSQL
                commEx.Parameters.AddWithValue("@cliente_id", dblCteId)
                ' The reader from the services query is closed first because the connection can
                ' serve only one open reader at a time.
                rsEx = commEx.ExecuteReader
                Do While rsEx.Read
                    dicCentroCosto.Add(CDbl(rsEx.Item("ctedep_id")), rsEx.Item("ctedep_nombre"))
                Loop
                rsEx.Close()
            End If

            'Cerramos conexión con base de datos
            connEx.Close()
        End If

        fgTT.Cols(0).Caption = "Fecha Inicia"
        fgTT.Cols(0).DataType = GetType(Date)
        fgTT.Cols(1).Caption = "Fecha Termina"
        fgTT.Cols(1).DataType = GetType(Date)
        fgTT.Cols(2).Caption = "Servicio"
        ' The map shows each service name while the cell keeps the numeric id.
        fgTT.Cols(2).DataMap = dicServicios
        fgTT.Cols(3).Caption = "Concepto"
        fgTT.Cols(4).Caption = "Moneda"
        fgTT.Cols(4).DataType = GetType(Double)
        ' Currency ids in this column are displayed through the shared mapMoneda lookup.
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
        ' Columns 15 and 16 are kept in the row layout but hidden from the user.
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
        ' Column 21 holds the row's sequence number from intConsecutivo; column 22 is hidden as
        ' well.
        fgTT.Cols(21).Visible = False
        fgTT.Cols(22).Visible = False
        fgTT.Cols(23).Caption = "Centro Costo"
        ' Cost-center names appear only when a client is selected; otherwise this map is empty.
        fgTT.Cols(23).DataMap = dicCentroCosto

        fgTT.AutoSizeCols()
    End Sub

    Private Sub biAddTT_Click(sender As Object, e As EventArgs) Handles biAddTT.Click
        Call AddTT()
    End Sub
    Private Sub AddTT()
        ' Agrega un servicio tipo Transporte Terrestre
        intConsecutivo = intConsecutivo + 1
        fgTT.Rows.Add()

        fgTT.SetData(fgTT.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgTT.SetData(fgTT.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgTT.SetData(fgTT.Rows.Count - 1, 4, dblIdMonEvento)
        ' A new row starts in the event currency at an exchange rate of 1, priced per person for
        ' one passenger.
        fgTT.SetData(fgTT.Rows.Count - 1, 5, 1)
        fgTT.SetData(fgTT.Rows.Count - 1, 6, True)
        fgTT.SetData(fgTT.Rows.Count - 1, 7, 1)
        fgTT.SetData(fgTT.Rows.Count - 1, 21, intConsecutivo)

        If IsDate(fgTT.GetData(fgTT.Rows.Count - 1, 0)) And IsDate(fgTT.GetData(fgTT.Rows.Count - 1, 1)) Then
            ' Day difference between start and end: 10th to 13th gives 3 in column 8; the same
            ' day, or an end before the start, gives 1.
            If DateDiff(DateInterval.Day, fgTT.GetData(fgTT.Rows.Count - 1, 0), fgTT.GetData(fgTT.Rows.Count - 1, 1)) > 0 Then
                fgTT.SetData(fgTT.Rows.Count - 1, 8, DateDiff(DateInterval.Day, fgTT.GetData(fgTT.Rows.Count - 1, 0), fgTT.GetData(fgTT.Rows.Count - 1, 1)))
            Else
                fgTT.SetData(fgTT.Rows.Count - 1, 8, 1)
            End If
        End If

        fgTT.SetData(fgTT.Rows.Count - 1, 9, 0)
        fgTT.SetData(fgTT.Rows.Count - 1, 10, 0)

        ' The row's VAT and service percentages come from the form's text boxes, and a non-numeric
        ' entry becomes 0.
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
        ' New rows start without the management fee and with every amount at zero until a price is
        ' entered.
        fgTT.SetData(fgTT.Rows.Count - 1, 17, False)

        fgTT.SetData(fgTT.Rows.Count - 1, 18, 0)
        fgTT.SetData(fgTT.Rows.Count - 1, 19, 0)
        fgTT.SetData(fgTT.Rows.Count - 1, 20, "")

        ' Scrolls to the new last row and selects its first cell so editing can begin there.
        fgTT.TopRow = fgTT.Rows.Count - 1
        fgTT.Select(fgTT.Rows.Count - 1, 0)
        fgTT.Focus()
        fgTT.AutoSizeCols()
    End Sub
    Private Sub biInsTT_Click(sender As Object, e As EventArgs) Handles biInsTT.Click
        InsTT()
    End Sub
    Private Sub InsTT()
        Dim iRow As Integer

        ' Inserta un servicio tipo Transporte Terrestre
        If fgTT.Row > 0 Then
            iRow = fgTT.Row
            intConsecutivo = intConsecutivo + 1
            ' Inserting at the current position pushes the selected row down, so the new row takes
            ' index iRow and receives the same defaults AddTT uses.
            fgTT.Rows.Insert(fgTT.Row)

            fgTT.SetData(iRow, 0, dtFechaInicia.Value)
            fgTT.SetData(iRow, 1, dtFechaTermina.Value)
            fgTT.SetData(iRow, 4, dblIdMonEvento)
            fgTT.SetData(iRow, 5, 1)
            fgTT.SetData(iRow, 6, True)
            fgTT.SetData(iRow, 7, 1)
            fgTT.SetData(iRow, 21, intConsecutivo)

            If IsDate(fgTT.GetData(iRow, 0)) And IsDate(fgTT.GetData(iRow, 1)) Then
                If DateDiff(DateInterval.Day, fgTT.GetData(iRow, 0), fgTT.GetData(iRow, 1)) > 0 Then
                    fgTT.SetData(iRow, 8, DateDiff(DateInterval.Day, fgTT.GetData(iRow, 0), fgTT.GetData(iRow, 1)))
                Else
                    fgTT.SetData(iRow, 8, 1)
                End If
            End If

            fgTT.SetData(iRow, 9, 0)
            fgTT.SetData(iRow, 10, 0)

            If IsNumeric(txtPctIva.Text) Then
                fgTT.SetData(iRow, 11, CDbl(txtPctIva.Text))
            Else
                fgTT.SetData(iRow, 11, 0)
            End If

            fgTT.SetData(iRow, 12, 0)

            If IsNumeric(txtPctServicio.Text) Then
                fgTT.SetData(iRow, 13, CDbl(txtPctServicio.Text))
            Else
                fgTT.SetData(iRow, 13, 0)
            End If

            fgTT.SetData(iRow, 14, 0)

            If IsNumeric(txtPctIsh.Text) Then
                fgTT.SetData(iRow, 15, 0)
            Else
                fgTT.SetData(iRow, 15, 0)
            End If

            fgTT.SetData(iRow, 16, 0)
            fgTT.SetData(iRow, 17, False)
            fgTT.SetData(iRow, 18, 0)
            fgTT.SetData(iRow, 19, 0)
            fgTT.SetData(iRow, 20, "")

            fgTT.TopRow = iRow
            fgTT.Select(iRow, 0)
            fgTT.Focus()
            fgTT.AutoSizeCols()
        End If
    End Sub
    Private Sub biDelTT_Click(sender As Object, e As EventArgs) Handles biDelTT.Click
        ' The header row can never be removed, and totals are recomputed only after a row is
        ' actually deleted.
        If fgTT.Row > 0 Then
            fgTT.Rows.Remove(fgTT.Row)
            CalculaTotalesTT()
        End If
    End Sub
End Class
