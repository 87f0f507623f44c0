' Sets up and edits the grid of session lines on the closing form, where each row carries dates, a
' service, a currency, quantities, prices, tax amounts and a hidden sequence number.
' ConfiguraSesion builds the 24 columns and loads their lookup maps from the database, so it must
' run before rows are added. AddSsn and InsSsn fill a new row with defaults taken from the form's
' date pickers, event currency and percentage text boxes, and stamp it with the form-level counter
' intConsecutivo. Deleting a row calls CalculaTotalesSsn over the rows that remain.
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Imports C1.Win.C1FlexGrid
Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When bLimpiar is True the grid is unbound and cut back to its header row, leaving no data
    ''' rows, with 24 columns. When it is False, existing rows are kept and only the column settings
    ''' and maps are applied again.
    ''' </summary>
    Private Sub ConfiguraSesion(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            fgSsn.DataSource = Nothing
            fgSsn.Rows.Count = 1
            fgSsn.Cols.Count = 24
        End If


        Dim cnn As SqlConnection
        Dim lstServicio As ListDictionary = New ListDictionary
        Dim lstCteDep As ListDictionary = New ListDictionary
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String
        ' If DbConn returns Nothing, both lookup lists stay empty, so the Servicio and Centro
        ' Costo columns get empty maps.
        cnn = DbConn()
        If Not cnn Is Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnn
            ' Only services of type 5 for the selected agency (dblAgSel) feed the Servicio
            ' column's map.
            strSQL = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 5"
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            dr = cmd.ExecuteReader
            Do While dr.Read
                ' Keys are stored as Double to match the grid values. ListDictionary.Add throws on
                ' a duplicate key, so a repeated serv_id stops the load.
                lstServicio.Add(CDbl(dr("serv_id")), dr("serv_nombre"))
            Loop
            dr.Close()
            ' Client departments load only when a client is set. With dblCteId = 0 the Centro
            ' Costo map stays empty.
            If dblCteId <> 0 Then
                strSQL = "SELECT ctedep_id, ctedep_nombre FROM cliente_departamento WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                cmd.CommandText = strSQL
                ' The same command is reused, so @agencia_id is still bound from the first query
                ' and only @cliente_id has to be added.
                cmd.Parameters.AddWithValue("@cliente_id", dblCteId)
                dr = cmd.ExecuteReader
                Do While dr.Read
                    lstCteDep.Add(CDbl(dr("ctedep_id")), dr("ctedep_nombre"))
                Loop
                dr.Close()
            End If
            cnn.Close()
        End If

        fgSsn.Cols(0).Caption = "Fecha Inicia"
        fgSsn.Cols(0).DataType = GetType(Date)

        fgSsn.Cols(1).Caption = "Fecha Termina"
        fgSsn.Cols(1).DataType = GetType(Date)

        fgSsn.Cols(2).Caption = "Servicio"
        fgSsn.Cols(2).DataMap = lstServicio

        fgSsn.Cols(3).Caption = "Concepto"

        fgSsn.Cols(4).Caption = "Moneda"
        fgSsn.Cols(4).DataType = GetType(Double)
        ' Column 4 holds the currency id as a Double and shows its name through the shared
        ' mapMoneda.
        fgSsn.Cols(4).DataMap = mapMoneda

        fgSsn.Cols(5).Caption = "Tipo Cambio"
        fgSsn.Cols(5).DataType = GetType(Double)
        fgSsn.Cols(5).Format = "c"

        fgSsn.Cols(6).Caption = "Precio x Persona"
        fgSsn.Cols(6).DataType = GetType(Boolean)

        fgSsn.Cols(7).Caption = "No. Pasajeros"
        fgSsn.Cols(7).DataType = GetType(Integer)

        fgSsn.Cols(8).Caption = "No. Veces/Noches"
        fgSsn.Cols(8).DataType = GetType(Integer)

        fgSsn.Cols(9).Caption = "Precio Unitario"
        fgSsn.Cols(9).DataType = GetType(Double)
        fgSsn.Cols(9).Format = "c"

        fgSsn.Cols(10).Caption = "Subtotal"
        fgSsn.Cols(10).DataType = GetType(Double)
        fgSsn.Cols(10).Format = "c"

        fgSsn.Cols(11).Caption = "% I.V.A."
        fgSsn.Cols(11).DataType = GetType(Double)
        fgSsn.Cols(11).Format = "g"

        fgSsn.Cols(12).Caption = "I.V.A."
        fgSsn.Cols(12).DataType = GetType(Double)
        fgSsn.Cols(12).Format = "c"

        fgSsn.Cols(13).Caption = "% Servicio"
        fgSsn.Cols(13).DataType = GetType(Double)
        fgSsn.Cols(13).Format = "g"

        fgSsn.Cols(14).Caption = "Servicio"
        fgSsn.Cols(14).DataType = GetType(Double)
        fgSsn.Cols(14).Format = "c"

        fgSsn.Cols(15).Caption = "% I.S.H."
        fgSsn.Cols(15).DataType = GetType(Double)
        fgSsn.Cols(15).Format = "g"
        ' The I.S.H. percentage and amount columns stay hidden. New rows still write 0 into them.
        fgSsn.Cols(15).Visible = False

        fgSsn.Cols(16).Caption = "I.S.H."
        fgSsn.Cols(16).DataType = GetType(Double)
        fgSsn.Cols(16).Format = "c"
        fgSsn.Cols(16).Visible = False

        fgSsn.Cols(17).Caption = "Aplica Fee"
        fgSsn.Cols(17).DataType = GetType(Boolean)

        fgSsn.Cols(18).Caption = "Total Moneda Proveedor"
        fgSsn.Cols(18).DataType = GetType(Double)
        fgSsn.Cols(18).Format = "c"

        fgSsn.Cols(19).Caption = "Total Moneda Cotización"
        fgSsn.Cols(19).DataType = GetType(Double)
        fgSsn.Cols(19).Format = "c"

        fgSsn.Cols(20).Caption = "Comentarios"

        ' Column 21 holds the sequence number given by AddSsn and InsSsn. Columns 21 and 22 are
        ' hidden.
        fgSsn.Cols(21).Visible = False
        fgSsn.Cols(22).Visible = False

        fgSsn.Cols(23).Caption = "Centro Costo"
        fgSsn.Cols(23).DataMap = lstCteDep

        fgSsn.AutoSizeCols()
    End Sub

    Private Sub biAddSsn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biAddSsn.Click
        AddSsn()
    End Sub

    Private Sub AddSsn()
        ' The counter only grows. Deleting a row does not lower it, so sequence numbers can have
        ' gaps but are not reused while it keeps counting.
        intConsecutivo = intConsecutivo + 1
        fgSsn.Rows.Add()
        fgSsn.SetData(fgSsn.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 4, dblIdMonEvento)
        ' Defaults for a new row are an exchange rate of 1, per-person pricing on and 1 passenger.
        fgSsn.SetData(fgSsn.Rows.Count - 1, 5, 1)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 6, True)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 7, 1)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 21, intConsecutivo)
        ' Times/nights come from the date span. For example, a start on the 10th and an end on the
        ' 13th gives DateDiff = 3. A same-day or reversed range gives 1.
        If IsDate(fgSsn.GetData(fgSsn.Rows.Count - 1, 0)) And _
            IsDate(fgSsn.GetData(fgSsn.Rows.Count - 1, 1)) Then
            If DateDiff(DateInterval.Day, CDate(fgSsn.GetData(fgSsn.Rows.Count - 1, 0)), _
                        CDate(fgSsn.GetData(fgSsn.Rows.Count - 1, 1))) > 0 Then
                fgSsn.SetData(fgSsn.Rows.Count - 1, 8, DateDiff(DateInterval.Day, CDate(fgSsn.GetData(fgSsn.Rows.Count - 1, 0)), _
                        CDate(fgSsn.GetData(fgSsn.Rows.Count - 1, 1))))
            Else
                fgSsn.SetData(fgSsn.Rows.Count - 1, 8, 1)
            End If
        End If
        fgSsn.SetData(fgSsn.Rows.Count - 1, 9, 0)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 10, 0)
        ' The IVA percentage is copied from txtPctIva when it parses as a number, and is 0
        ' otherwise. Later edits to the text box do not change rows already added.
        If IsNumeric(txtPctIva.Text) Then
            fgSsn.SetData(fgSsn.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
        Else
            fgSsn.SetData(fgSsn.Rows.Count - 1, 11, 0)
        End If
        fgSsn.SetData(fgSsn.Rows.Count - 1, 12, 0)
        If IsNumeric(txtPctServicio.Text) Then
            fgSsn.SetData(fgSsn.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
        Else
            fgSsn.SetData(fgSsn.Rows.Count - 1, 13, 0)
        End If
        fgSsn.SetData(fgSsn.Rows.Count - 1, 14, 0)
        ' Both branches write 0, so the hidden % I.S.H. column starts at 0 whatever txtPctIsh
        ' holds.
        If IsNumeric(txtPctIsh.Text) Then
            fgSsn.SetData(fgSsn.Rows.Count - 1, 15, 0)
        Else
            fgSsn.SetData(fgSsn.Rows.Count - 1, 15, 0)
        End If
        fgSsn.SetData(fgSsn.Rows.Count - 1, 16, 0)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 17, False)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 18, 0)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 19, 0)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 20, "")
        ' The grid scrolls to the new row, selects its first cell and takes focus, so the user can
        ' start editing right away.
        fgSsn.TopRow = fgSsn.Rows.Count - 1
        fgSsn.Select(fgSsn.Rows.Count - 1, 0)
        fgSsn.Focus()
        fgSsn.AutoSizeCols()
    End Sub

    Private Sub biInsSsn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biInsSsn.Click
        InsSsn()
    End Sub

    Private Sub InsSsn()
        ' Row 0 is the header row, so an insert needs a data row selected. With no data row
        ' selected, nothing happens.
        If fgSsn.Row > 0 Then
            Dim intLastRow As Integer = fgSsn.Row
            intConsecutivo = intConsecutivo + 1
            ' Rows.Insert pushes the selected row down, so the new empty row takes index
            ' intLastRow. That is why the defaults below are written there and not to Row + 1.
            fgSsn.Rows.Insert(fgSsn.Row)
            fgSsn.SetData(intLastRow, 0, dtFechaInicia.Value)
            fgSsn.SetData(intLastRow, 1, dtFechaTermina.Value)
            fgSsn.SetData(intLastRow, 4, dblIdMonEvento)
            fgSsn.SetData(intLastRow, 5, 1)
            fgSsn.SetData(intLastRow, 6, True)
            fgSsn.SetData(intLastRow, 7, 1)
            fgSsn.SetData(intLastRow, 21, intConsecutivo)
            If IsDate(fgSsn.GetData(intLastRow, 0)) And _
                IsDate(fgSsn.GetData(intLastRow, 1)) Then
                If DateDiff(DateInterval.Day, CDate(fgSsn.GetData(intLastRow, 0)), _
                            CDate(fgSsn.GetData(intLastRow, 1))) > 0 Then
                    fgSsn.SetData(intLastRow, 8, DateDiff(DateInterval.Day, CDate(fgSsn.GetData(intLastRow, 0)), _
                            CDate(fgSsn.GetData(intLastRow, 1))))
                Else
                    fgSsn.SetData(intLastRow, 8, 1)
                End If
            End If
            fgSsn.SetData(intLastRow, 9, 0)
            fgSsn.SetData(intLastRow, 10, 0)
            If IsNumeric(txtPctIva.Text) Then
                fgSsn.SetData(intLastRow, 11, CDbl(txtPctIva.Text))
            Else
                fgSsn.SetData(intLastRow, 11, 0)
            End If
            fgSsn.SetData(intLastRow, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                fgSsn.SetData(intLastRow, 13, CDbl(txtPctServicio.Text))
            Else
                fgSsn.SetData(intLastRow, 13, 0)
            End If
            fgSsn.SetData(intLastRow, 14, 0)
            If IsNumeric(txtPctIsh.Text) Then
                fgSsn.SetData(intLastRow, 15, 0)
            Else
                fgSsn.SetData(intLastRow, 15, 0)
            End If
            fgSsn.SetData(intLastRow, 16, 0)
            fgSsn.SetData(intLastRow, 17, False)
            fgSsn.SetData(intLastRow, 18, 0)
            fgSsn.SetData(intLastRow, 19, 0)
            fgSsn.SetData(intLastRow, 20, "")
            fgSsn.TopRow = intLastRow
            fgSsn.Select(intLastRow, 0)
            fgSsn.Focus()
            fgSsn.AutoSizeCols()
        End If
    End Sub

    Private Sub biDelSsn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelSsn.Click
        ' The same header-row guard applies. After the row is removed, CalculaTotalesSsn runs so
        ' that figures built from the rows match what remains.
        If fgSsn.Row > 0 Then
            fgSsn.Rows.Remove(fgSsn.Row)
            CalculaTotalesSsn()
        End If
    End Sub
End Class
