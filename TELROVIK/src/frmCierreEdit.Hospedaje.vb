' Manages the lodging grid fgHosp on this form. ConfiguraHospedaje loads service and cost-center
' lookups from the database and sets captions, types and formats for 25 columns. AddHosp and
' InsHosp fill new rows with defaults taken from the date pickers, the event currency and the
' percentage text boxes, and give each row a value from the intConsecutivo counter. The edit
' handlers use a per-row flag in hidden column 23, read from the chosen service, to lock the
' amount and percentage columns. Deleting or editing a row then calls the total routines.
Imports System.Data.SqlClient
Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With bLimpiar True, the data source is dropped and the grid is reset to the header row and
    ''' 25 columns. With False, existing rows stay and only captions, types and maps are applied
    ''' again, so the grid must already have at least 25 columns.
    ''' </summary>
    Private Sub ConfiguraHospedaje(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            With fgHosp
                .DataSource = Nothing
                .Rows.Count = 1
                ' Indices 0 to 24 match every column configured below.
                .Cols.Count = 25
            End With
        End If

        Dim sqlConn As SqlConnection
        Dim sqlCmd As SqlCommand
        Dim sqlDr As SqlDataReader

        'Llena datamaps
        Dim mapServs As New System.Collections.Specialized.ListDictionary
        ' Both maps are keyed by the id as Double and hold the display name, so the DataMap shows
        ' names while cells keep ids; a repeated id would make Add throw.
        Dim mapCtes As New System.Collections.Specialized.ListDictionary

        sqlConn = DbConn()
        If Not sqlConn Is Nothing Then
            sqlCmd = New SqlCommand
            sqlCmd.Connection = sqlConn

            'Servicios
            sqlCmd.CommandText = "SELECT serv_id, serv_nombre" & _
                                " FROM telrovik_agencia_servicio" & _
                                " WHERE agencia_id = " & dblAgSel & _
                                " AND tipserv_id = 2"
            ' Only services with tipserv_id 2 are listed in the Servicio dropdown.
            sqlDr = sqlCmd.ExecuteReader
            Do While sqlDr.Read
                mapServs.Add(CDbl(sqlDr.Item("serv_id")), sqlDr.Item("serv_nombre"))
            Loop
            sqlDr.Close()

            'Centros de costo del cliente
            If dblCteId Then
                ' Runs only when dblCteId is nonzero, so with no client the cost-center map stays
                ' empty.
                sqlCmd.CommandText = "SELECT ctedep_id, ctedep_nombre" & _
                                        " FROM cliente_departamento" & _
                                        " WHERE agencia_id = " & dblAgSel & _
                                        " AND cliente_id = " & dblCteId
                sqlDr = sqlCmd.ExecuteReader
                Do While sqlDr.Read
                    mapCtes.Add(CDbl(sqlDr.Item("ctedep_id")), sqlDr.Item("ctedep_nombre"))
                Loop
                sqlDr.Close()
            End If
            ' Both readers are closed before the connection is closed; if DbConn returns Nothing,
            ' both maps stay empty but the columns below are still set up.
            sqlConn.Close()
        End If

        With fgHosp
            .Cols(0).Caption = "Fecha Inicia"
            ' Columns 0 and 1 give the default date range used to count nights in AddHosp and
            ' InsHosp.
            .Cols(0).DataType = GetType(Date)

            .Cols(1).Caption = "Fecha Termina"
            .Cols(1).DataType = GetType(Date)

            .Cols(2).Caption = "Servicio"
            .Cols(2).DataMap = mapServs

            .Cols(3).Caption = "Concepto"

            .Cols(4).Caption = "Moneda"
            .Cols(4).DataType = GetType(Double)
            ' The currency cell stores a numeric id and shows its name through mapMoneda; editing
            ' it triggers the exchange-rate lookup in fgHosp_AfterEdit.
            .Cols(4).DataMap = mapMoneda

            .Cols(5).Caption = "Tipo Cambio"
            .Cols(5).DataType = GetType(Double)
            .Cols(5).Format = "c"

            .Cols(6).Caption = "Precio x Persona"
            ' This column is Boolean, so the grid shows a checkbox; new rows default it to True.
            .Cols(6).DataType = GetType(Boolean)

            .Cols(7).Caption = "No. Pasajeros"
            .Cols(7).DataType = GetType(Integer)

            .Cols(8).Caption = "No. Veces/Noches"
            .Cols(8).DataType = GetType(Integer)

            .Cols(9).Caption = "Precio Unitario"
            .Cols(9).DataType = GetType(Double)
            .Cols(9).Format = "c"

            .Cols(10).Caption = "Subtotal"
            .Cols(10).DataType = GetType(Double)
            .Cols(10).Format = "c"

            .Cols(11).Caption = "% I.V.A."
            .Cols(11).DataType = GetType(Double)
            ' The percentage columns use the "g" format, so a rate of 16 shows as 16 and not as a
            ' currency amount.
            .Cols(11).Format = "g"

            .Cols(12).Caption = "I.V.A."
            .Cols(12).DataType = GetType(Double)
            .Cols(12).Format = "c"

            .Cols(13).Caption = "% Servicio"
            .Cols(13).DataType = GetType(Double)
            .Cols(13).Format = "g"

            .Cols(14).Caption = "Servicio"
            .Cols(14).DataType = GetType(Double)
            .Cols(14).Format = "c"

            .Cols(15).Caption = "% I.S.H."
            .Cols(15).DataType = GetType(Double)
            .Cols(15).Format = "g"

            .Cols(16).Caption = "I.S.H."
            .Cols(16).DataType = GetType(Double)
            .Cols(16).Format = "c"

            .Cols(17).Caption = "Aplica Fee"
            .Cols(17).DataType = GetType(Boolean)

            .Cols(18).Caption = "Total Moneda Proveedor"
            .Cols(18).DataType = GetType(Double)
            .Cols(18).Format = "c"

            .Cols(19).Caption = "Total Moneda Cotización"
            .Cols(19).DataType = GetType(Double)
            .Cols(19).Format = "c"

            .Cols(20).Caption = "Comentarios"

            ' Columns 21 to 23 are hidden: 21 holds the row counter, 22 the service type id and 23
            ' the lock flag set in fgHosp_AfterEdit.
            .Cols(21).Visible = False

            .Cols(22).Visible = False

            .Cols(23).Visible = False

            .Cols(24).Caption = "Centro Costo"
            .Cols(24).DataMap = mapCtes
            .AutoSizeCols()
        End With
    End Sub

    Private Sub biAddHosp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biAddHosp.Click
        AddHosp()
    End Sub

    ''' <summary>
    ''' Appends a row at the bottom and fills it with defaults, so Rows.Count - 1 is the new row
    ''' throughout.
    ''' </summary>
    Private Sub AddHosp()
        ' The counter is raised before use, so each new row gets a value one higher than the last
        ' row added or inserted.
        intConsecutivo = intConsecutivo + 1

        With fgHosp
            .Rows.Add()

            'Valores predeterminados
            .SetData(.Rows.Count - 1, 0, dtFechaInicia.Value)
            .SetData(.Rows.Count - 1, 1, dtFechaTermina.Value)
            .SetData(.Rows.Count - 1, 4, dblIdMonEvento)
            .SetData(.Rows.Count - 1, 5, 1)
            .SetData(.Rows.Count - 1, 6, True)
            .SetData(.Rows.Count - 1, 7, 1)
            .SetData(.Rows.Count - 1, 21, intConsecutivo)
            ' A new row starts unlocked, so fgHosp_BeforeEdit lets columns 10 to 16 be edited
            ' until a service sets the flag.
            .SetData(.Rows.Count - 1, 23, False)

            ' The nights column is the day difference between the two dates, with a minimum of 1.
            ' Start on the 10th and end on the 13th gives 3; equal dates or an end before the
            ' start give 1. If either cell is not a date, column 8 stays empty.
            If IsDate(.GetData(.Rows.Count - 1, 0)) And IsDate(.GetData(.Rows.Count - 1, 1)) Then
                If DateDiff(DateInterval.Day, .GetData(.Rows.Count - 1, 0), .GetData(.Rows.Count - 1, 1)) > 0 Then
                    .SetData(.Rows.Count - 1, 8, DateDiff(DateInterval.Day, .GetData(.Rows.Count - 1, 0), .GetData(.Rows.Count - 1, 1)))
                Else
                    .SetData(.Rows.Count - 1, 8, 1)
                End If
            End If

            .SetData(.Rows.Count - 1, 9, 0)
            .SetData(.Rows.Count - 1, 10, 0)
            ' Percentages come from the form's text boxes; text that is not numeric gives 0. For
            ' example, "16" stores 16.
            If IsNumeric(txtPctIva.Text) Then
                .SetData(.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
            Else
                .SetData(.Rows.Count - 1, 11, 0)
            End If
            .SetData(.Rows.Count - 1, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                .SetData(.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
            Else
                .SetData(.Rows.Count - 1, 13, 0)
            End If
            .SetData(.Rows.Count - 1, 14, 0)
            If IsNumeric(txtPctIsh.Text) Then
                .SetData(.Rows.Count - 1, 15, CDbl(txtPctIsh.Text))
            Else
                .SetData(.Rows.Count - 1, 15, 0)
            End If
            .SetData(.Rows.Count - 1, 16, 0)
            .SetData(.Rows.Count - 1, 17, False)
            .SetData(.Rows.Count - 1, 18, 0)
            .SetData(.Rows.Count - 1, 19, 0)
            .SetData(.Rows.Count - 1, 20, "")

            ' The new row is scrolled to the top, its first cell is selected and the grid takes
            ' focus, so the user can type straight away.
            .TopRow = .Rows.Count - 1
            .Select(.Rows.Count - 1, 0)
            .Focus()

            .AutoSizeCols()
        End With
    End Sub

    Private Sub biInsHosp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biInsHosp.Click
        InsHosp()
    End Sub

    Private Sub InsHosp()
        ' Needs a selected data row, because row 0 is the header; otherwise nothing is inserted.
        If fgHosp.Row > 0 Then
            Dim intRowIns As Integer

            ' The index is captured before the insert. Rows.Insert places the new row at that
            ' index and pushes the selected row down, so every SetData below writes to the new
            ' row.
            intRowIns = fgHosp.Row
            intConsecutivo = intConsecutivo + 1

            With fgHosp
                .Rows.Insert(.Row)

                'Valores predeterminados
                .SetData(intRowIns, 0, dtFechaInicia.Value)
                .SetData(intRowIns, 1, dtFechaTermina.Value)
                .SetData(intRowIns, 4, dblIdMonEvento)
                .SetData(intRowIns, 5, 1)
                .SetData(intRowIns, 6, True)
                .SetData(intRowIns, 7, 1)
                .SetData(intRowIns, 21, intConsecutivo)

                ' Same night count as in AddHosp: the day difference when positive, otherwise 1.
                If IsDate(.GetData(intRowIns, 0)) And IsDate(.GetData(intRowIns, 1)) Then
                    If DateDiff(DateInterval.Day, .GetData(intRowIns, 0), .GetData(intRowIns, 1)) > 0 Then
                        .SetData(intRowIns, 8, DateDiff(DateInterval.Day, .GetData(intRowIns, 0), .GetData(intRowIns, 1)))
                    Else
                        .SetData(intRowIns, 8, 1)
                    End If
                End If

                .SetData(intRowIns, 9, 0)
                .SetData(intRowIns, 10, 0)
                If IsNumeric(txtPctIva.Text) Then
                    .SetData(intRowIns, 11, CDbl(txtPctIva.Text))
                Else
                    .SetData(intRowIns, 11, 0)
                End If
                .SetData(intRowIns, 12, 0)
                If IsNumeric(txtPctServicio.Text) Then
                    .SetData(intRowIns, 13, CDbl(txtPctServicio.Text))
                Else
                    .SetData(intRowIns, 13, 0)
                End If
                .SetData(intRowIns, 14, 0)
                If IsNumeric(txtPctIsh.Text) Then
                    .SetData(intRowIns, 15, CDbl(txtPctIsh.Text))
                Else
                    .SetData(intRowIns, 15, 0)
                End If
                .SetData(intRowIns, 16, 0)
                .SetData(intRowIns, 17, False)
                .SetData(intRowIns, 18, 0)
                .SetData(intRowIns, 19, 0)
                .SetData(intRowIns, 20, "")

                ' The inserted row is scrolled to the top and its first cell is selected for
                ' editing.
                .TopRow = intRowIns
                .Select(intRowIns, 0)
                .Focus()

                .AutoSizeCols()
            End With
        End If
    End Sub

    Private Sub biDelHosp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelHosp.Click
        With fgHosp
            ' The header row can't be deleted; after a data row is removed, CalculaTotalesHosp
            ' runs so the totals no longer include it.
            If .Row > 0 Then
                .Rows.Remove(.Row)
                CalculaTotalesHosp()
            End If
        End With
    End Sub

    Private Sub fgHosp_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgHosp.BeforeEdit
        With fgHosp
            If e.Row > 0 Then
                ' When the row's column 23 flag is True, edits to columns 10 to 16 (subtotal,
                ' taxes and service amounts and rates) are cancelled, while other columns stay
                ' editable.
                If .GetData(e.Row, 23) = True Then
                    Select Case e.Col
                        Case 10
                            e.Cancel = True
                        Case 11
                            e.Cancel = True
                        Case 12
                            e.Cancel = True
                        Case 13
                            e.Cancel = True
                        Case 14
                            e.Cancel = True
                        Case 15
                            e.Cancel = True
                        Case 16
                            e.Cancel = True
                    End Select
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs follow-up work for the edited column, then always recalculates that row, even when no
    ''' case matches.
    ''' </summary>
    Private Sub fgHosp_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgHosp.AfterEdit
        Dim sqlConn As SqlConnection
        Dim sqlCmd As SqlCommand
        Dim strSql As String = ""

        With fgHosp
            If e.Row > 0 Then
                Select Case e.Col
                    Case 2
                        sqlConn = DbConn()
                        If Not sqlConn Is Nothing Then
                            sqlCmd = New SqlCommand
                            sqlCmd.Connection = sqlConn
                            Try
                            ' A non-empty display means a service was chosen. Two scalar queries
                            ' then copy its tipserv_id into column 22 and its serv_solo_servicio
                            ' into column 23, which fgHosp_BeforeEdit reads. Clearing the service
                            ' resets column 22 to Nothing and unlocks the row.
                            If .GetDataDisplay(e.Row, e.Col).Length > 0 Then
                                'Obtener tipo de servicio
                                strSql = "SELECT tipserv_id" & _
                                            " FROM telrovik_agencia_servicio" & _
                                            " WHERE serv_id = " & .GetData(e.Row, e.Col)
                                sqlCmd.CommandText = strSql
                                .SetData(e.Row, 22, CDbl(sqlCmd.ExecuteScalar))

                                'Obtener si es solo servicio
                                strSql = "SELECT serv_solo_servicio" & _
                                            " FROM telrovik_agencia_servicio" & _
                                            " WHERE serv_id = " & .GetData(e.Row, e.Col)
                                sqlCmd.CommandText = strSql
                                .SetData(e.Row, 23, CBool(sqlCmd.ExecuteScalar))
                            Else
                                .SetData(e.Row, 22, Nothing)
                                .SetData(e.Row, 23, False)
                            End If
                            Finally
                            ' Finally closes the connection even when a query throws.
                            sqlConn.Close()
                            End Try
                        End If
                    Case 4
                        sqlConn = DbConn()
                        If Not sqlConn Is Nothing Then
                            sqlCmd = New SqlCommand
                            sqlCmd.Connection = sqlConn
                            Dim strMonVenta As String
                            Try

                            strSql = ""
                            strMonVenta = ""

                            'Obtener clave de moneda
                            strSql = "SELECT "
                            strSql = strSql & "mon_codigo "
                            strSql = strSql & "FROM "
                            strSql = strSql & "moneda "
                            strSql = strSql & "WHERE "
                            ' The query text is built before the check, but it only runs when a
                            ' currency is displayed.
                            strSql = strSql & "mon_id = " & .GetData(e.Row, e.Col)

                            If .GetDataDisplay(e.Row, e.Col).Length > 0 Then
                                sqlCmd.CommandText = strSql
                                strMonVenta = CStr(sqlCmd.ExecuteScalar)
                                ' The selected currency's code and strCodigoMonEvento are passed
                                ' to TipoCambioXe, and the result becomes the row's exchange rate
                                ' in column 5.
                                .SetData(e.Row, 5, TipoCambioXe(strMonVenta, strCodigoMonEvento))
                            End If
                            Finally
                            sqlConn.Close()
                            End Try
                        End If
                    Case 13       'Colocó porcentaje de servicio
                        ' Editing the service percentage clears the row's UserData. Editing the
                        ' service amount in column 14 sets it to True. CalculaTotalHosp runs right
                        ' after either change.
                        .Rows(e.Row).UserData = Nothing
                    Case 14       'Edita el servicio
                        .Rows(e.Row).UserData = True
                End Select
            End If
        End With

        ' Runs for every edit, so amounts follow changes to quantity, price, rates and exchange
        ' rate.
        CalculaTotalHosp(e.Row)
        fgHosp.AutoSizeCols()
    End Sub
End Class
