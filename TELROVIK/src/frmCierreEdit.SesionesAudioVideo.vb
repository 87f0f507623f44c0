' Edits to the fgSsn grid fill in dependent cells: the night count comes from the dates, and the
' service type and exchange rate come from database lookups. Each edit then recomputes the edited
' row and the footer totals. CalculaTotalSsn writes a row's subtotal, IVA, service, ISH and totals
' from that row's inputs, and it always ends by calling CalculaTotalesSsn, which re-sums every
' data row into the summary text boxes. A row's UserData is state shared between the edit handler
' and the row calculation: True means the service amount in column 14 was typed by hand and must
' be kept. ConfiguraAudioVideo loads lookup maps from the database and sets up the fgAV columns,
' and adding rows is handed to AddSsn and AddAV.
Imports Syncfusion.Windows.Forms.Tools
Imports C1.Win.C1Ribbon
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports C1.Win.C1Command

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------
    Private Sub fgSsn_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgSsn.AfterEdit

        ' Row 0 is the header, so only data rows get derived cell values here.
        If e.Row > 0 Then
            Select Case e.Col

                ' Start date edited: once both dates are dates, column 8 (times/nights) becomes
                ' end minus start in days, but never less than 1. For example, the 3rd to the 5th
                ' gives 2, while the same day or an end before the start gives 1.
                Case 0
                    If IsDate(fgSsn.GetData(e.Row, e.Col)) And IsDate(fgSsn.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, CDate(fgSsn.GetData(e.Row, e.Col)), CDate(fgSsn.GetData(e.Row, 1))) > 0 Then
                            fgSsn.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgSsn.GetData(e.Row, e.Col)), CDate(fgSsn.GetData(e.Row, 1))))
                        Else
                            fgSsn.SetData(e.Row, 8, 1)
                        End If
                    End If

                ' End date edited: same rule as column 0, mirrored so either date can be entered
                ' first. Nothing changes until both cells hold dates.
                Case 1
                    If IsDate(fgSsn.GetData(e.Row, e.Col)) And IsDate(fgSsn.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, CDate(fgSsn.GetData(e.Row, 0)), CDate(fgSsn.GetData(e.Row, e.Col))) > 0 Then
                            fgSsn.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgSsn.GetData(e.Row, 0)), CDate(fgSsn.GetData(e.Row, e.Col))))
                        Else
                            fgSsn.SetData(e.Row, 8, 1)
                        End If
                    End If

                ' Service chosen: its service type id is looked up and stored in column 22 as a
                ' Double. An empty display value skips the query and leaves column 22 as it was.
                ' The connection is closed in either case.
                Case 2
                    Dim cnn As SqlConnection = DbConn()
                    If cnn IsNot Nothing Then
                        Dim cmd As New SqlCommand
                        cmd.Connection = cnn
                        Dim strSQL As String = ""
                        Try
                        If fgSsn.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            strSQL = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                            cmd.CommandText = strSQL
                            cmd.Parameters.AddWithValue("@serv_id", fgSsn.GetData(e.Row, e.Col))
                            fgSsn.SetData(e.Row, 22, CDbl(cmd.ExecuteScalar))
                        End If
                        Finally
                            cnn.Close()
                        End Try
                    End If

                ' Currency chosen: the id is turned into its currency code, and column 5 gets
                ' TipoCambioXe's rate for that code and strCodigoMonEvento. CalculaTotalSsn then
                ' applies that rate to column 19 and the footer totals.
                Case 4
                    Dim cnn As SqlConnection = DbConn()
                    If cnn IsNot Nothing Then
                        Dim cmd As New SqlCommand
                        cmd.Connection = cnn
                        Dim strSQL As String = "", strCodigo As String = ""
                        strSQL += "SELECT "
                        strSQL += "mon_codigo "
                        strSQL += "FROM "
                        strSQL += "moneda "
                        strSQL += "WHERE "
                        strSQL += "mon_id = @mon_id"
                        Try
                        If fgSsn.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            cmd.CommandText = strSQL
                            cmd.Parameters.AddWithValue("@mon_id", fgSsn.GetData(e.Row, e.Col))
                            strCodigo = CStr(cmd.ExecuteScalar)
                            fgSsn.SetData(e.Row, 5, TipoCambioXe(strCodigo, strCodigoMonEvento))
                        End If
                        Finally
                            cnn.Close()
                        End Try
                    End If
                ' Editing the service percentage clears the row flag, so CalculaTotalSsn goes back
                ' to deriving the service amount from column 13.
                Case 13
                    fgSsn.Rows(e.Row).UserData = Nothing
                Case 14 ' Si tiene el costo del servicio
                    ' Typing the service amount directly sets the flag, so later recalculations
                    ' keep the typed column 14 value instead of overwriting it from the
                    ' percentage.
                    fgSsn.Rows(e.Row).UserData = True
            End Select
        End If

        ' Every edit recomputes the row, and through it the footer, so the derived cells set above
        ' take effect at once.
        CalculaTotalSsn(e.Row)
        fgSsn.AutoSizeCols()
    End Sub
    '------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------
    Private Sub fgSsn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgSsn.KeyDown

        ' Tab on column 20 of the last row appends a row through AddSsn. The key press is
        ' suppressed so the grid does not also move the cursor.
        If e.KeyCode = Keys.Tab AndAlso fgSsn.Col = 20 AndAlso fgSsn.Row = fgSsn.Rows.Count - 1 Then
            e.SuppressKeyPress = True
            AddSsn()
        End If

    End Sub
    '------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------
    Private Sub CalculaTotalSsn(ByVal intRow As Integer)
        ' Works out one row's amounts from its input cells and writes them back. Empty or
        ' non-numeric inputs count as 0, except the exchange rate, which falls back to 1.
        Dim dblUnitario As Double = 0, dblTotal As Double = 0
        Dim dblMFee As Double, dblComis As Double, dblIsh As Double, dblIva As Double, dblTotalServ As Double
        Dim decTc As Decimal = 0
        Dim intCantDiasNoches As Integer = 0, intCantPers As Integer = 0

        dblIva = 0 : dblComis = 0 : dblIsh = 0 : dblMFee = 0

        If fgSsn.GetData(intRow, 5) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 5)) Then
                decTc = CDec(fgSsn.GetData(intRow, 5))
            Else
                decTc = 1
            End If
        Else
            decTc = 1
        End If

        If fgSsn.GetData(intRow, 9) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 9)) Then
                dblUnitario = CDbl(fgSsn.GetData(intRow, 9))
            Else
                dblUnitario = 0
            End If
        Else
            dblUnitario = 0
        End If

        ' Column 6 marks per-person pricing. When set, the people count in column 7 multiplies the
        ' price, or 0 if that cell is missing. Otherwise the row counts as one person.
        If fgSsn.GetData(intRow, 6) = True Then
            If fgSsn.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgSsn.GetData(intRow, 7)) Then
                    intCantPers = CInt(fgSsn.GetData(intRow, 7))
                Else
                    intCantPers = 0
                End If
            Else
                intCantPers = 0
            End If
        Else
            intCantPers = 1
        End If
        If fgSsn.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 8)) Then
                intCantDiasNoches = CInt(fgSsn.GetData(intRow, 8))
            Else
                intCantDiasNoches = 0
            End If
        Else
            intCantDiasNoches = 0
        End If

        ' Example: unit price 100, per person with 3 people, 2 nights gives 600. With 16% IVA, 10%
        ' service and no ISH, the row total is 600 + 96 + 60 = 756, and at rate 20 column 19
        ' becomes 15,120.
        dblTotal = dblUnitario * intCantPers * intCantDiasNoches
        If fgSsn.GetData(intRow, 11) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 11)) Then
                dblIva = dblTotal * (fgSsn.GetData(intRow, 11) / 100)
            Else
                dblIva = 0
            End If
        Else
            dblIva = 0
        End If
        '------------------------------------------------------------
        If Not True.Equals(fgSsn.Rows(intRow).UserData) Then
            If fgSsn.GetData(intRow, 13) IsNot Nothing Then
                If IsNumeric(fgSsn.GetData(intRow, 13)) Then
                    dblComis = dblTotal * (fgSsn.GetData(intRow, 13) / 100)
                Else
                    dblComis = 0
                End If
            Else
                dblComis = 0
            End If
        Else
            If fgSsn.GetData(intRow, 14) IsNot Nothing Then
                dblComis = CDbl(fgSsn.GetData(intRow, 14))
            End If
        End If
        '------------------------------------------------------------
        If fgSsn.GetData(intRow, 15) IsNot Nothing Then
            If IsNumeric(fgSsn.GetData(intRow, 15)) Then
                dblIsh = dblTotal * (fgSsn.GetData(intRow, 15) / 100)
            Else
                dblIsh = 0
            End If
        Else
            dblIsh = 0
        End If
        dblTotalServ = dblTotal + dblIva + dblComis + dblIsh
        fgSsn.SetData(intRow, 10, dblTotal)         'Total
        fgSsn.SetData(intRow, 12, dblIva)           'IVA
        ' Column 14 is rewritten on every pass. In percentage mode it is overwritten by the
        ' computed amount; in typed mode it gets the same value back.
        fgSsn.SetData(intRow, 14, dblComis)         'Comision
        fgSsn.SetData(intRow, 16, dblIsh)           'ISH
        fgSsn.SetData(intRow, 18, dblTotalServ)     'Total
        ' Column 18 keeps the total unconverted, and column 19 multiplies it by the rate read from
        ' column 5.
        fgSsn.SetData(intRow, 19, dblTotalServ * decTc)

        ' Each row change refreshes the footer, which re-sums all rows rather than adjusting by
        ' the difference.
        CalculaTotalesSsn()

    End Sub
    '-----------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------
    Private Sub CalculaTotalesSsn()
        ' Sums every data row from row 1, skipping the header, into the footer boxes. Amount cells
        ' with no value convert to 0 and a missing rate counts as 1, so blank rows add nothing.
        Dim intNumRow As Integer = 0
        Dim dblTIva As Double = 0, dblTSvc As Double = 0, dblTIsh As Double = 0, dblSubT As Double = 0, dblMFee As Double = 0
        '----------------------------------------------------------------------
        'OBTENER LOS TOTALES
        '----------------------------------------------------------------------
        For intNumRow = 1 To fgSsn.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgSsn.GetData(intNumRow, 5)), CDbl(fgSsn.GetData(intNumRow, 5)), 1)
            dblSubT += CDbl(fgSsn.GetData(intNumRow, 10)) * dblTC
            dblTIva += CDbl(fgSsn.GetData(intNumRow, 12)) * dblTC
            dblTSvc += CDbl(fgSsn.GetData(intNumRow, 14)) * dblTC
            dblTIsh += CDbl(fgSsn.GetData(intNumRow, 16)) * dblTC
            ' The management fee counts only rows flagged in column 17, and only when txtPctMFee
            ' holds a number. It is that percentage of the converted subtotal plus a further 16%
            ' of the fee. For example, subtotal 600 at rate 20 with 5% gives 600 + 96 = 696.
            If fgSsn.GetData(intNumRow, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then 'Si es fee sobre servicio se calcula sólo el fee (el % de agencia no)
                    dblMFee += CDbl(fgSsn.GetData(intNumRow, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) + (CDbl(fgSsn.GetData(intNumRow, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16)
                End If
            End If
        Next
        '----------------------------------------------------------------------
        'MOSTRAR LOS TOTALES
        '----------------------------------------------------------------------
        txtSubtotalSsn.Text = Format(dblSubT, "c")
        txtIvaSsn.Text = Format(dblTIva, "c")
        txtServSsn.Text = Format(dblTSvc, "c")
        txtIshSsn.Text = Format(dblTIsh, "c")
        txtMgmtFeeSsn.Text = Format(dblMFee, "c")
        ' The grand total adds the five converted figures, so it equals the sum of column 19 over
        ' all rows plus the fee. Format "c" uses the current culture's currency symbol and
        ' decimals.
        txtGranTotalSsn.Text = Format(dblSubT + dblTIva + dblTSvc + dblTIsh + dblMFee, "c")
    End Sub
    '-----------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------
    Private Sub ConfiguraAudioVideo(ByVal bLimpiar As Boolean)
        ' With bLimpiar True, fgAV is unbound and cut back to the header row with 24 columns
        ' before setup. With False, existing rows stay and only the column settings and maps are
        ' refreshed.
        If bLimpiar Then
            fgAV.DataSource = Nothing
            fgAV.Rows.Count = 1
            fgAV.Cols.Count = 24
        End If
        ' lstServ maps service ids to names for column 2, and lstCctos maps client department ids
        ' to names for column 23. Both store the ids as Double.
        Dim lstServ As New System.Collections.Specialized.ListDictionary, lstCctos As New System.Collections.Specialized.ListDictionary, strSql As String
        Dim drSql As SqlDataReader, cnn As SqlConnection = DbConn()
        ' Without a connection both maps stay empty, but the columns are still configured below.
        If cnn IsNot Nothing Then
            Dim cmdSql As New SqlCommand
            cmdSql.Connection = cnn
            ' Only services of the selected agency (dblAgSel) with service type 6 are offered.
            strSql = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 6"
            cmdSql.CommandText = strSql
            cmdSql.Parameters.AddWithValue("@agencia_id", dblAgSel)
            drSql = cmdSql.ExecuteReader
            Do While drSql.Read
                ' ListDictionary.Add throws on a repeated key, so each serv_id must come back
                ' once.
                lstServ.Add(CDbl(drSql("serv_id")), drSql("serv_nombre"))
            Loop
            drSql.Close()

            ' Cost centres load only when a client is set. The command still carries @agencia_id
            ' from the services query, so only @cliente_id is added. The first reader must be
            ' closed before the command runs again.
            If dblCteId <> 0 Then
                strSql = "SELECT ctedep_id, ctedep_nombre FROM cliente_departamento WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                cmdSql.CommandText = strSql
                cmdSql.Parameters.AddWithValue("@cliente_id", dblCteId)
                drSql = cmdSql.ExecuteReader
                Do While drSql.Read
                    lstCctos.Add(CDbl(drSql("ctedep_id")), drSql("ctedep_nombre"))
                Loop
                drSql.Close()
            End If
            cnn.Close()
        End If

        ' These column positions match the indices the fgSsn code reads and writes: for example 5
        ' is the rate, 8 times/nights, 9 unit price, 14 service amount and 19 the
        ' quotation-currency total.
        fgAV.Cols(0).Caption = "Fecha Inicia"
        fgAV.Cols(0).DataType = GetType(System.DateTime)
        fgAV.Cols(1).Caption = "Fecha Termina"
        fgAV.Cols(1).DataType = GetType(System.DateTime)
        fgAV.Cols(2).Caption = "Servicio"
        fgAV.Cols(2).DataMap = lstServ
        fgAV.Cols(3).Caption = "Concepto"
        fgAV.Cols(4).Caption = "Moneda"
        fgAV.Cols(4).DataType = GetType(System.Double)
        ' The currency column uses the shared mapMoneda and is typed Double, so its cells hold
        ' currency ids while the map shows their names.
        fgAV.Cols(4).DataMap = mapMoneda
        fgAV.Cols(5).Caption = "Tipo Cambio"
        fgAV.Cols(5).DataType = GetType(System.Double)
        fgAV.Cols(5).Format = "c"
        fgAV.Cols(6).Caption = "Precio x Persona"
        fgAV.Cols(6).DataType = GetType(System.Boolean)
        fgAV.Cols(7).Caption = "No. Pasajeros"
        fgAV.Cols(7).DataType = GetType(System.Int32)
        fgAV.Cols(8).Caption = "No. Veces/Noches"
        fgAV.Cols(8).DataType = GetType(System.Int32)
        fgAV.Cols(9).Caption = "Precio Unitario"
        fgAV.Cols(9).DataType = GetType(System.Double)
        fgAV.Cols(9).Format = "c"
        fgAV.Cols(10).Caption = "Subtotal"
        fgAV.Cols(10).DataType = GetType(System.Double)
        fgAV.Cols(10).Format = "c"
        fgAV.Cols(11).Caption = "% I.V.A."
        fgAV.Cols(11).DataType = GetType(System.Double)
        fgAV.Cols(11).Format = "g"
        fgAV.Cols(12).Caption = "I.V.A."
        fgAV.Cols(12).DataType = GetType(System.Double)
        fgAV.Cols(12).Format = "c"
        fgAV.Cols(13).Caption = "% Servicio"
        fgAV.Cols(13).DataType = GetType(System.Double)
        fgAV.Cols(13).Format = "g"
        fgAV.Cols(14).Caption = "Servicio"
        fgAV.Cols(14).DataType = GetType(System.Double)
        fgAV.Cols(14).Format = "c"
        fgAV.Cols(15).Caption = "% I.S.H."
        fgAV.Cols(15).DataType = GetType(System.Double)
        fgAV.Cols(15).Format = "g"
        ' The ISH percentage and amount columns, 15 and 16, are hidden from the user.
        fgAV.Cols(15).Visible = False
        fgAV.Cols(16).Caption = "I.S.H."
        fgAV.Cols(16).DataType = GetType(System.Double)
        fgAV.Cols(16).Format = "c"
        fgAV.Cols(16).Visible = False
        fgAV.Cols(17).Caption = "Aplica Fee"
        fgAV.Cols(17).DataType = GetType(System.Boolean)
        fgAV.Cols(18).Caption = "Total Moneda Proveedor"
        fgAV.Cols(18).DataType = GetType(System.Double)
        fgAV.Cols(18).Format = "c"
        fgAV.Cols(19).Caption = "Total Moneda Cotización"
        fgAV.Cols(19).DataType = GetType(System.Double)
        fgAV.Cols(19).Format = "c"
        fgAV.Cols(20).Caption = "Comentarios"
        ' Columns 21 and 22 are hidden. In the fgSsn code, column 22 receives the service type id
        ' looked up when a service is chosen.
        fgAV.Cols(21).Visible = False
        fgAV.Cols(22).Visible = False
        'new col #3Mar2009
        fgAV.Cols(23).Caption = "Centro Costo"
        ' Department names come from lstCctos, which stays empty when no client is set or no
        ' connection was made.
        fgAV.Cols(23).DataMap = lstCctos

        fgAV.AutoSizeCols()
    End Sub
    '*******************************************
    'BOTONES DE ACCION PARA CARGOS OPCIONALES
    '*******************************************
    Private Sub biAddAV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biAddAV.Click
        ' The add button hands row creation for the audio-video charges to AddAV.
        AddAV()
    End Sub

End Class
