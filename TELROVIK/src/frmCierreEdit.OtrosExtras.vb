' Keeps a quotation's extra service lines priced as they are edited in the fgOtr grid, and sets up
' the columns and lookup lists of the fgExt grid. After any fgOtr cell edit, the edit handler
' fills the cells that depend on the edited column and then always calls CalculaTotalOtros for
' that row. CalculaTotalOtros writes the row's amounts into columns 10 to 19 and then calls
' CalculaTotalesOtros, which re-sums every data row into the total text boxes. Each row's UserData
' flag chooses whether the service amount follows its percentage or keeps a typed value. The code
' also uses class state it does not set here: dblAgSel, dblCteId, mapMoneda, strCodigoMonEvento
' and txtPctMFee.
Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    'Variable para guardar el ID del cliente de la Cotizacion

    'Variable para guardar el Codigo Moneda de la Cotizacion

    'Variable para controlar la modificacion del servicio filtrado

#Region "fgOtr"

    ''' <summary>
    ''' Only data rows get their derived cells filled, but the row and grand totals are recalculated
    ''' after every edit, so a change in any input column shows at once.
    ''' </summary>
    Private Sub fgOtr_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgOtr.AfterEdit

        If e.Row > 0 Then
            Select Case e.Col
                ' Verifica que si es una fecha, calcula las noches
                Case 0
                    ' Nights in column 8 are the days from start (column 0) to end (column 1), for
                    ' example the 10th to the 13th gives 3. An end on or before the start gives 1,
                    ' so a same-day service still counts once.
                    If IsDate(fgOtr.GetData(e.Row, e.Col)) And IsDate(fgOtr.GetData(e.Row, 1)) Then
                        If DateDiff(DateInterval.Day, CDate(fgOtr.GetData(e.Row, e.Col)), CDate(fgOtr.GetData(e.Row, 1))) > 0 Then
                            'Noches
                            fgOtr.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgOtr.GetData(e.Row, e.Col)), CDate(fgOtr.GetData(e.Row, 1))))
                        Else
                            'Noches
                            fgOtr.SetData(e.Row, 8, 1)
                        End If
                    End If
                    ' Verifica que si es una fecha, calcula las noches
                Case 1
                    ' Same nights rule when the end date is the edited cell, so the order in which
                    ' the two dates are typed does not matter.
                    If IsDate(fgOtr.GetData(e.Row, e.Col)) And IsDate(fgOtr.GetData(e.Row, 0)) Then
                        If DateDiff(DateInterval.Day, CDate(fgOtr.GetData(e.Row, 0)), CDate(fgOtr.GetData(e.Row, e.Col))) > 0 Then
                            'Noches
                            fgOtr.SetData(e.Row, 8, DateDiff(DateInterval.Day, CDate(fgOtr.GetData(e.Row, 0)), CDate(fgOtr.GetData(e.Row, e.Col))))
                        Else
                            'Noches
                            fgOtr.SetData(e.Row, 8, 1)
                        End If
                    End If
                    'Obtiene el tipo de servicio para seguridad
                Case 2
                    ' When a service is picked, its tipserv_id is looked up and stored in hidden
                    ' column 22. If DbConn returns Nothing the lookup is skipped and column 22
                    ' keeps its old value.
                    Dim cnn As SqlClient.SqlConnection = DbConn()
                    If cnn Is Nothing Then Exit Select

                    Dim cmd As New SqlClient.SqlCommand
                    Dim strSQL As String = ""

                    cmd.Connection = cnn
                    strSQL = ""
                    'El campo tipserv_id guarda informacion  
                    Try
                    ' A cleared service cell skips the query and leaves column 22 as it was. A
                    ' service with no matching row gives Nothing from ExecuteScalar, which CDbl
                    ' turns into 0.
                    If fgOtr.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        strSQL = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                        cmd.CommandText = strSQL
                        cmd.Parameters.AddWithValue("@serv_id", fgOtr.GetData(e.Row, e.Col))

                        'Seguridad
                        fgOtr.SetData(e.Row, 22, CDbl(cmd.ExecuteScalar))
                    End If

                    '//////////////////////////////////////////////////////////////////
                    Finally
                        ' The connection is closed in Finally, so it is released even when the
                        ' query throws; the exception still reaches the caller.
                        cnn.Close()
                    End Try

                    'Obtiene el tipo de cambio
                Case 4
                    ' Picking a currency looks up its mon_codigo and asks TipoCambioXe for the
                    ' rate against the quotation's currency code. The rate goes into column 5,
                    ' which converts the provider total into the quotation total.
                    Dim cnn As SqlClient.SqlConnection = DbConn()
                    If cnn Is Nothing Then Exit Select

                    Dim cmd As New SqlClient.SqlCommand
                    cmd.Connection = cnn
                    Dim strSQL As String = ""
                    Dim strCodigoMon As String = ""

                    strSQL = ""
                    strSQL = "SELECT "
                    strSQL = strSQL & "mon_codigo "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "moneda "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "mon_id = @mon_id"
                    cmd.CommandText = strSQL
                    Try
                        ' An empty or DBNull currency skips the lookup, so column 5 keeps its
                        ' previous rate.
                        If fgOtr.GetData(e.Row, e.Col) IsNot Nothing AndAlso Not IsDBNull(fgOtr.GetData(e.Row, e.Col)) Then
                            cmd.Parameters.AddWithValue("@mon_id", fgOtr.GetData(e.Row, e.Col))
                            strCodigoMon = cmd.ExecuteScalar

                            fgOtr.SetData(e.Row, 5, TipoCambioXe(strCodigoMon, strCodigoMonEvento))
                        End If
                    Finally
                        cnn.Close()
                    End Try
                Case 13
                    ' Editing the percentage in column 13 makes the service amount follow it.
                    ' Editing the amount in column 14 sets the flag so the typed amount is kept.
                    ' The flag is kept in the row's UserData, so the last of these edits on a row
                    ' decides the mode for that row's later recalculations.
                    fgOtr.Rows(e.Row).UserData = Nothing
                Case 14
                    fgOtr.Rows(e.Row).UserData = True
            End Select
        End If
        ' La siguiente funcion calcula el total al ingresar cada de fila de gastos , se necesita enviar el numero de fila que se va a procesar
        CalculaTotalOtros(e.Row)

        ' Columns are resized after the recalculation so that the new amounts fit.
        fgOtr.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' Tab in column 20 of the last row appends a new row through AddOtros. SuppressKeyPress stops
    ''' the grid from also handling the Tab.
    ''' </summary>
    Private Sub fgOtr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgOtr.KeyDown
        If e.KeyCode = Keys.Tab Then
            If fgOtr.Col = 20 Then
                If fgOtr.Row = fgOtr.Rows.Count - 1 Then
                    e.SuppressKeyPress = True
                    AddOtros()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Missing or non-numeric inputs fall back to defaults: the rate becomes 1, and price,
    ''' passengers and nights become 0. A half-filled row therefore gives zero amounts instead of
    ''' failing.
    ''' </summary>
    Private Sub CalculaTotalOtros(ByVal intRow As Integer)
        'Declara las variables necesarias para el calculo del subtotal
        Dim dblCantIva, dblCantSer, dblCantShe As Double
        Dim dblPrecioUni As Double = 0
        Dim dblSubtotal As Double = 0
        Dim dblTotalProv As Double = 0
        Dim intCant As Integer = 0
        Dim intNoches As Integer
        Dim decTipoCambioOtro As Decimal

        dblCantIva = 0
        dblCantSer = 0
        dblCantShe = 0
        intNoches = 0

        ' With no usable rate, column 19 equals column 18, which treats the row as already in the
        ' quotation's currency.
        If fgOtr.GetData(intRow, 5) IsNot Nothing Then
            If IsNumeric(fgOtr.GetData(intRow, 5)) = True Then
                decTipoCambioOtro = CDec(fgOtr.GetData(intRow, 5))
            Else
                decTipoCambioOtro = 1
            End If
        Else
            decTipoCambioOtro = 1
        End If

        'Obtiene el precio unitario de cada servicio
        If fgOtr.GetData(intRow, 9) IsNot Nothing Then
            If IsNumeric(fgOtr.GetData(intRow, 9)) = True Then
                dblPrecioUni = CDbl(fgOtr.GetData(intRow, 9))
            Else
                dblPrecioUni = 0
            End If
        Else
            dblPrecioUni = 0
        End If

        'Si es comisión se calcula con el precio por pasajero, si no solo se toma en cuanto el precio unitario
        If fgOtr.GetData(intRow, 6) = True Then
            ' When column 6 (per person) is checked, the quantity is the passenger count in column
            ' 7; otherwise the quantity is fixed at 1.
            If fgOtr.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgOtr.GetData(intRow, 7)) = True Then
                    intCant = CInt(fgOtr.GetData(intRow, 7))
                Else
                    intCant = 0
                End If
            Else
                intCant = 0
            End If
        Else
            intCant = 1
        End If

        If fgOtr.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgOtr.GetData(intRow, 8)) = True Then
                intNoches = CInt(fgOtr.GetData(intRow, 8))
            Else
                intNoches = 0
            End If
        Else
            intNoches = 0
        End If

        ' Example: price 1,200, per person with 3 passengers and 2 nights gives 1,200 × 3 × 2 =
        ' 7,200. Not per person gives 1,200 × 1 × 2 = 2,400. Empty nights make the subtotal 0.
        dblSubtotal = dblPrecioUni * intCant * intNoches

        'Calculo de IVA
        If fgOtr.GetData(intRow, 11) IsNot Nothing Then
            If IsNumeric(fgOtr.GetData(intRow, 11)) Then
                ' The IVA percentage in column 11 applies to the subtotal, for example 16 on 7,200
                ' gives 1,152.
                dblCantIva = dblSubtotal * (fgOtr.GetData(intRow, 11) / 100)
            Else
                dblCantIva = 0
            End If
        Else
            dblCantIva = 0
        End If

        'Calculo de Servicio
        If Not True.Equals(fgOtr.Rows(intRow).UserData) Then
            ' In percentage mode (UserData not True) the service amount is column 13 percent of
            ' the subtotal, for example 10 on 7,200 gives 720.
            If fgOtr.GetData(intRow, 13) IsNot Nothing Then
                If IsNumeric(fgOtr.GetData(intRow, 13)) Then
                    dblCantSer = dblSubtotal * (fgOtr.GetData(intRow, 13) / 100)
                Else
                    dblCantSer = 0
                End If
            Else
                dblCantSer = 0
            End If
        Else
            ' In typed-amount mode the value already in column 14 is kept and written back
            ' unchanged below. An empty cell leaves the amount at 0.
            If fgOtr.GetData(intRow, 14) IsNot Nothing Then
                dblCantSer = CDbl(fgOtr.GetData(intRow, 14))
            End If
        End If

        'Calculo del ISH
        If fgOtr.GetData(intRow, 15) IsNot Nothing Then
            If IsNumeric(fgOtr.GetData(intRow, 15)) Then
                ' ISH uses the same percentage rule with column 15, for example 3 on 7,200 gives
                ' 216.
                dblCantShe = dblSubtotal * (fgOtr.GetData(intRow, 15) / 100)
            Else
                dblCantShe = 0
            End If
        Else
            dblCantShe = 0
        End If

        'Total moneda Proveedor
        dblTotalProv = dblSubtotal + dblCantIva + dblCantSer + dblCantShe

        'Asigna al objeto el calculo del subtotal, IVA, Servicio e ISH
        fgOtr.SetData(intRow, 10, dblSubtotal)
        ' Columns 12, 14 and 16 hold amounts; the percentages stay in 11, 13 and 15.
        fgOtr.SetData(intRow, 12, dblCantIva)
        fgOtr.SetData(intRow, 14, dblCantSer)
        fgOtr.SetData(intRow, 16, dblCantShe)

        ' The provider-currency total adds the four amounts, for example 7,200 + 1,152 + 720 + 216
        ' = 9,288.
        fgOtr.SetData(intRow, 18, dblTotalProv)
        ' The quotation-currency total is the provider total times the rate, for example 9,288 ×
        ' 17.5 = 162,540.
        fgOtr.SetData(intRow, 19, (dblTotalProv * decTipoCambioOtro))

        ' All rows are re-summed after the single row, so the form totals include the change just
        ' made.
        CalculaTotalesOtros()
    End Sub

    ''' <summary>
    ''' Sums every data row into the form totals, converting each row with its own column 5 rate. An
    ''' empty amount cell reads as Nothing, which converts to 0.
    ''' </summary>
    Private Sub CalculaTotalesOtros()
        Dim intInicio, intFin As Integer
        Dim intFilaOtros As Integer = 0
        Dim dblSubtotal, dblIVA, dblServicio, dblISH, dblMgmtFee As Double

        dblSubtotal = 0
        dblIVA = 0
        dblServicio = 0
        dblISH = 0
        dblMgmtFee = 0

        intInicio = 1
        ' Row 0 is the header, so the loop runs from 1 to the last row; with only a header it does
        ' not run and every total shows 0.
        intFin = fgOtr.Rows.Count - 1
        For intFilaOtros = intInicio To intFin Step 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgOtr.GetData(intFilaOtros, 5)), CDbl(fgOtr.GetData(intFilaOtros, 5)), 1)
            'Subtotal
            dblSubtotal = dblSubtotal + CDbl(fgOtr.GetData(intFilaOtros, 10)) * dblTC

            'IVA
            dblIVA = dblIVA + CDbl(fgOtr.GetData(intFilaOtros, 12)) * dblTC

            'Servicio
            dblServicio = dblServicio + CDbl(fgOtr.GetData(intFilaOtros, 14)) * dblTC

            'ISH            
            dblISH = dblISH + CDbl(fgOtr.GetData(intFilaOtros, 16)) * dblTC

            'Fee
            If fgOtr.GetData(intFilaOtros, 17) = True Then
                ' The management fee applies only to rows checked in column 17, and only while
                ' txtPctMFee holds a number. It is the converted subtotal times the percentage
                ' plus 0.16 of that amount: subtotal 7,200 at rate 1 and 5 percent gives 360 +
                ' 57.6 = 417.6.
                If IsNumeric(txtPctMFee.Text) Then
                    dblMgmtFee = dblMgmtFee + CDbl(fgOtr.GetData(intFilaOtros, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) + (CDbl(fgOtr.GetData(intFilaOtros, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100)) * 0.16
                End If
            End If
        Next

        'Desplegar totales
        txtSubtotalOtr.Text = Format(dblSubtotal, "c")
        ' Format "c" uses the current culture's currency symbol and decimals.
        txtIvaOtr.Text = Format(dblIVA, "c")
        txtServOtr.Text = Format(dblServicio, "c")
        txtIshOtr.Text = Format(dblISH, "c")
        txtMgmtFeeOtr.Text = Format(dblMgmtFee, "c")
        ' The grand total is the sum of the five displayed totals, including the fee.
        txtGranTotalOtr.Text = Format(dblSubtotal + dblIVA + dblServicio + dblISH + dblMgmtFee, "c")
    End Sub

#End Region

#Region "fgExt"

    ''' <summary>
    ''' With bLimpiar True the grid is unbound and reset to a header row and 25 columns. With False
    ''' the existing rows are kept and only captions, types and maps are applied again. The catalogs
    ''' are read fresh on every call.
    ''' </summary>
    Private Sub ConfiguraExtras(ByVal bLimpiar As Boolean)

        If bLimpiar = True Then
            fgExt.DataSource = Nothing
            fgExt.Rows.Count = 1
            fgExt.Cols.Count = 25
        End If
        'Obtiene los catalogos de la agencia
        Dim mapServicio As New System.Collections.Specialized.ListDictionary
        Dim mapCentroCosto As New System.Collections.Specialized.ListDictionary
        Dim cnn As SqlClient.SqlConnection
        cnn = DbConn()

        ' Without a connection both maps stay empty, so the Servicio and Centro Costo columns get
        ' no names to display.
        If cnn IsNot Nothing Then
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = cnn
            Dim strSQL As String = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id ORDER BY serv_nombre ASC"
            Dim drWork As SqlClient.SqlDataReader

            'Proveedor Servicio
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            drWork = cmd.ExecuteReader()
            While drWork.Read
                ' Keys are stored as Double so that they match numeric cell values; a repeated
                ' serv_id would make ListDictionary.Add throw.
                mapServicio.Add(CDbl(drWork("serv_id")), drWork("serv_nombre"))
            End While
            drWork.Close()

            'Centro Costo
            If dblCteId <> Nothing Then
                ' A Double compared with Nothing is compared with 0, so cost centres load only
                ' when a non-zero client id is set.
                strSQL = "SELECT ctedep_id, ctedep_nombre FROM cliente_departamento WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                cmd.CommandText = strSQL
                ' The command is reused, so its parameters are cleared first; otherwise
                ' @agencia_id would be added a second time.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmd.Parameters.AddWithValue("@cliente_id", dblCteId)
                drWork = cmd.ExecuteReader()
                While drWork.Read
                    mapCentroCosto.Add(CDbl(drWork("ctedep_id")), drWork("ctedep_nombre"))
                End While
                drWork.Close()
            End If

            ' Each reader is closed before the next query and before the connection, since one
            ' connection serves one open reader here.
            cnn.Close()
        End If

        'Fecha Inicia
        fgExt.Cols(0).Caption = "Fecha Inicia"
        fgExt.Cols(0).DataType = GetType(System.DateTime)

        'Fecha termina
        fgExt.Cols(1).Caption = "Fecha Termina"
        fgExt.Cols(1).DataType = GetType(System.DateTime)

        'Servicios
        fgExt.Cols(2).Caption = "Servicio"
        ' The DataMap stores serv_id in the cell but shows serv_nombre.
        fgExt.Cols(2).DataMap = mapServicio

        'Concepto
        fgExt.Cols(3).Caption = "Concepto"

        'Moneda ID
        fgExt.Cols(4).Caption = "Moneda"
        fgExt.Cols(4).DataType = GetType(System.Double)
        ' mapMoneda comes from the class and maps currency ids to display names for column 4.
        fgExt.Cols(4).DataMap = mapMoneda

        'Tipo Cambio
        fgExt.Cols(5).Caption = "Tipo Cambio"
        fgExt.Cols(5).DataType = GetType(System.Double)
        ' Rates use currency format, while the percentage columns below use "g", so 16 shows as a
        ' plain number.
        fgExt.Cols(5).Format = "c"

        'Is Comision o Precio por Persona
        fgExt.Cols(6).Caption = "Precio x Persona"
        fgExt.Cols(6).DataType = GetType(System.Boolean)

        'Cantidad de Servicios
        fgExt.Cols(7).Caption = "No. Pasajeros"
        fgExt.Cols(7).DataType = GetType(System.Int32)

        ' Agrega las Noches,Veces
        fgExt.Cols(8).Caption = "No. Veces/Noches"
        fgExt.Cols(8).DataType = GetType(System.Int32)

        'Precio Unitario 
        fgExt.Cols(9).Caption = "Precio Unitario"
        fgExt.Cols(9).DataType = GetType(System.Double)
        fgExt.Cols(9).Format = "c"

        'Subtotal
        fgExt.Cols(10).Caption = "Subtotal"
        fgExt.Cols(10).DataType = GetType(System.Double)
        fgExt.Cols(10).Format = "c"

        ' PctIVA
        fgExt.Cols(11).Caption = "% I.V.A."
        fgExt.Cols(11).DataType = GetType(System.Double)
        fgExt.Cols(11).Format = "g"

        ' Cantidad IVA
        fgExt.Cols(12).Caption = "I.V.A."
        fgExt.Cols(12).DataType = GetType(System.Double)
        fgExt.Cols(12).Format = "c"

        ' PctServicio
        fgExt.Cols(13).Caption = "% Servicio"
        fgExt.Cols(13).DataType = GetType(System.Double)
        fgExt.Cols(13).Format = "g"

        ' Cantidad Servicio
        fgExt.Cols(14).Caption = "Servicio"
        fgExt.Cols(14).DataType = GetType(System.Double)
        fgExt.Cols(14).Format = "c"

        ' PctISH
        fgExt.Cols(15).Caption = "% I.S.H."
        fgExt.Cols(15).DataType = GetType(System.Double)
        fgExt.Cols(15).Format = "g"

        ' Cantidad ISH
        fgExt.Cols(16).Caption = "I.S.H."
        fgExt.Cols(16).DataType = GetType(System.Double)
        fgExt.Cols(16).Format = "c"

        'Aplica Fee
        fgExt.Cols(17).Caption = "Aplica Fee"
        fgExt.Cols(17).DataType = GetType(System.Boolean)

        ' Total moneda Proveedor
        fgExt.Cols(18).Caption = "Total Moneda Proveedor"
        fgExt.Cols(18).DataType = GetType(System.Double)
        fgExt.Cols(18).Format = "c"

        ' Total Moneda Cotización
        fgExt.Cols(19).Caption = "Total Moneda Cotización"
        fgExt.Cols(19).DataType = GetType(System.Double)
        fgExt.Cols(19).Format = "c"

        'Comentarios
        fgExt.Cols(20).Caption = "Comentarios"

        'Columna oculta
        fgExt.Cols(21).Visible = False

        'Columna oculta, tipo de servicio para seguridad
        fgExt.Cols(22).Visible = False

        'Columna oculta
        fgExt.Cols(23).Visible = False

        'CtaDep Centro Costo
        fgExt.Cols(24).Caption = "Centro Costo"
        ' With no client selected, mapCentroCosto is empty and the column has no names to show.
        fgExt.Cols(24).DataMap = mapCentroCosto

        'Ajuste de columnas
        fgExt.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' The toolbar button adds an fgExt row through AddExtra.
    ''' </summary>
    Private Sub biAddExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddExt.Click
        AddExtra()
    End Sub

#End Region

End Class
