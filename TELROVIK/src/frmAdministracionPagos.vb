Imports Syncfusion.Windows.Forms.Tools

Public Class frmAdministracionPagos

#Region "Variables"

    Private dblCatId As Double = 0
    ''' <summary>
    ''' Set by MouseDown on the filter tree and cleared at the end of every MouseMove, so one mouse
    ''' press starts at most one drag, on the first move after the press.
    ''' </summary>
    Private bIsMouseDown As Boolean = False
    ''' <summary>
    ''' Tag of the node being dragged, in the form "sql_column/TYPE"; it is written when the drag
    ''' starts, parsed by fgCond_DragDrop and reset to empty after each drop.
    ''' </summary>
    Private strFilDrag As String = ""

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Catalogue id that selects which filter fields are offered; it is only read during Load, so
    ''' changing it later does not reload the tree.
    ''' </summary>
    Property CatId() As Double
        Get
            CatId = dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property

#End Region

#Region "Eventos del formulario"

    ''' <summary>
    ''' Order matters here: the payment grid gets its empty column layout first, then the filter
    ''' tree is filled from the database, and the conditions grid is prepared last so drops onto it
    ''' find the five columns ready.
    ''' </summary>
    Private Sub frmAdministracionPagos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        ConfiguraPagos(True)
        ObtieneFiltros()
        ConfiguraCondiciones()
        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Obtiene filtros"

    ''' <summary>
    ''' Fills tvFiltros with one root node per filter field of the current product, language and
    ''' catalogue. The node text is what the user sees, and the Tag packs the SQL column and a
    ''' three-letter type code joined by "/", which fgCond_DragDrop later splits. For example,
    ''' column "x_col" with type "STR" gives the Tag "x_col/STR".
    ''' </summary>
    Private Sub ObtieneFiltros()
        Dim dbCnx As SqlClient.SqlConnection = DbConn()
        ' When DbConn returns Nothing the tree simply stays empty and no message is shown.
        If Not dbCnx Is Nothing Then
            Dim dbCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand()
            dbCmd.Connection = dbCnx
            Dim dbRea As SqlClient.SqlDataReader
            Dim strSQL As String = ""
            strSQL = "SELECT "
            strSQL += "productocatcf_campo, "
            strSQL += "productocatcf_campo_sql, "
            strSQL += "productocatcf_tipo_dato "
            strSQL += "FROM "
            strSQL += "producto_catalogo_campo_filtro "
            strSQL += "WHERE "
            strSQL += "producto_id = @producto_id AND "
            strSQL += "idioma_id = @idioma_id AND "
            strSQL += "productocat_id = @productocat_id"
            dbCmd.CommandText = strSQL
            dbCmd.Parameters.AddWithValue("@producto_id", dblProducto)
            dbCmd.Parameters.AddWithValue("@idioma_id", dblIdiomaSel)
            dbCmd.Parameters.AddWithValue("@productocat_id", CatId)
            Dim tvnTemp As TreeNode
            Try
                ' A failure while reading shows the error text and leaves the nodes already added
                ' in place; the Catch does not exit, so the connection is still closed below.
                dbRea = dbCmd.ExecuteReader()
                Do While dbRea.Read()
                    ' Nodes.Add returns the new node, which lets the SQL column and type be
                    ' attached to it as its Tag.
                    tvnTemp = tvFiltros.Nodes.Add(dbRea("productocatcf_campo"))
                    tvnTemp.Tag = (dbRea("productocatcf_campo_sql") & "/" & dbRea("productocatcf_tipo_dato"))
                Loop
            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Runs after the Try on both success and error paths.
            dbCnx.Close()
        End If
    End Sub

#End Region

#Region "Configura condiciones"

    ''' <summary>
    ''' Prepares the conditions grid with only the header row and five columns. Column 0 shows the
    ''' field name, 1 holds the operator, 2 the value, 3 the hidden SQL column and 4 the hidden type
    ''' code. ObtienePagos reads columns 1 to 4 of every data row to build its WHERE clause.
    ''' </summary>
    Private Sub ConfiguraCondiciones()
        fgCond.Cols.Count = 5
        fgCond.Rows.Count = 1
        ' ListDictionary keeps insertion order, so the drop-down lists the operators in this
        ' order. Through the DataMap the cell stores the key, which is pasted straight into the
        ' SQL, while the user sees the Spanish label; for example the cell holds ">=" and shows
        ' "Mayor o igual que".
        Dim lDic As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary()
        lDic.Add("=", "Igual a")
        lDic.Add(">", "Mayor que")
        lDic.Add(">=", "Mayor o igual que")
        lDic.Add("<", "Menor que")
        lDic.Add("<=", "Menor o igual que")
        lDic.Add("LIKE", "Es como")
        fgCond.Cols(0).Caption = "Campo"
        fgCond.Cols(1).Caption = "Operador"
        fgCond.Cols(1).DataMap = lDic
        fgCond.Cols(2).Caption = "Valor"
        ' Only the value column is centred, because it holds the typed value the user enters.
        fgCond.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        fgCond.Cols(2).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
        ' The hidden columns carry the SQL column and type code parsed from the dragged Tag, so
        ' the user never edits them.
        fgCond.Cols(3).Visible = False
        fgCond.Cols(4).Visible = False
    End Sub

#End Region

#Region "Eventos filtros"

    ''' <summary>
    ''' Only records that a button went down; the drag itself starts in MouseMove.
    ''' </summary>
    Private Sub tvFil_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvFiltros.MouseDown
        bIsMouseDown = True
    End Sub

    ''' <summary>
    ''' After a press, the first move starts a copy drag carrying the Tag of the currently selected
    ''' node. DoDragDrop does not return until the drop ends, and by then strFilDrag already holds
    ''' the Tag for the drop handler.
    ''' </summary>
    Private Sub tvFil_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvFiltros.MouseMove
        If bIsMouseDown Then
            If Not tvFiltros.SelectedNode Is Nothing Then
                strFilDrag = tvFiltros.SelectedNode.Tag
                tvFiltros.DoDragDrop(tvFiltros.SelectedNode.Tag, DragDropEffects.Copy)
            End If
        End If
        ' Resetting on every move, including after the drag returns, keeps continued movement from
        ' starting a second drag until the button is pressed again.
        bIsMouseDown = False
    End Sub

    ''' <summary>
    ''' Any drag entering the grid is accepted as a copy; the drop handler ignores the drag data and
    ''' relies on strFilDrag instead.
    ''' </summary>
    Private Sub fgCond_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgCond.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' Adds one condition row for the dragged field. The Tag is split at the first "/": for
    ''' "monto_col/DEC", InStr finds "/" at position 10, Mid(1, 9) gives "monto_col" and Mid(11, 3)
    ''' gives "DEC". Only three characters after the slash are kept, matching the three-letter type
    ''' codes.
    ''' </summary>
    Private Sub fgCond_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgCond.DragDrop
        ' An empty string means no drag from the tree is pending, for example something dragged in
        ' from outside, so nothing is added.
        If Not Len(strFilDrag) > 0 Then
            Exit Sub
        End If
        Dim strCampo As String = ""
        Dim strTipoDato As String = ""
        strCampo = Mid(strFilDrag, 1, InStr(1, strFilDrag, "/") - 1)
        strTipoDato = Mid(strFilDrag, InStr(1, strFilDrag, "/") + 1, 3)
        Try
            fgCond.AddItem("")
            ' The display name comes from the selected tree node, not from the drag data, so it
            ' matches the node the drag started from.
            fgCond.SetData(fgCond.Rows.Count - 1, 0, tvFiltros.SelectedNode.Text)
            fgCond.SetData(fgCond.Rows.Count - 1, 3, strCampo)
            fgCond.SetData(fgCond.Rows.Count - 1, 4, strTipoDato)
            ' A new condition starts as "Igual a", so its SQL always has an operator.
            fgCond.SetData(fgCond.Rows.Count - 1, 1, "=")
            Dim crRange As C1.Win.C1FlexGrid.CellRange = fgCond.GetCellRange(fgCond.Rows.Count - 1, 2)
            ' The value cell gets its own style whose DataType tells the grid which editor and
            ' conversion to use, such as a checkbox for Boolean or a date picker for DateTime. A
            ' type code other than the six listed leaves DataType unset.
            Dim AmountStyle As C1.Win.C1FlexGrid.CellStyle = fgCond.Styles.Add("TD" & tvFiltros.SelectedNode.Text)
            Select Case strTipoDato
                Case "DBL"
                    AmountStyle.DataType = GetType(Double)
                Case "DEC"
                    AmountStyle.DataType = GetType(Decimal)
                Case "INT"
                    AmountStyle.DataType = GetType(Integer)
                Case "STR"
                    AmountStyle.DataType = GetType(String)
                Case "BLN"
                    AmountStyle.DataType = GetType(Boolean)
                Case "DTT"
                    AmountStyle.DataType = GetType(DateTime)
            End Select
            ' Only the value cell of the new row receives the style; the other cells of the row
            ' keep the column defaults.
            crRange.Style = AmountStyle
        Catch ex As Exception
        End Try
        ' The steps below also run when the Try fails, because the Catch is empty, so columns are
        ' still resized and the pending drag is cleared.
        fgCond.AutoSizeCols()
        ' Clearing it means a later drop with no fresh drag from the tree exits at the first
        ' check.
        strFilDrag = ""
    End Sub

    ''' <summary>
    ''' Row 0 is the header, so only edits in data rows resize, and only the edited column.
    ''' </summary>
    Private Sub fgCond_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCond.AfterEdit
        If e.Row > 0 Then
            fgCond.AutoSizeCol(e.Col)
        End If
    End Sub

#End Region

#Region "Elimina condición"

    ''' <summary>
    ''' Removes the current condition row. The Row &gt; 0 test keeps the header row, and also covers
    ''' -1 when no cell is selected.
    ''' </summary>
    Private Sub biDelCond_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelCond.Click
        If Not IsNothing(fgCond.Row) Then
            If fgCond.Row > 0 Then
                fgCond.Rows.Remove(fgCond.Row)
            End If
        End If
    End Sub

#End Region

#Region "Ver pagos"

    ''' <summary>
    ''' Runs the query again with the current conditions; any unsaved amounts or checkboxes in the
    ''' grid are replaced.
    ''' </summary>
    Private Sub biVerPagos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biVerPagos.Click
        ObtienePagos()
    End Sub

    ''' <summary>
    ''' Lays out the payment grid. With bLimpiar True it unbinds the grid and resets it to a header
    ''' row and 34 or 33 columns. With False it only reapplies captions, types and formats after
    ''' binding, because binding to a DataTable takes the columns from the table. Indexes here must
    ''' match the SELECT order in ObtienePagos: with bAgLigarBO, cc_numero sits at 31 and pushes the
    ''' last two columns to 32 and 33.
    ''' </summary>
    Private Sub ConfiguraPagos(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            fgPagos.DataSource = Nothing 'se tuvo que poner un datasource vacio porqu el flexgrid no borraba la forma de la tabla
            fgPagos.Rows.Count = 1
            If bAgLigarBO Then
                fgPagos.Cols.Count = 34
            Else
                fgPagos.Cols.Count = 33
            End If
        End If
        ' Captions are applied after binding as well, so they replace the query aliases; for
        ' example column 19 arrives as "Monto MN" and is headed "Total MN".
        fgPagos.Cols(0).Caption = "Folio"
        fgPagos.Cols(1).Caption = "Fecha Captura"
        fgPagos.Cols(2).Caption = "Pagar Antes De"
        fgPagos.Cols(3).Caption = "DK"
        fgPagos.Cols(4).Caption = "Evento"
        fgPagos.Cols(5).Caption = "Cliente"
        fgPagos.Cols(6).Caption = "Solicitado Por"
        fgPagos.Cols(7).Caption = "Nombre Comercial Proveedor"
        fgPagos.Cols(8).Caption = "Razón Social Proveedor"
        fgPagos.Cols(9).Caption = "Banco Proveedor"
        fgPagos.Cols(10).Caption = "Cuenta Proveedor"
        fgPagos.Cols(11).Caption = "Clabe Proveedor"
        fgPagos.Cols(12).Caption = "Concepto"
        fgPagos.Cols(13).Caption = "Moneda"
        fgPagos.Cols(14).Caption = "Subtotal MN"
        ' Decimal with format "c" shows currency in the current culture; the same pair is used for
        ' every money column from 14 to 24, including the exchange rate at 20.
        fgPagos.Cols(14).DataType = GetType(Decimal)
        fgPagos.Cols(14).Format = "c"
        fgPagos.Cols(15).Caption = "IVA MN"
        fgPagos.Cols(15).DataType = GetType(Decimal)
        fgPagos.Cols(15).Format = "c"
        fgPagos.Cols(16).Caption = "Servicio MN"
        fgPagos.Cols(16).DataType = GetType(Decimal)
        fgPagos.Cols(16).Format = "c"
        fgPagos.Cols(17).Caption = "ISH MN"
        fgPagos.Cols(17).DataType = GetType(Decimal)
        fgPagos.Cols(17).Format = "c"
        fgPagos.Cols(18).Caption = "Otros Impuestos MN"
        fgPagos.Cols(18).DataType = GetType(Decimal)
        fgPagos.Cols(18).Format = "c"
        fgPagos.Cols(19).Caption = "Total MN"
        fgPagos.Cols(19).DataType = GetType(Decimal)
        fgPagos.Cols(19).Format = "c"
        fgPagos.Cols(20).Caption = "Tipo Cambio"
        fgPagos.Cols(20).DataType = GetType(Decimal)
        fgPagos.Cols(20).Format = "c"
        fgPagos.Cols(21).Caption = "Total Moneda Extranjera"
        fgPagos.Cols(21).DataType = GetType(Decimal)
        fgPagos.Cols(21).Format = "c"
        fgPagos.Cols(22).Caption = "Monto Pagado"
        fgPagos.Cols(22).DataType = GetType(Decimal)
        fgPagos.Cols(22).Format = "c"
        fgPagos.Cols(23).Caption = "Saldo"
        fgPagos.Cols(23).DataType = GetType(Decimal)
        fgPagos.Cols(23).Format = "c"
        fgPagos.Cols(24).Caption = "Cantidad A Pagar"
        fgPagos.Cols(24).DataType = GetType(Decimal)
        fgPagos.Cols(24).Format = "c"
        ' A Boolean column is drawn as a checkbox; fgPagos_AfterEdit keeps it in step with column
        ' 24, and biPagar uses it to decide between paying and resetting each row.
        fgPagos.Cols(25).Caption = "Seleccionar"
        fgPagos.Cols(25).DataType = GetType(Boolean)
        fgPagos.Cols(26).Caption = "Fecha Pago"
        ' Holds the payment date that biPagar writes as yyyyMMdd for checked rows.
        fgPagos.Cols(26).DataType = GetType(Date)
        fgPagos.Cols(27).Caption = "Referencia Pago"
        ' Columns 28 to 30 hold agencia_id, evento_id and cot_id, which biPagar and biAdjuntar use
        ' as part of the row key, so they stay loaded but hidden.
        fgPagos.Cols(28).Visible = False
        fgPagos.Cols(29).Visible = False
        fgPagos.Cols(30).Visible = False
        If bAgLigarBO Then
            fgPagos.Cols(31).Caption = "Cuenta Banco"
            ' The cell stores the cc_numero value and shows its mapped text; biPagar saves the
            ' stored value from column 31.
            fgPagos.Cols(31).DataMap = mapCtasBanco
            fgPagos.Cols(32).Caption = "Tiene Comprobantes"
            fgPagos.Cols(33).Caption = "Comprobante Pago"
        Else
            fgPagos.Cols(31).Caption = "Tiene Comprobantes"
            fgPagos.Cols(32).Caption = "Comprobante Pago"
        End If
        fgPagos.AutoSizeCols()
    End Sub

    Private Sub ObtienePagos()
        ConfiguraPagos(True)
        Dim dbCnx As SqlClient.SqlConnection = DbConn()
        If Not dbCnx Is Nothing Then
            Dim dbCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand()
            dbCmd.Connection = dbCnx
            Dim dbDap As New SqlClient.SqlDataAdapter
            Dim dtPa As New DataTable
            Dim strSQL As String = ""
            strSQL = "SELECT "
            strSQL += "solpag_id AS [Folio], "
            strSQL += "solpag_fecha_captura AS [Fecha Captura], "
            strSQL += "solpag_pagarantes_de AS [Pagar Antes De], "
            strSQL += "cot_dk AS [DK], "
            strSQL += "cot_nombre_evento AS [Evento], "
            strSQL += "cliente_razon_social AS [Cliente], "
            strSQL += "ageusr_nombre AS [Solicitado Por], "
            strSQL += "prov_nombre_comercial AS [Nombre Comercial Proveedor], "
            strSQL += "prov_razon_social AS [Razón Social Proveedor], "
            strSQL += "prov_banco AS [Banco Proveedor], "
            strSQL += "prov_cuenta AS [Cuenta Proveedor], "
            strSQL += "prov_clabe AS [Clabe Proveedor], "
            strSQL += "solpag_concepto AS [Concepto], "
            strSQL += "mon_nombre AS [Moneda], "
            strSQL += "solpag_subtotal AS [Subtotal MN], "
            strSQL += "solpag_iva AS [IVA MN], "
            strSQL += "solpag_servicio AS [Servicio MN], "
            strSQL += "solpag_ish AS [ISH MN], "
            strSQL += "solpag_oi AS [Otros Impuestos MN], "
            strSQL += "solpag_monto_mn AS [Monto MN], "
            strSQL += "solpag_tipo_cambio AS [Tipo Cambio], "
            strSQL += "solpag_monto_ext AS [Monto Moneda Extranjera], "
            strSQL += "solpag_monto_pagado AS [Monto Pagado], "
            ' Saldo is computed by the server as total minus already paid; biPagar and
            ' fgPagos_AfterEdit compare amounts against it.
            strSQL += "(solpag_monto_mn - solpag_monto_pagado) AS [Saldo], "
            ' Starts every row with 0 to pay, as a decimal column so the grid treats it as a
            ' number the user can edit.
            strSQL += "CONVERT(DECIMAL(18,2), 0) AS [Cantidad A Pagar], "
            ' Rows already PAGADA load checked; the CONVERT to BIT makes the column Boolean so it
            ' matches the checkbox column.
            strSQL += "(CASE solpag_estatus WHEN 'PAGADA' THEN CONVERT(BIT, 1) ELSE CONVERT(BIT, 0) END) AS [Seleccionar], "
            ' A row with no payment date shows the server's current date, so a row checked for
            ' payment always has a date to save.
            strSQL += "ISNULL(solpag_fecha_pago, GETDATE()) AS [Fecha Pago], "
            strSQL += "solpag_referencia_pago AS [Referencia Pago], "
            strSQL += "agencia_id, "
            strSQL += "evento_id, "
            strSQL += "cot_id, "
            If bAgLigarBO Then
                strSQL += "cc_numero, "
            End If
            strSQL += "comprobante AS [Tiene Comprobantes], "
            strSQL += "solpag_comprobante_pago AS [Comprobante Pago] "
            strSQL += "FROM "
            strSQL += "dbo.ecoviewSolicitudPago "
            strSQL += "WHERE "
            strSQL += "agencia_id = @agencia_id AND "
            strSQL += "(solpag_estatus = 'ACTIVA' OR solpag_estatus = 'PAGADA') "
            ' @agencia_id is added before the loop so condition parameters can be appended after
            ' it on the same command.
            dbCmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            'Agregar aquí las condiciones para el filtro
            Dim intNR As Integer
            ' Each condition row becomes one clause. For row 1 with column "x", type INT, operator
            ' ">=" and value 5, this adds "AND x>=@valor1 " with @valor1 = 5. STR with LIKE adds
            ' "AND x LIKE '%' + @valor2 + '%' ", a contains search. BLN writes a literal 1 or 0
            ' and adds no parameter. A row whose type code matches no case adds nothing.
            For intNR = 1 To fgCond.Rows.Count - 1
                Select Case fgCond.GetData(intNR, 4)
                    Case "INT"
                        strSQL += "AND " & fgCond.GetData(intNR, 3) & fgCond.GetData(intNR, 1) & "@valor" & intNR & " "
                        dbCmd.Parameters.AddWithValue("@valor" & intNR, fgCond.GetData(intNR, 2))
                    Case "DBL", "DEC"
                        strSQL += "AND " & fgCond.GetData(intNR, 3) & fgCond.GetData(intNR, 1) & "@valor" & intNR & " "
                        dbCmd.Parameters.AddWithValue("@valor" & intNR, fgCond.GetData(intNR, 2))
                    Case "STR"
                        If fgCond.GetData(intNR, 1) = "LIKE" Then
                            strSQL += "AND " & fgCond.GetData(intNR, 3) & " " & fgCond.GetData(intNR, 1) & " '%' + @valor" & intNR & " + '%' "
                        Else
                            strSQL += "AND " & fgCond.GetData(intNR, 3) & fgCond.GetData(intNR, 1) & "@valor" & intNR & " "
                        End If
                        dbCmd.Parameters.AddWithValue("@valor" & intNR, Convert.ToString(fgCond.GetData(intNR, 2)))
                    Case "BLN"
                        ' An empty value cell compares as False under late binding, so an unset
                        ' Boolean condition filters on 0.
                        If fgCond.GetData(intNR, 2) = True Then
                            strSQL += "AND " & fgCond.GetData(intNR, 3) & fgCond.GetData(intNR, 1) & "1 "
                        Else
                            strSQL += "AND " & fgCond.GetData(intNR, 3) & fgCond.GetData(intNR, 1) & "0 "
                        End If
                    Case "DTT"
                        strSQL += "AND " & fgCond.GetData(intNR, 3) & fgCond.GetData(intNR, 1) & "@valor" & intNR & " "
                        ' Dates are sent as a yyyyMMdd string, a form SQL Server reads the same
                        ' way under any language setting.
                        dbCmd.Parameters.AddWithValue("@valor" & intNR, Format(fgCond.GetData(intNR, 2), "yyyyMMdd"))
                End Select
            Next
            dbCmd.CommandText = strSQL
            dbDap.SelectCommand = dbCmd
            Try
                ' If Fill fails, the grid stays in the cleared state from the start of the method
                ' and the connection is closed before returning.
                dbDap.Fill(dtPa)
            Catch ex As Exception
                dbCnx.Close()
                'Error
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            fgPagos.DataSource = dtPa
            ' Must come after binding; calling it before would have its captions and formats
            ' replaced by the table's columns.
            ConfiguraPagos(False)
            fgPagos.AutoSizeCols()
            dbCnx.Close()
        End If
    End Sub

#End Region

#Region "Eventos fgPagos"

    ''' <summary>
    ''' Keeps the amount to pay (24) and the Seleccionar checkbox (25) consistent. With a Saldo of
    ''' 1000, typing 1200 resets the amount to 0, while typing 400 checks the box. Any amount up to
    ''' the balance, including 0, checks it. Checking the box copies the full Saldo into 24, and
    ''' unchecking sets 24 to 0.
    ''' </summary>
    Private Sub fgPagos_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgPagos.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 24
                    If fgPagos.GetData(e.Row, e.Col) > fgPagos.GetData(e.Row, 23) Then
                        fgPagos.SetData(e.Row, e.Col, 0)
                    Else
                        fgPagos.SetData(e.Row, 25, True)
                    End If
                Case 25
                    If fgPagos.GetData(e.Row, e.Col) = True Then
                        fgPagos.SetData(e.Row, 24, fgPagos.GetData(e.Row, 23))
                    Else
                        fgPagos.SetData(e.Row, 24, 0)
                    End If
            End Select
        End If
    End Sub

#End Region

#Region "Aplicar pagos"

    ''' <summary>
    ''' After confirmation, writes every grid row inside one transaction on the main connection,
    ''' plus one on the DbBO connection when bAgLigarBO is set. Checked rows are marked paid and
    ''' their amount is added; unchecked rows are reset. Any failure rolls back both transactions,
    ''' closes both connections and exits. Only after all rows succeed are both committed and the
    ''' grid reloaded.
    ''' </summary>
    Private Sub biPagar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biPagar.Click
        If Windows.Forms.MessageBox.Show("Está seguro que quiere aplicar los pagos a las solicitudes seleccionadas?", "APLICAR PAGOS", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim dbCnx As SqlClient.SqlConnection = DbConn()
            If Not dbCnx Is Nothing Then
                ' BeginTransaction is called right away, so this relies on DbConn returning an
                ' open connection.
                Dim dbTra As SqlClient.SqlTransaction = dbCnx.BeginTransaction()
                Dim dbCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand()
                dbCmd.Connection = dbCnx
                dbCmd.Transaction = dbTra
                Dim intNR As Integer
                Dim strSQL As String = ""
                Dim dbConnBO As SqlClient.SqlConnection = Nothing
                Dim dbTraBO As SqlClient.SqlTransaction = Nothing
                If bAgLigarBO Then
                    dbConnBO = DbBO()
                    ' If DbBO returns Nothing, every write to the linked database is skipped below
                    ' and only the main transaction is committed.
                    If Not dbConnBO Is Nothing Then
                        dbTraBO = dbConnBO.BeginTransaction()
                    End If
                End If
                ' Every data row is written, not only rows the user changed; an unchecked row is
                ' always reset, even if it was never paid.
                For intNR = 1 To fgPagos.Rows.Count - 1
                    If fgPagos.GetData(intNR, 25) = True Then 'PAGADA
                        strSQL = "UPDATE telrovik_agencia_solicitud_pago "
                        strSQL += "SET "
                        strSQL += "solpag_pagarantes_de = @pagarantes_de"
                        ' The amount is added to what was already paid rather than replacing it.
                        ' With 300 already paid and 200 in Cantidad A Pagar the result is 500; a
                        ' row that loaded as PAGADA with 0 to pay keeps its amount.
                        strSQL += ",solpag_monto_pagado = solpag_monto_pagado + @monto_pagado"
                        strSQL += ",solpag_estatus = 2"
                        strSQL += ",solpag_fecha_pago = @fecha_pago"
                        strSQL += ",solpag_referencia_pago = @referencia_pago "
                        If bAgLigarBO Then
                            strSQL += ",cc_numero = @cc_numero "
                        End If
                        strSQL += "WHERE "
                        strSQL += "agencia_id = @agencia_id AND "
                        strSQL += "evento_id = @evento_id AND "
                        strSQL += "cot_id = @cot_id AND "
                        strSQL += "solpag_id = @solpag_id"
                        dbCmd.CommandText = strSQL
                        ' The same command object is reused for every row, so the previous row's
                        ' parameters must be cleared before adding new ones.
                        dbCmd.Parameters.Clear()
                        ' CDate on column 2 needs a value in Pagar Antes De; the date is sent as a
                        ' yyyyMMdd string, as elsewhere in this form.
                        dbCmd.Parameters.AddWithValue("@pagarantes_de", Format(CDate(fgPagos.GetData(intNR, 2)), "yyyyMMdd"))
                        dbCmd.Parameters.AddWithValue("@monto_pagado", fgPagos.GetData(intNR, 24))
                        dbCmd.Parameters.AddWithValue("@fecha_pago", Format(fgPagos.GetData(intNR, 26), "yyyyMMdd"))
                        dbCmd.Parameters.AddWithValue("@referencia_pago", Convert.ToString(fgPagos.GetData(intNR, 27)))
                        If bAgLigarBO Then
                            dbCmd.Parameters.AddWithValue("@cc_numero", Convert.ToString(fgPagos.GetData(intNR, 31)))
                        End If
                        ' The WHERE clause uses the hidden key columns 28 to 30 together with the
                        ' folio from column 0.
                        dbCmd.Parameters.AddWithValue("@agencia_id", fgPagos.GetData(intNR, 28))
                        dbCmd.Parameters.AddWithValue("@evento_id", fgPagos.GetData(intNR, 29))
                        dbCmd.Parameters.AddWithValue("@cot_id", fgPagos.GetData(intNR, 30))
                        dbCmd.Parameters.AddWithValue("@solpag_id", fgPagos.GetData(intNR, 0))
                        Try
                            ' ExecuteScalar is used only to run the UPDATE; its return value is
                            ' ignored.
                            dbCmd.ExecuteScalar()
                        Catch ex As Exception
                            dbTra.Rollback()
                            dbCnx.Close()
                            If Not dbConnBO Is Nothing Then
                                dbTraBO.Rollback()
                                dbConnBO.Close()
                            End If
                            'Error
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                        ' A record in the linked database is only added when a positive amount was
                        ' paid, so re-saving an already paid row with 0 adds nothing there.
                        If bAgLigarBO AndAlso fgPagos.GetData(intNR, 24) > 0 Then
                            If Not dbConnBO Is Nothing Then
                                Dim dbCmdBO As SqlClient.SqlCommand = New SqlClient.SqlCommand()
                                dbCmdBO.Connection = dbConnBO
                                dbCmdBO.Transaction = dbTraBO
                                Dim intSolPagPag As Integer = 0
                                ' Next payment number for this folio: the highest existing id plus
                                ' one, or 1 when none exist. With ids 1 and 2 present it returns
                                ' 3. It runs inside the DbBO transaction.
                                strSQL = "SELECT ISNULL(MAX(solpagpag_id),0) + 1 FROM solicitud_pago_pago "
                                strSQL += "WHERE "
                                strSQL += "solpag_id = @solpag_id"
                                dbCmdBO.CommandText = strSQL
                                ' This parameter stays on dbCmdBO and is reused by the INSERT
                                ' below, which only adds the remaining values.
                                dbCmdBO.Parameters.AddWithValue("@solpag_id", fgPagos.GetData(intNR, 0))
                                Try
                                    intSolPagPag = dbCmdBO.ExecuteScalar()
                                Catch ex As Exception
                                    dbTra.Rollback()
                                    dbTraBO.Rollback()
                                    dbCnx.Close()
                                    dbConnBO.Close()
                                    'Error
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit Sub
                                End Try
                                ' Positional INSERT, so the value order must match the column
                                ' order of solicitud_pago_pago; the last value is a literal 0.
                                strSQL = "INSERT INTO solicitud_pago_pago "
                                strSQL += "VALUES("
                                strSQL += "@solpag_id"
                                strSQL += ",@solpagpag_id"
                                strSQL += ",@fecha_pago"
                                strSQL += ",@monto"
                                strSQL += ",@cc_numero"
                                strSQL += ",0)"
                                dbCmdBO.CommandText = strSQL
                                dbCmdBO.Parameters.AddWithValue("@solpagpag_id", intSolPagPag)
                                dbCmdBO.Parameters.AddWithValue("@fecha_pago", Format(fgPagos.GetData(intNR, 26), "yyyyMMdd"))
                                dbCmdBO.Parameters.AddWithValue("@monto", fgPagos.GetData(intNR, 24))
                                dbCmdBO.Parameters.AddWithValue("@cc_numero", Convert.ToString(fgPagos.GetData(intNR, 31)))
                                Try
                                    dbCmdBO.ExecuteScalar()
                                Catch ex As Exception
                                    dbTra.Rollback()
                                    dbTraBO.Rollback()
                                    dbCnx.Close()
                                    dbConnBO.Close()
                                    'Error
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit Sub
                                End Try
                            End If
                        End If
                    Else 'ACTIVA
                        ' Unchecked row: paid amount back to 0, status 1, and payment date,
                        ' reference and, when linked, account cleared; Pagar Antes De is still
                        ' written from column 2.
                        strSQL = "UPDATE telrovik_agencia_solicitud_pago "
                        strSQL += "SET "
                        strSQL += "solpag_pagarantes_de = @pagarantes_de"
                        strSQL += ",solpag_monto_pagado = 0"
                        strSQL += ",solpag_estatus = 1"
                        strSQL += ",solpag_fecha_pago = NULL"
                        strSQL += ",solpag_referencia_pago = '' "
                        If bAgLigarBO Then
                            strSQL += ",cc_numero = '' "
                        End If
                        strSQL += "WHERE "
                        strSQL += "agencia_id = @agencia_id AND "
                        strSQL += "evento_id = @evento_id AND "
                        strSQL += "cot_id = @cot_id AND "
                        strSQL += "solpag_id = @solpag_id"
                        dbCmd.CommandText = strSQL
                        dbCmd.Parameters.Clear()
                        dbCmd.Parameters.AddWithValue("@pagarantes_de", Format(CDate(fgPagos.GetData(intNR, 2)), "yyyyMMdd"))
                        dbCmd.Parameters.AddWithValue("@agencia_id", fgPagos.GetData(intNR, 28))
                        dbCmd.Parameters.AddWithValue("@evento_id", fgPagos.GetData(intNR, 29))
                        dbCmd.Parameters.AddWithValue("@cot_id", fgPagos.GetData(intNR, 30))
                        dbCmd.Parameters.AddWithValue("@solpag_id", fgPagos.GetData(intNR, 0))
                        Try
                            dbCmd.ExecuteScalar()
                        Catch ex As Exception
                            dbTra.Rollback()
                            dbCnx.Close()
                            If Not dbConnBO Is Nothing Then
                                dbTraBO.Rollback()
                                dbConnBO.Close()
                            End If
                            'Error
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                        If bAgLigarBO Then
                            If Not dbConnBO Is Nothing Then
                                Dim dbCmdBO As SqlClient.SqlCommand = New SqlClient.SqlCommand()
                                dbCmdBO.Connection = dbConnBO
                                dbCmdBO.Transaction = dbTraBO
                                ' Removes every payment record the linked database holds for this
                                ' folio, matching the reset of the paid amount to 0 above.
                                strSQL = "DELETE FROM solicitud_pago_pago WHERE "
                                strSQL += "solpag_id = @solpag_id"
                                dbCmdBO.CommandText = strSQL
                                dbCmdBO.Parameters.AddWithValue("@solpag_id", fgPagos.GetData(intNR, 0))
                                Try
                                    dbCmdBO.ExecuteScalar()
                                Catch ex As Exception
                                    dbTra.Rollback()
                                    dbTraBO.Rollback()
                                    dbCnx.Close()
                                    dbConnBO.Close()
                                    'Error
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit Sub
                                End Try
                            End If
                        End If
                    End If
                Next
                ' Reached only when every row succeeded; the main transaction is committed first,
                ' then the linked one.
                dbTra.Commit()
                dbCnx.Close()
                If Not dbConnBO Is Nothing Then
                    dbTraBO.Commit()
                    dbConnBO.Close()
                End If
                MessageBox.Show("Los pagos se aplicaron correctamente!", "PAGOS APLICADOS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Reloading shows the stored results, such as the new Saldo and which rows load as
                ' checked, and discards the edited amounts.
                ObtienePagos()
            End If
        End If
    End Sub

#End Region

#Region "Exportar a Excel"

    ''' <summary>
    ''' Saves the payment grid as an .xls sheet named "Listado Pagos"; IncludeFixedCells also writes
    ''' the header row with the captions.
    ''' </summary>
    Private Sub biExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biExcel.Click
        sfdExportar.RestoreDirectory = True
        sfdExportar.FilterIndex = 1
        sfdExportar.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdExportar.AddExtension = True
        ' Cancelling the dialog, or an empty file name, exports nothing.
        If sfdExportar.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdExportar.FileName) > 0 Then
            fgPagos.SaveExcel(sfdExportar.FileName, "Listado Pagos", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se exportó correctamente!", "ARCHIVO EXPORTADO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

#End Region

#Region "Adjuntar comprobante"

    ''' <summary>
    ''' Uploads the chosen file by FTP into a fixed chain of remote folders and then a folder named
    ''' after column 3 of the current row, creating that last folder when it cannot be entered. It
    ''' then records the file with the next attachment id and its URL, stores the file name on the
    ''' request, and shows it in the grid's Comprobante Pago column.
    ''' </summary>
    Private Sub biAdjuntar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAdjuntar.Click
        ofdAdjuntar.RestoreDirectory = True
        ofdAdjuntar.FilterIndex = 1
        ofdAdjuntar.Filter = "Archivos todos (*.*)|*.*"
        ofdAdjuntar.AddExtension = True
        If ofdAdjuntar.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(ofdAdjuntar.FileName) > 0 Then
            Dim ftp As New Chilkat.Ftp2
            Dim success As Boolean
            ' Unlocking must succeed before the other Chilkat calls are made; any Chilkat failure
            ' here and below shows LastErrorText.
            success = ftp.UnlockComponent("<chilkat-unlock-code>")
            If (success = False) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ftp.Hostname = "ftp.example"
            ftp.Username = "ftpuser"
            ftp.Password = "<ftp-password>"
            ' A failed Connect exits before the Try, so the Finally disconnect only covers paths
            ' after a successful connection.
            success = ftp.Connect()
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Try
            ' Each ChangeRemoteDir descends one level from the previous one, so the order of these
            ' calls is the remote path; any failure exits, and the Finally block disconnects.
            success = ftp.ChangeRemoteDir("site.example")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftp.ChangeRemoteDir("wwwroot")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftp.ChangeRemoteDir("www")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftp.ChangeRemoteDir("TELROVIK")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftp.ChangeRemoteDir("BPM")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' The per-request folder is named after the value in column 3 of the current row.
            ' Failing to enter it is taken to mean it does not exist yet, so it is created and
            ' then entered.
            success = ftp.ChangeRemoteDir(fgPagos.GetData(fgPagos.Row, 3))
            If (success <> True) Then
                'Se manda crear el directorio
                success = ftp.CreateRemoteDir(fgPagos.GetData(fgPagos.Row, 3))
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                success = ftp.ChangeRemoteDir(fgPagos.GetData(fgPagos.Row, 3))
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' PutFile sends the local file from its full path and stores it under its bare
                ' file name in the folder just entered.
                success = ftp.PutFile(ofdAdjuntar.FileName, ofdAdjuntar.SafeFileName)
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                Dim dbCnx As SqlClient.SqlConnection = DbConn()
                If Not dbCnx Is Nothing Then
                    Dim dbCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand()
                    dbCmd.Connection = dbCnx
                    Dim intSolPagArch As Integer
                    Dim strSQL As String = ""
                    ' Next attachment number for this request: the highest existing id plus one,
                    ' or 1 for the first file.
                    strSQL = "SELECT ISNULL(MAX(solpagarch_id), 0) + 1 FROM telrovik_agencia_solicitud_pago_archivo WHERE "
                    strSQL += "agencia_id = @agencia_id AND "
                    strSQL += "evento_id = @evento_id AND "
                    strSQL += "cot_id = @cot_id AND "
                    strSQL += "solpag_id = @solpag_id"
                    dbCmd.CommandText = strSQL
                    ' The agency comes from dblAgSel rather than column 28; rows were loaded
                    ' filtered on the same dblAgSel, so the values agree.
                    dbCmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                    dbCmd.Parameters.AddWithValue("@evento_id", fgPagos.GetData(fgPagos.Row, 29))
                    dbCmd.Parameters.AddWithValue("@cot_id", fgPagos.GetData(fgPagos.Row, 30))
                    dbCmd.Parameters.AddWithValue("@solpag_id", fgPagos.GetData(fgPagos.Row, 0))
                    Try
                        intSolPagArch = dbCmd.ExecuteScalar()
                    Catch ex As Exception
                        dbCnx.Close()
                        'Error
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    ' Positional INSERT into the attachment table, so the value order must follow
                    ' its columns: the four keys, the attachment id, file name, URL and the user's
                    ' email.
                    strSQL = "INSERT INTO telrovik_agencia_solicitud_pago_archivo "
                    strSQL += "VALUES("
                    strSQL += "@agencia_id"
                    strSQL += ",@evento_id"
                    strSQL += ",@cot_id"
                    strSQL += ",@solpag_id"
                    strSQL += ",@solpagarch_id"
                    If bAgLigarBO Then
                        strSQL += ",@archivo"
                        strSQL += ",@url"
                    Else
                        strSQL += ",@archivo"
                        strSQL += ",@url"
                    End If
                    strSQL += ",@email)"
                    dbCmd.CommandText = strSQL
                    dbCmd.Parameters.AddWithValue("@solpagarch_id", intSolPagArch)
                    dbCmd.Parameters.AddWithValue("@archivo", ofdAdjuntar.SafeFileName)
                    ' The URL is built from the current remote folder with its first character
                    ' dropped: a remote folder "/a/b" and file "f.pdf" give the literal prefix
                    ' followed by "a/b/f.pdf".
                    dbCmd.Parameters.AddWithValue("@url", "http://www." & Mid(ftp.GetCurrentRemoteDir(), 2) & "/" & ofdAdjuntar.SafeFileName)
                    dbCmd.Parameters.AddWithValue("@email", strUsrEmail)
                    Try
                        dbCmd.ExecuteScalar()
                        ' The UPDATE reuses the parameters already on dbCmd, @archivo and the four
                        ' keys, so it needs no new ones.
                        strSQL = "UPDATE telrovik_agencia_solicitud_pago "
                        strSQL += "SET "
                        strSQL += "solpag_comprobante_pago = @archivo "
                        strSQL += "WHERE "
                        strSQL += "agencia_id = @agencia_id AND "
                        strSQL += "evento_id = @evento_id AND "
                        strSQL += "cot_id = @cot_id AND "
                        strSQL += "solpag_id = @solpag_id"
                        dbCmd.CommandText = strSQL
                        dbCmd.ExecuteScalar()
                    Catch ex As Exception
                        ' The two statements are not in a transaction, so if the UPDATE fails, the
                        ' attachment row inserted just before it remains.
                        dbCnx.Close()
                        'Error
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    dbCnx.Close()
                End If
                ' The Comprobante Pago column is 33 when bAgLigarBO adds the account column and 32
                ' otherwise, matching ConfiguraPagos.
                If bAgLigarBO Then
                    fgPagos.SetData(fgPagos.Row, 33, ofdAdjuntar.SafeFileName)
                Else
                    fgPagos.SetData(fgPagos.Row, 32, ofdAdjuntar.SafeFileName)
                End If

                fgPagos.AutoSizeCols()
                MessageBox.Show("El comprobantede pago se adjuntó correctamente!", "Comprobante Adjuntado", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                'El directorio existe, se agrega el archivo directamente
                success = ftp.PutFile(ofdAdjuntar.FileName, ofdAdjuntar.SafeFileName)
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' Uses a new connection; the steps and the id and URL rules are the same as in the
                ' branch that created the folder.
                Dim dbCnx As SqlClient.SqlConnection = DbConn()
                If Not dbCnx Is Nothing Then
                    Dim dbCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand()
                    dbCmd.Connection = dbCnx
                    Dim intSolPagArch As Integer
                    Dim strSQL As String = ""
                    strSQL = "SELECT ISNULL(MAX(solpagarch_id), 0) + 1 FROM telrovik_agencia_solicitud_pago_archivo WHERE "
                    strSQL += "agencia_id = @agencia_id AND "
                    strSQL += "evento_id = @evento_id AND "
                    strSQL += "cot_id = @cot_id AND "
                    strSQL += "solpag_id = @solpag_id"
                    dbCmd.CommandText = strSQL
                    dbCmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                    dbCmd.Parameters.AddWithValue("@evento_id", fgPagos.GetData(fgPagos.Row, 29))
                    dbCmd.Parameters.AddWithValue("@cot_id", fgPagos.GetData(fgPagos.Row, 30))
                    dbCmd.Parameters.AddWithValue("@solpag_id", fgPagos.GetData(fgPagos.Row, 0))
                    Try
                        ' Same next-id rule as above: highest solpagarch_id for this request plus
                        ' one.
                        intSolPagArch = dbCmd.ExecuteScalar()
                    Catch ex As Exception
                        dbCnx.Close()
                        'Error
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    strSQL = "INSERT INTO telrovik_agencia_solicitud_pago_archivo "
                    strSQL += "VALUES("
                    strSQL += "@agencia_id"
                    strSQL += ",@evento_id"
                    strSQL += ",@cot_id"
                    strSQL += ",@solpag_id"
                    strSQL += ",@solpagarch_id"
                    If bAgLigarBO Then
                        strSQL += ",@archivo"
                        strSQL += ",@url"
                    Else
                        strSQL += ",@archivo"
                        strSQL += ",@url"
                    End If
                    strSQL += ",@email)"
                    dbCmd.CommandText = strSQL
                    dbCmd.Parameters.AddWithValue("@solpagarch_id", intSolPagArch)
                    dbCmd.Parameters.AddWithValue("@archivo", ofdAdjuntar.SafeFileName)
                    ' Same URL rule as above, taken from the folder reached without creating it.
                    dbCmd.Parameters.AddWithValue("@url", "http://www." & Mid(ftp.GetCurrentRemoteDir(), 2) & "/" & ofdAdjuntar.SafeFileName)
                    dbCmd.Parameters.AddWithValue("@email", strUsrEmail)
                    Try
                        dbCmd.ExecuteScalar()
                        strSQL = "UPDATE telrovik_agencia_solicitud_pago "
                        strSQL += "SET "
                        strSQL += "solpag_comprobante_pago = @archivo "
                        strSQL += "WHERE "
                        strSQL += "agencia_id = @agencia_id AND "
                        strSQL += "evento_id = @evento_id AND "
                        strSQL += "cot_id = @cot_id AND "
                        strSQL += "solpag_id = @solpag_id"
                        dbCmd.CommandText = strSQL
                        dbCmd.ExecuteScalar()
                    Catch ex As Exception
                        dbCnx.Close()
                        'Error
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    dbCnx.Close()
                End If
                ' Same column choice as above: 33 with bAgLigarBO, 32 without.
                If bAgLigarBO Then
                    fgPagos.SetData(fgPagos.Row, 33, ofdAdjuntar.SafeFileName)
                Else
                    fgPagos.SetData(fgPagos.Row, 32, ofdAdjuntar.SafeFileName)
                End If
                fgPagos.AutoSizeCols()
                MessageBox.Show("El comprobantede pago se adjuntó correctamente!", "Comprobante Adjuntado", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Finally
                ' Runs on every exit after a successful Connect, including each Exit Sub inside
                ' the Try, so the FTP session is always closed.
                ftp.Disconnect()
            End Try
        End If
    End Sub

#End Region

#Region "Salir"

    ''' <summary>
    ''' Closes the form; nothing pending in the grids is saved.
    ''' </summary>
    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

#End Region

End Class
