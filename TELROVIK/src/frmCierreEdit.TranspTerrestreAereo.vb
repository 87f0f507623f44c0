' Keeps the transport cost grids of the closing form in step with what the user types. Each edit
' to the fgTT grid can fill in derived cells: nights from the two dates, service type from the
' database, and exchange rate from the currency. It then recalculates that row through
' CalculaTotalTT, which in turn refreshes the form-wide totals through CalculaTotalesTT. The
' column indices and the per-row UserData flag are the state these methods share. The fgTA grid is
' built with the same column layout, with lookup maps loaded from the agency's services and the
' client's departments.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections.Specialized


Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after each committed cell edit in fgTT and fills in the cells that depend on the edited
    ''' one before the row is recalculated.
    ''' </summary>
    Private Sub fgTT_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTT.AfterEdit

        ' Row 0 is the header row, so only data rows get derived values.
        If e.Row > 0 Then
            Select Case e.Col
                ' Start date edited: nights in column 8 become end minus start in days, for
                ' example the 10th to the 13th gives 3. The same day or an end before the start
                ' gives 1.
                Case 0
                    If IsDate(Me.fgTT.GetData(e.Row, e.Col)) And IsDate(Me.fgTT.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, CDate(Me.fgTT.GetData(e.Row, e.Col)), CDate(Me.fgTT.GetData(e.Row, 1))) > 0 Then
                            Me.fgTT.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(Me.fgTT.GetData(e.Row, e.Col)), CDate(Me.fgTT.GetData(e.Row, 1))))
                        Else
                            Me.fgTT.SetData(e.Row, 8, 1)
                        End If
                        'cantidad de noches
                    End If
                ' End date edited: the same rule as for the start date, with column 0 read as the
                ' start.
                Case 1
                    If IsDate(Me.fgTT.GetData(e.Row, e.Col)) And IsDate(Me.fgTT.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, CDate(Me.fgTT.GetData(e.Row, 0)), CDate(Me.fgTT.GetData(e.Row, e.Col))) > 0 Then
                            Me.fgTT.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(Me.fgTT.GetData(e.Row, 0)), CDate(Me.fgTT.GetData(e.Row, e.Col))))
                        Else
                            Me.fgTT.SetData(e.Row, 8, 1)
                        End If
                    End If
                ' Service edited: its tipserv_id is looked up and kept in column 22. If no row is
                ' found, ExecuteScalar returns Nothing and CDbl turns that into 0.
                Case 2
                    Dim cnEdo As SqlClient.SqlConnection = DbConn()
                    If cnEdo IsNot Nothing Then
                        Dim cmdEdo As New SqlClient.SqlCommand
                        cmdEdo.Connection = cnEdo
                        Dim strSqlEdo As String = ""
                        Try
                        ' An empty service cell skips the query, but the Finally block still
                        ' closes the connection.
                        If Me.fgTT.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            strSqlEdo = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                            cmdEdo.CommandText = strSqlEdo
                            cmdEdo.Parameters.AddWithValue("@serv_id", Me.fgTT.GetData(e.Row, e.Col))
                            Me.fgTT.SetData(e.Row, 22, CDbl(cmdEdo.ExecuteScalar))
                        End If
                        Finally
                            cnEdo.Close()
                        End Try
                    End If
                ' Currency edited: the id is turned into its mon_codigo. TipoCambioXe then gives
                ' the rate from that code to strCodigoMonEvento, and the rate is written to column
                ' 5.
                Case 4
                    Dim cnEdo As SqlClient.SqlConnection = DbConn()
                    If cnEdo IsNot Nothing Then
                        Dim cmdEdo As New SqlClient.SqlCommand
                        cmdEdo.Connection = cnEdo
                        Dim strSqlEdo As String = ""
                        Dim strNomEdo As String = ""
                        strSqlEdo = "SELECT "
                        strSqlEdo = strSqlEdo & "mon_codigo "
                        strSqlEdo = strSqlEdo & "FROM "
                        strSqlEdo = strSqlEdo & "moneda "
                        strSqlEdo = strSqlEdo & "WHERE "
                        strSqlEdo = strSqlEdo & "mon_id = @mon_id"
                        Try
                        If Me.fgTT.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            cmdEdo.CommandText = strSqlEdo
                            cmdEdo.Parameters.AddWithValue("@mon_id", Me.fgTT.GetData(e.Row, e.Col))
                            strNomEdo = cmdEdo.ExecuteScalar
                            Me.fgTT.SetData(e.Row, 5, TipoCambioXe(strNomEdo, strCodigoMonEvento))
                        End If
                        Finally
                            cnEdo.Close()
                        End Try
                    End If
                Case 13
                    ' The flag is kept per row. Editing % Servicio makes the service amount
                    ' follow the percentage, and editing the amount keeps the typed value.
                    ' The row recalculated later follows the last of these edits on it.
                    fgTT.Rows(e.Row).UserData = Nothing
                Case 14
                    fgTT.Rows(e.Row).UserData = True
            End Select

        End If
        ' Runs for every edit, whatever the column, so the nights and rate written above are
        ' already in place when the row is totalled.
        CalculaTotalTT(e.Row)
        fgTT.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Tab on column 20 of the last row appends a row through AddTT instead of leaving the grid.
    ''' SuppressKeyPress keeps the grid from also handling the Tab.
    ''' </summary>
    Private Sub fgTT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgTT.KeyDown
        If e.KeyCode = Keys.Tab Then
            If Me.fgTT.Col = 20 Then
                If Me.fgTT.Row = Me.fgTT.Rows.Count - 1 Then
                    e.SuppressKeyPress = True
                    AddTT()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recalculates one fgTT row and writes the results into columns 10, 12, 14, 16, 18 and 19. For
    ''' example, price 100, per person with 2 passengers, 3 nights, 16% IVA and 10% service give 600
    ''' + 96 + 60 = 756. At a rate of 20, column 19 becomes 15120.
    ''' </summary>
    Private Sub CalculaTotalTT(ByVal intRow As Integer)
        Dim dblIVAComision As Double = 0
        Dim dblPrecioUnitario As Double = 0
        Dim decTipoCambio As Decimal = 0
        Dim dblIVAServicio As Double = 0
        Dim dblISHServicio As Double = 0
        Dim dblSubTotal As Double = 0
        Dim intPasajeros As Integer = 0
        Dim intNoches As Integer = 0
        Dim dblTotalMoneda As Double = 0
        ' A missing or non-numeric rate counts as 1, so column 19 then equals column 18.
        If Not fgTT.GetData(intRow, 5) Is Nothing Then
            If IsNumeric(fgTT.GetData(intRow, 5)) Then
                decTipoCambio = fgTT.GetData(intRow, 5)
            Else
                decTipoCambio = 1
            End If
        Else
            decTipoCambio = 1
        End If
        If Not Me.fgTT.GetData(intRow, 9) Is Nothing Then
            If IsNumeric(Me.fgTT.GetData(intRow, 9)) Then
                dblPrecioUnitario = Me.fgTT.GetData(intRow, 9)
            Else
                dblPrecioUnitario = 0
            End If
        Else
            dblPrecioUnitario = 0
        End If

        ' When the price is not per person, the passenger count is taken as 1 and column 7 is
        ' ignored.
        If Me.fgTT.GetData(intRow, 6) = True Then
            If Not Me.fgTT.GetData(intRow, 7) Is Nothing Then
                If IsNumeric(Me.fgTT.GetData(intRow, 7)) Then
                    intPasajeros = Me.fgTT.GetData(intRow, 7)
                Else
                    intPasajeros = 0
                End If
            Else
                intPasajeros = 0
            End If
        Else
            intPasajeros = 1
        End If

        If Not Me.fgTT.GetData(intRow, 8) Is Nothing Then
            If IsNumeric(Me.fgTT.GetData(intRow, 8)) Then
                intNoches = Me.fgTT.GetData(intRow, 8)
            Else
                intNoches = 0
            End If
        Else
            intNoches = 0
        End If

        ' Any missing price, passenger count or night count makes the subtotal 0, and with it
        ' every amount below.
        dblSubTotal = dblPrecioUnitario * intPasajeros * intNoches

        If Not Me.fgTT.GetData(intRow, 11) Is Nothing Then
            If IsNumeric(Me.fgTT.GetData(intRow, 11)) Then
                dblIVAComision = dblSubTotal * (Me.fgTT.GetData(intRow, 11) / 100)
            Else
                dblIVAComision = 0
            End If
        Else
            dblIVAComision = 0
        End If

        ' The UserData flag set by AfterEdit decides the service amount. If it is not True, the
        ' amount comes from the percentage in column 13. If it is True, the typed amount in column
        ' 14 is kept.
        If Not True.Equals(Me.fgTT.Rows(intRow).UserData) Then
            If Not Me.fgTT.GetData(intRow, 13) Is Nothing Then
                If IsNumeric(Me.fgTT.GetData(intRow, 13)) Then
                    dblIVAServicio = dblSubTotal * (Me.fgTT.GetData(intRow, 13) / 100)
                Else
                    dblIVAServicio = 0
                End If
            Else
                dblIVAServicio = 0
            End If
        Else
            ' An empty column 14 leaves the service amount at 0.
            If Not Me.fgTT.GetData(intRow, 14) Is Nothing Then
                dblIVAServicio = Me.fgTT.GetData(intRow, 14)
            End If
        End If

        If Not Me.fgTT.GetData(intRow, 15) Is Nothing Then
            If IsNumeric(Me.fgTT.GetData(intRow, 15)) Then
                dblISHServicio = dblSubTotal * (Me.fgTT.GetData(intRow, 15) / 100)
            Else
                dblISHServicio = 0
            End If
        Else
            dblISHServicio = 0
        End If

        ' Amounts up to here are in the supplier's currency (column 18). Only column 19 is
        ' converted.
        dblTotalMoneda = dblSubTotal + dblIVAComision + dblIVAServicio + dblISHServicio

        Me.fgTT.SetData(intRow, 10, dblSubTotal)
        Me.fgTT.SetData(intRow, 12, dblIVAComision)
        Me.fgTT.SetData(intRow, 14, dblIVAServicio)
        Me.fgTT.SetData(intRow, 16, dblISHServicio)
        Me.fgTT.SetData(intRow, 18, dblTotalMoneda)
        Me.fgTT.SetData(intRow, 19, dblTotalMoneda * decTipoCambio)

        ' Runs after the row's cells are written, so the totals include the values just
        ' calculated.
        CalculaTotalesTT()

    End Sub

    ''' <summary>
    ''' Sums every data row into the totals boxes. Each amount is converted at its own row's rate,
    ''' so rows in different currencies add up in the quotation's currency.
    ''' </summary>
    Private Sub CalculaTotalesTT()
        Dim intR As Integer = 0
        Dim dblSubtotalTotal As Double = 0
        Dim dblIvaTotal As Double = 0
        Dim dblServTotal As Double = 0
        Dim dblIshTotal As Double = 0
        Dim dblMgmtFeeTotal As Double = 0
        ' Starts at 1 to skip the header. Empty amount cells pass through CDbl as 0.
        For intR = 1 To fgTT.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgTT.GetData(intR, 5)), CDbl(fgTT.GetData(intR, 5)), 1)
            dblSubtotalTotal = dblSubtotalTotal + CDbl(fgTT.GetData(intR, 10)) * dblTC
            dblIvaTotal = dblIvaTotal + CDbl(fgTT.GetData(intR, 12)) * dblTC
            dblServTotal = dblServTotal + CDbl(fgTT.GetData(intR, 14)) * dblTC
            dblIshTotal = dblIshTotal + CDbl(fgTT.GetData(intR, 16)) * dblTC
            ' The management fee applies only to rows marked in column 17, and it includes 16% on
            ' top of the fee. For example, a subtotal of 600 at rate 20 is 12000. At 5% that gives
            ' 600 plus 96, so 696. A non-numeric percentage adds nothing.
            If fgTT.GetData(intR, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    dblMgmtFeeTotal = dblMgmtFeeTotal + (CDbl(fgTT.GetData(intR, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100)) + (CDbl(fgTT.GetData(intR, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16)
                End If
            End If
        Next
        ' The "c" format uses the current culture's currency symbol and decimals.
        Me.txtSubtotalTT.Text = Format(dblSubtotalTotal, "c")
        Me.txtIvaTT.Text = Format(dblIvaTotal, "c")
        Me.txtServTT.Text = Format(dblServTotal, "c")
        Me.txtIshTT.Text = Format(dblIshTotal, "c")
        Me.txtMgmtFeeTT.Text = Format(dblMgmtFeeTotal, "c")
        ' The grand total adds the converted subtotal, IVA, service, ISH and fee totals.
        txtGranTotalTT.Text = Format(dblSubtotalTotal + dblIvaTotal + dblServTotal + dblIshTotal + dblMgmtFeeTotal, "c")
    End Sub

    ''' <summary>
    ''' Builds the fgTA grid's columns and lookup lists. When bLimpiar is True, the grid is first
    ''' unbound and cut to the header row with 24 columns, so a rebuild starts empty.
    ''' </summary>
    Private Sub ConfiguraTranspAereo(ByVal bLimpiar As Boolean)

        Dim lDictServ As New ListDictionary
        Dim lDictDepts As New ListDictionary
        If bLimpiar Then
            fgTA.DataSource = Nothing
            fgTA.Rows.Count = 1
            fgTA.Cols.Count = 24
        End If
        Dim adoComm As SqlClient.SqlCommand
        Dim adoConn As SqlClient.SqlConnection
        Dim Rs As SqlClient.SqlDataReader
        Dim strSql As String

        adoConn = DbConn()
        ' If no connection is available, the grid is still laid out, but the service and
        ' department lists stay empty.
        If Not adoConn Is Nothing Then

            adoComm = New SqlClient.SqlCommand
            adoComm.Connection = adoConn

            ' Only services of type 4 belonging to the selected agency are offered in the Servicio
            ' column.
            strSql = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 4"
            adoComm.CommandText = strSql
            adoComm.Parameters.AddWithValue("@agencia_id", dblAgSel)
            Rs = adoComm.ExecuteReader
            While Rs.Read
                ' Keys are stored as Double so that they match the numeric values held in the grid
                ' cells.
                lDictServ.Add(CDbl(Rs("serv_id")), Rs("serv_nombre"))
            End While
            Rs.Close()

            ' Departments are loaded only when a client is set. The command is reused, so
            ' @agencia_id is still bound and only @cliente_id is added.
            If Me.dblCteId <> 0 Then
                strSql = "SELECT ctedep_id, ctedep_nombre FROM cliente_departamento WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                adoComm.CommandText = strSql
                adoComm.Parameters.AddWithValue("@cliente_id", Me.dblCteId)
                Rs = adoComm.ExecuteReader
                While Rs.Read
                    lDictDepts.Add(CDbl(Rs("ctedep_id")), Rs("ctedep_nombre"))
                End While
                Rs.Close()
            End If

            adoConn.Close()

        End If

        ' The column indices match the ones CalculaTotalTT reads and writes on fgTT: 5 rate, 6 per
        ' person, 7 passengers, 8 nights, 9 unit price, then the amount columns.
        fgTA.Cols(0).Caption = "Fecha Inicia"
        fgTA.Cols(0).DataType = GetType(System.DateTime)
        fgTA.Cols(1).Caption = "Fecha Termina"
        fgTA.Cols(1).DataType = GetType(System.DateTime)
        fgTA.Cols(2).Caption = "Servicio"
        fgTA.Cols(2).DataMap = lDictServ
        fgTA.Cols(3).Caption = "Concepto"
        fgTA.Cols(4).Caption = "Moneda"
        fgTA.Cols(4).DataType = GetType(Double)
        ' The currency column shows names from mapMoneda but stores the Double id.
        fgTA.Cols(4).DataMap = mapMoneda
        fgTA.Cols(5).Caption = "Tipo Cambio"
        fgTA.Cols(5).DataType = GetType(Double)
        fgTA.Cols(5).Format = "c"
        fgTA.Cols(6).Caption = "Precio x Persona"
        fgTA.Cols(6).DataType = GetType(System.Boolean)
        fgTA.Cols(7).Caption = "No. Pasajeros"
        fgTA.Cols(7).DataType = GetType(System.Int32)
        fgTA.Cols(8).Caption = "No. Veces/Noches"
        fgTA.Cols(8).DataType = GetType(System.Int32)
        fgTA.Cols(9).Caption = "Precio Unitario"
        fgTA.Cols(9).DataType = GetType(Double)
        fgTA.Cols(9).Format = "c"
        fgTA.Cols(10).Caption = "Subtotal"
        fgTA.Cols(10).DataType = GetType(Double)
        fgTA.Cols(10).Format = "c"
        fgTA.Cols(11).Caption = "% I.V.A."
        fgTA.Cols(11).DataType = GetType(Double)
        fgTA.Cols(11).Format = "g"
        fgTA.Cols(12).Caption = "I.V.A."
        fgTA.Cols(12).DataType = GetType(Double)
        fgTA.Cols(12).Format = "c"
        fgTA.Cols(13).Caption = "% Servicio"
        fgTA.Cols(13).DataType = GetType(Double)
        fgTA.Cols(13).Format = "g"
        fgTA.Cols(14).Caption = "Servicio"
        fgTA.Cols(14).DataType = GetType(Double)
        fgTA.Cols(14).Format = "c"
        fgTA.Cols(15).Caption = "% I.S.H."
        fgTA.Cols(15).DataType = GetType(Double)
        fgTA.Cols(15).Format = "g"
        ' The ISH percentage and amount columns keep their places in the layout but are hidden
        ' from the user.
        fgTA.Cols(15).Visible = False
        fgTA.Cols(16).Caption = "I.S.H."
        fgTA.Cols(16).DataType = GetType(Double)
        fgTA.Cols(16).Format = "c"
        fgTA.Cols(16).Visible = False
        fgTA.Cols(17).Caption = "Aplica Fee"
        fgTA.Cols(17).DataType = GetType(Boolean)
        fgTA.Cols(18).Caption = "Total Moneda Proveedor"
        fgTA.Cols(18).DataType = GetType(Double)
        fgTA.Cols(18).Format = "c"
        fgTA.Cols(19).Caption = "Total Moneda Cotización"
        fgTA.Cols(19).DataType = GetType(Double)
        fgTA.Cols(19).Format = "c"
        fgTA.Cols(20).Caption = "Comentarios"
        ' Columns 21 and 22 stay hidden. Column 22 is where AfterEdit stores the service type on
        ' fgTT.
        fgTA.Cols(21).Visible = False
        fgTA.Cols(22).Visible = False
        fgTA.Cols(23).Caption = "Centro Costo"
        ' The cost centre column offers the client's departments loaded above, or nothing when no
        ' client is set.
        fgTA.Cols(23).DataMap = lDictDepts
        fgTA.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' The button adds an air transport row through AddTA.
    ''' </summary>
    Private Sub biAddTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddTA.Click

        Me.AddTA()

    End Sub
End Class
