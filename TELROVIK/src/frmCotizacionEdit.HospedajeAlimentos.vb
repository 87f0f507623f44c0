Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Collections.Specialized

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "CONTROLES_EVENTOS"
    Private Sub fgHosp_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgHosp.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 2
                    Dim cnnServ As SqlConnection = DbConn()
                    If cnnServ IsNot Nothing Then
                        Try
                        Dim cmdServ As New SqlCommand()
                        cmdServ.Connection = cnnServ
                        Dim strSQLServ As String = ""
                        ' An empty service cell skips the lookup, so columns 22 and 23 keep their
                        ' previous values.
                        If fgHosp.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                            cmdServ.Parameters.AddWithValue("@serv_id", fgHosp.GetData(e.Row, e.Col))
                            strSQLServ = "SELECT tipserv_id FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                            cmdServ.CommandText = strSQLServ
                            ' The same @serv_id parameter serves both queries. The type goes in
                            ' column 22 and the solo-service flag in column 23. Both are set
                            ' before CalculaTotalHosp runs below, so the new flag is used for this
                            ' recalculation. If no row matches, ExecuteScalar returns Nothing,
                            ' which becomes 0 and False here.
                            fgHosp.SetData(e.Row, 22, CDbl(cmdServ.ExecuteScalar()))       '==>Campo 22 - Tipo de servicio
                            strSQLServ = "SELECT serv_solo_servicio FROM telrovik_agencia_servicio WHERE serv_id = @serv_id"
                            cmdServ.CommandText = strSQLServ
                            fgHosp.SetData(e.Row, 23, CBool(cmdServ.ExecuteScalar()))      '==>Campo 23 - Motivo Servicio solo
                        End If
                        Finally
                        cnnServ.Close()
                        End Try
                    End If
                Case 4
                    Dim cnnMon As SqlConnection = DbConn()
                    If cnnMon IsNot Nothing Then
                        Dim cmdMon As New SqlCommand()
                        cmdMon.Connection = cnnMon
                        Dim strCodigoMoneda As String
                        Dim strSQLMon As String = ""
                        strCodigoMoneda = ""
                        strSQLMon = "SELECT "
                        strSQLMon &= "mon_codigo "
                        strSQLMon &= "FROM "
                        strSQLMon &= "moneda "
                        strSQLMon &= "WHERE "
                        strSQLMon = strSQLMon & "mon_id = @mon_id"
                        If fgHosp.GetDataDisplay(e.Row, e.Col).Length > 0 Then
                        cmdMon.Parameters.AddWithValue("@mon_id", fgHosp.GetData(e.Row, e.Col))
                        cmdMon.CommandText = strSQLMon
                        strCodigoMoneda = CStr(cmdMon.ExecuteScalar())
                        ' Column 5 holds the rate from the line's currency to the event currency.
                        ' CalculaTotalHosp multiplies the line total by it to fill column 19.
                        fgHosp.SetData(e.Row, 5, TipoCambioXe(strCodigoMoneda, strCodigoMonEvento))   '==>Campo 5 - Tipo de cambio
                        End If
                        cnnMon.Close()
                    End If
                Case 13
                    ' The row's UserData keeps the mode for that row only. Editing the service
                    ' percentage or the service amount sets it for every later recalculation of
                    ' the row, until column 13 or 14 is edited again.
                    fgHosp.Rows(e.Row).UserData = False
                Case 14
                    fgHosp.Rows(e.Row).UserData = True
            End Select
        End If

        CalculaTotalHosp(e.Row)
        fgHosp.AutoSizeCols()
    End Sub

    Private Sub fgHosp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgHosp.KeyDown
        ' Tab from column 20 of the last row appends a new line. SuppressKeyPress keeps the tab
        ' from also moving the cursor.
        If e.KeyCode = Keys.Tab AndAlso fgHosp.Col = 20 AndAlso fgHosp.Row = fgHosp.Rows.Count - 1 Then
            e.SuppressKeyPress = True
            AddHosp()
        End If
    End Sub

    Private Sub biAddAlim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biAddAlim.Click
        AddAlim()
    End Sub
#End Region

#Region "FUNCIONES_SUBRUTINAS"
    ''' <summary>
    ''' Recalculates one hotel line and writes columns 10, 12, 14, 16, 18 and 19, then refreshes the
    ''' form totals. Example: price 1500, per person, 2 pax, 3 nights gives subtotal 9000. IVA 16%
    ''' is 1440, service 10% is 900 and ISH 3% is 270, so the total is 11610. At rate 20, column 19
    ''' is 232200.
    ''' </summary>
    Private Sub CalculaTotalHosp(ByVal intRow As Integer)
        Dim dblCostoUnitarioServicio, dblSubtotal, dblIva, dblISH, dblServicio, dblImporteMFee, dblImporteTotal As Double
        Dim decTipoCambio As Decimal
        Dim iNoHoteles, iNoHabitaciones, iNoNoches As Integer
        Dim bModifPrecioUnit As Boolean

        dblCostoUnitarioServicio = 0
        dblSubtotal = 0
        decTipoCambio = 0
        dblIva = 0
        dblServicio = 0
        dblISH = 0
        dblImporteTotal = 0

        iNoHoteles = 0
        iNoHabitaciones = 0
        iNoNoches = 0
        dblImporteMFee = 0
        bModifPrecioUnit = False

        'recupera el tipo de cambio del servicio elegido
        If Not fgHosp.GetData(intRow, 5) Is Nothing Then
            If IsNumeric(fgHosp.GetData(intRow, 5)) Then
                decTipoCambio = CDec(fgHosp.GetData(intRow, 5))
            Else
                decTipoCambio = 1
            End If
        Else
            decTipoCambio = 1
        End If

        'recupera precio unitario del servicio
        If Not fgHosp.GetData(intRow, 9) Is Nothing Then
            If IsNumeric(fgHosp.GetData(intRow, 9)) Then
                dblCostoUnitarioServicio = CDbl(fgHosp.GetData(intRow, 9))
            Else
                dblCostoUnitarioServicio = 0
            End If
        Else
            dblCostoUnitarioServicio = 0
        End If

        'recupera el numero de pasajeros si se cobra por persona (si el campo no tiene valor es cero),
        '  de lo contrario, es 1
        If fgHosp.GetData(intRow, 6) = True Then 'Si es True, es que se cobra por persona
            If Not fgHosp.GetData(intRow, 7) Is Nothing Then       '==>Campo 7 - No de pasajeros
                If IsNumeric(fgHosp.GetData(intRow, 7)) Then
                    iNoHoteles = CInt(fgHosp.GetData(intRow, 7))
                Else
                    iNoHoteles = 0
                End If
            Else
                iNoHoteles = 0
            End If
        Else
            iNoHoteles = 1
        End If


        'Recuper el No de Noches
        If Not fgHosp.GetData(intRow, 8) Is Nothing Then      '==>Campo 8 - No de Noches
            If IsNumeric(fgHosp.GetData(intRow, 8)) Then
                iNoNoches = CInt(fgHosp.GetData(intRow, 8))
            Else
                iNoNoches = 0
            End If
        Else
            iNoNoches = 0
        End If

        'se determina el subtotal de acuerdo al numero de pasajeros y noches
        If fgHosp.GetData(intRow, 23) = True Then     '==>Campo 23 - Motivo Servicio solo
            dblServicio = dblCostoUnitarioServicio * iNoHoteles * iNoNoches
            dblSubtotal = 0
        Else
            dblSubtotal = dblCostoUnitarioServicio * iNoHoteles * iNoNoches
        End If

        'se calcula el iva
        If Not fgHosp.GetData(intRow, 11) Is Nothing Then      '==>Campo 11 - porcentaje IVA
            If IsNumeric(fgHosp.GetData(intRow, 11)) Then
                dblIva = dblSubtotal * (fgHosp.GetData(intRow, 11) / 100)
            Else
                dblIva = 0
            End If
        Else
            dblIva = 0
        End If

        If Not True.Equals(fgHosp.Rows(intRow).UserData) Then            '==>Bandera si es falsa es que no se modifica la cantidad de servicio, 
            '==>en caso contrario se actualiza 
            'se calcula el Servicio (para el caso en que se cobra del lado del hotel)
            'Se asume, que es para el caso de soloservicio = 0 es decir. Cuando no tenga un checked 
            If Not fgHosp.GetData(intRow, 13) Is Nothing Then     '==>Campo 13 - Porcentaje de servicio
                ' Solo-service lines skip this, so the amount from the step above is kept.
                If fgHosp.GetData(intRow, 23) = False Then      '==>Campo 23 - Motivo Servicio solo
                    If IsNumeric(fgHosp.GetData(intRow, 13)) Then
                        dblServicio = dblSubtotal * (fgHosp.GetData(intRow, 13) / 100)
                    Else
                        dblServicio = 0
                    End If
                End If
            End If

        Else
            ' In manual mode the typed service amount replaces any computed one, including on
            ' solo-service lines.
            If Not fgHosp.GetData(intRow, 14) Is Nothing Then     '==>Campo 14 - Import Servicio
                dblServicio = CDbl(fgHosp.GetData(intRow, 14))
            End If
        End If

        'se calcula el ISH
        If Not fgHosp.GetData(intRow, 15) Is Nothing Then      '==>Campo 15 - Porcentaje ISH
            If IsNumeric(fgHosp.GetData(intRow, 15)) Then
                dblISH = dblSubtotal * (fgHosp.GetData(intRow, 15) / 100)
            Else
                dblISH = 0
            End If
        Else
            dblISH = 0
        End If

        dblImporteTotal = dblSubtotal + dblIva + dblServicio + dblISH

        '== Guardamos todos los calculos de la linea 
        fgHosp.SetData(intRow, 10, dblSubtotal)   '==>Campo 10 - Subtotal
        fgHosp.SetData(intRow, 12, dblIva)        '==>Campo 12 - Importe IVA
        fgHosp.SetData(intRow, 14, dblServicio)   '==>Campo 14 - Importe Servicio
        fgHosp.SetData(intRow, 16, dblISH)        '==>Campo 16 - Importe ISH
        fgHosp.SetData(intRow, 18, dblImporteTotal)    '==>Campo 18 - Total en moneda Proveedor
        fgHosp.SetData(intRow, 19, dblImporteTotal * decTipoCambio) '<==Total Moneda Cotizacion

        CalculaTotalesHosp()

    End Sub

    '=================================================================================================
    '== Procedimiento para calcular la suma de las lineas (incluyendo la suma de lineas de comision ==
    '=================================================================================================
    Private Sub CalculaTotalesHosp()
        Dim dblSubtotal, dblIva, dblServicio, dblISH, dblMgmtFee As Double
        Dim iNo As Integer

        iNo = 0
        dblSubtotal = 0
        dblIva = 0
        dblServicio = 0
        dblISH = 0
        dblMgmtFee = 0

        For iNo = 1 To fgHosp.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgHosp.GetData(iNo, 5)), CDbl(fgHosp.GetData(iNo, 5)), 1)
            dblSubtotal += CDbl(fgHosp.GetData(iNo, 10)) * dblTC    'Se suma lo de Subtotal
            dblIva += CDbl(fgHosp.GetData(iNo, 12)) * dblTC         'Se suma el IVA 
            dblServicio += CDbl(fgHosp.GetData(iNo, 14)) * dblTC    'Se suma el Servicio 
            dblISH += CDbl(fgHosp.GetData(iNo, 16)) * dblTC         'Se suma el ISH
            'Se agrega el Management Fee como en el de transportación
            If fgHosp.GetData(iNo, 17) = True Then       'Con F17: Se verifica si se le aplica Management Fee a cada Servicio
                If IsNumeric(txtPctMFee.Text) Then
                    dblMgmtFee += (CDbl(fgHosp.GetData(iNo, 10)) * dblTC * (txtPctMFee.Text / 100)) + (CDbl(fgHosp.GetData(iNo, 10)) * dblTC * (txtPctMFee.Text / 100) * 0.16)
                End If
            End If
        Next iNo

        txtSubtotalHosp.Text = Format(dblSubtotal, "c")
        txtIvaHosp.Text = Format(dblIva, "c")
        txtServHosp.Text = Format(dblServicio, "c")
        txtIshHosp.Text = Format(dblISH, "c")
        txtMgmtFeeHosp.Text = Format(dblMgmtFee, "c")
        ' The grand total adds the management fee on top of the line sums.
        txtGranTotalHosp.Text = Format(dblSubtotal + dblIva + dblServicio + dblISH + dblMgmtFee, "c")

    End Sub

    ''' <summary>
    ''' With bLimpiar set, unbinds the grid and resets it to the header row and 23 columns.
    ''' Otherwise existing rows are kept and only captions, types and maps are reapplied. Column
    ''' numbers mean the same as the fgHosp columns CalculaTotalHosp reads: 9 price, 10 subtotal,
    ''' 11–16 tax fields, 17 fee flag, 18–19 totals.
    ''' </summary>
    Private Sub ConfiguraAlimentos(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            fgAlim.DataSource = Nothing
            fgAlim.Rows.Count = 1
            fgAlim.Cols.Count = 23
        End If

        'carga servicios mapeados a la columna que le corresponde
        Dim cnn2 As SqlConnection
        Dim ldServicios As New ListDictionary
        Dim strSQLServicios As String
        cnn2 = DbConn()
        If cnn2 IsNot Nothing Then
            Dim cmd As New SqlCommand()
            Dim sqlreaderServ As SqlDataReader = Nothing
            Try
            cmd.Connection = cnn2
            ' Only services of the selected agency with tipserv_id = 1 go into the column 2 list.
            strSQLServicios = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 1"
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmd.CommandText = strSQLServicios
            sqlreaderServ = cmd.ExecuteReader()
            Do While sqlreaderServ.Read()
                ' Keys are stored as Double, so cell values must be Double to find their names.
                ' ListDictionary.Add throws on a repeated key.
                ldServicios.Add(CDbl(sqlreaderServ("serv_id")), sqlreaderServ("serv_nombre"))
            Loop
            Finally
            If sqlreaderServ IsNot Nothing Then sqlreaderServ.Close()
            cnn2.Close()
            End Try
        End If

        With fgAlim
            .Cols(0).Caption = "Fecha Inicia"
            .Cols(0).DataType = GetType(Date)
            .Cols(1).Caption = "Fecha Termina"
            .Cols(1).DataType = GetType(Date)
            .Cols(2).Caption = "Servicio"
            .Cols(2).DataMap = ldServicios
            .Cols(3).Caption = "Concepto"
            .Cols(4).Caption = "Moneda"
            ' The Double type lets the currency cell match the keys of mapMoneda.
            .Cols(4).DataType = GetType(Double)
            .Cols(4).DataMap = mapMoneda
            .Cols(5).Caption = "Tipo Cambio"
            .Cols(5).DataType = GetType(Double)
            .Cols(5).Format = "c"
            .Cols(6).Caption = "Precio x Persona"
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
            ' ISH columns are hidden in this grid. Column 16 is still summed if the same
            ' calculation is applied.
            .Cols(15).Visible = False
            .Cols(16).Caption = "I.S.H."
            .Cols(16).DataType = GetType(Double)
            .Cols(16).Format = "c"
            .Cols(16).Visible = False
            .Cols(17).Caption = "Aplica Fee"
            .Cols(17).DataType = GetType(Boolean)
            .Cols(18).Caption = "Total Moneda Proveedor"
            .Cols(18).DataType = GetType(Double)
            .Cols(18).Format = "c"
            .Cols(19).Caption = "Total Moneda Cotización"
            .Cols(19).DataType = GetType(Double)
            .Cols(19).Format = "c"

            .Cols(20).Caption = "Comentarios"
            .Cols(21).Visible = False
            .Cols(22).Visible = False
            .AutoSizeCols()
        End With

    End Sub
#End Region

End Class
