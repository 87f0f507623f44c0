' Loads billing requests for the selected agency and lets the user filter them, mark them as
' invoiced or excluded from the report, save those flags, and export the list to Excel. Filter
' fields come from a catalog table into the tree; dragging a node onto fgCond adds a condition row
' whose hidden columns carry the SQL column and a type code. ObtieneCobros turns those rows into
' extra WHERE clauses, binds the aggregated result to fgCobros and, when bAgLigarBO is set,
' back-fills invoice data from a second connection. biGuardar writes fgCobros columns 16 to 22
' back in one transaction and then reloads. Both grids are addressed by fixed column positions, so
' the SELECT order, ConfiguraCobros and the save code must change together.
Imports System.Data
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System.Collections.Specialized

Public Class frmAdministracionCobros
    ''' <summary>
    ''' Category whose filter fields fill the tree; it is read only by ObtieneFiltros during Load,
    ''' so it must be set before the form is shown, and changing it later does not reload the tree.
    ''' </summary>
    Private dblCatId As Double = 0
    Public Property CatId As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal value As Double)
            dblCatId = value
        End Set
    End Property

    ''' <summary>
    ''' Order matters only for fgCobros: ConfiguraCobros(True) gives the empty grid its 23 columns
    ''' before anything is loaded. The tree and the conditions grid are set up independently of each
    ''' other.
    ''' </summary>
    Private Sub frmAdministracionCobros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        '--configura cobros
        ConfiguraCobros(True)

        '--busca filtros
        ObtieneFiltros()

        '--configura condiciones
        ConfiguraCondiciones()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each catalog row for the current product, language and CatId becomes one tree node. Its text
    ''' is the display name and its Tag is "sqlcolumn/typecode", which fgCond_DragDrop later splits.
    ''' Read errors are swallowed, so the tree can end up partly filled or empty. Nodes are
    ''' appended, not replaced, so a second call would duplicate them.
    ''' </summary>
    Private Sub ObtieneFiltros()
        Dim Conexion As SqlConnection = DbConn()
        If Conexion IsNot Nothing Then
            Dim comm As New SqlCommand
            comm.Connection = Conexion
            Dim rst As SqlDataReader
            Dim strSQL As String = ""
            strSQL = "SELECT "
            strSQL &= "productocatcf_campo, "
            strSQL &= "productocatcf_campo_sql, "
            strSQL &= "productocatcf_tipo_dato "
            strSQL &= "FROM "
            strSQL &= "producto_catalogo_campo_filtro "
            strSQL &= "WHERE "
            strSQL &= "producto_id = @producto AND "
            strSQL &= "idioma_id = @idioma AND "
            strSQL &= "productocat_id = @categoria"
            comm.CommandText = strSQL
            comm.Parameters.AddWithValue("@producto", dblProducto)
            comm.Parameters.AddWithValue("@idioma", dblIdiomaSel)
            comm.Parameters.AddWithValue("@categoria", CatId)
            Dim node As TreeNode
            Try
                rst = comm.ExecuteReader
                Do Until rst.Read = False
                    node = Me.tvFiltros.Nodes.Add(rst("productocatcf_campo"))
                    ' The Tag is joined with "/" and split at the first "/" on drop. For example,
                    ' column "campo_x" with type "DTT" is stored as "campo_x/DTT".
                    node.Tag = (rst("productocatcf_campo_sql") & "/" & rst("productocatcf_tipo_dato"))
                Loop
            Catch ex As Exception
            End Try
            Conexion.Close()
        End If
    End Sub

    ''' <summary>
    ''' Columns: 0 is the display name, 1 the operator, 2 the value typed by the user, 3 the hidden
    ''' SQL column and 4 the hidden type code. Setting Rows.Count to 1 keeps only the header, so any
    ''' earlier conditions are dropped.
    ''' </summary>
    Private Sub ConfiguraCondiciones()
        Me.fgCond.Cols.Count = 5
        Me.fgCond.Rows.Count = 1

        Dim ListOper As New ListDictionary
        Dim ListInt As New ListDictionary
        ' Keys are SQL operators and values are the labels shown. Through DataMap the cell stores
        ' the key, and ObtieneCobros pastes that key straight into the WHERE clause.
        ListOper.Add("=", "Igual a")
        ListOper.Add(">", "Mayor que")
        ListOper.Add(">=", "Mayor o igual que")
        ListOper.Add("<", "Menor que")
        ListOper.Add("<=", "Menor o igual que")
        ListOper.Add("LIKE", "Es como")

        ListInt.Add("AND", "Y")
        ListInt.Add("OR", "O")

        Me.fgCond.Cols(0).Caption = "Campo"
        Me.fgCond.Cols(1).Caption = "Operador"
        Me.fgCond.Cols(1).DataMap = ListOper
        Me.fgCond.Cols(2).Caption = "Valor"
        Me.fgCond.Cols(2).TextAlign = TextAlignEnum.CenterCenter
        Me.fgCond.Cols(2).ImageAlign = ImageAlignEnum.CenterCenter
        Me.fgCond.Cols(3).Visible = False
        Me.fgCond.Cols(4).Visible = False
    End Sub

    ''' <summary>
    ''' Drag state. bIsMouseDown makes sure a drag starts only after a press on the tree, and
    ''' strFilDrag carries the dragged Tag to the drop handler instead of reading e.Data.
    ''' </summary>
    Private bIsMouseDown As Boolean = False
    Private strFilDrag As String = ""
    Private Sub tvFil_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvFiltros.MouseDown
        bIsMouseDown = True
    End Sub
    Private Sub tvFil_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvFiltros.MouseMove
        ' The flag is cleared after any move, so one press starts at most one drag.
        If bIsMouseDown AndAlso tvFiltros.SelectedNode IsNot Nothing Then
            strFilDrag = tvFiltros.SelectedNode.Tag
            ' DoDragDrop does not return until the drop is done, so fgCond_DragDrop runs while
            ' strFilDrag and SelectedNode still describe the dragged node.
            tvFiltros.DoDragDrop(tvFiltros.SelectedNode.Tag, DragDropEffects.Copy)
        End If
        bIsMouseDown = False
    End Sub
    Private Sub fgCond_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgCond.DragEnter
        ' Any drag over the conditions grid is accepted as a copy. The drop handler ignores drags
        ' that did not come from the tree, because for those strFilDrag is empty.
        e.Effect = DragDropEffects.Copy
    End Sub
    ''' <summary>
    ''' Appends one condition row built from the dragged node and types its value cell from the type
    ''' code.
    ''' </summary>
    Private Sub fgCond_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgCond.DragDrop
        If Len(strFilDrag) > 0 Then
            Dim i As Integer
            Dim strCampo As String = ""
            Dim strDato As String = ""
            ' With "campo_x/DTT" the "/" is at position 8, so the column is Mid(...,1,7) =
            ' "campo_x" and the code is the next three characters, Mid(...,9,3) = "DTT".
            strCampo = Mid(strFilDrag, 1, InStr(1, strFilDrag, "/") - 1)
            strDato = Mid(strFilDrag, InStr(1, strFilDrag, "/") + 1, 3)
            For i = 1 To Me.fgCond.Rows.Count - 1
            Next
            Try
                ' AddItem appends at the bottom, so Rows.Count - 1 below always points at the new
                ' row.
                Me.fgCond.AddItem("")
                Me.fgCond.SetData(Me.fgCond.Rows.Count - 1, 0, tvFiltros.SelectedNode.Text)
                Me.fgCond.SetData(Me.fgCond.Rows.Count - 1, 3, strCampo)
                Me.fgCond.SetData(Me.fgCond.Rows.Count - 1, 4, strDato)
                ' A new condition starts as "Igual a", so its SQL always has an operator.
                Me.fgCond.SetData(Me.fgCond.Rows.Count - 1, 1, "=")
                ' Only the value cell (column 2) gets the typed style. Setting DataType there
                ' makes the grid edit and store that type, so ObtieneCobros gets, for example, a
                ' DateTime for DTT and a Boolean for BLN. A code not listed in the Select Case
                ' leaves the style's type unset.
                Dim cr2 As CellRange = Me.fgCond.GetCellRange(Me.fgCond.Rows.Count - 1, 2)
                Dim cs As CellStyle = Me.fgCond.Styles.Add("TD" & tvFiltros.SelectedNode.Text)
                Select Case strDato
                    Case "DBL" : cs.DataType = GetType(System.Double)
                    Case "DEC" : cs.DataType = GetType(System.Decimal)
                    Case "INT" : cs.DataType = GetType(System.Int32)
                    Case "STR" : cs.DataType = GetType(System.String)
                    Case "BLN" : cs.DataType = GetType(System.Boolean)
                    Case "DTT" : cs.DataType = GetType(System.DateTime)
                End Select
                cr2.Style = cs
            Catch ex As Exception
            End Try
            Me.fgCond.AutoSizeCols()
            ' Cleared so a later drop from outside the tree adds nothing.
            strFilDrag = ""
        End If
    End Sub
    ''' <summary>
    ''' Only the edited column is resized. An edit in the header row is ignored.
    ''' </summary>
    Private Sub fgCond_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCond.AfterEdit
        If e.Row > 0 Then
            Me.fgCond.AutoSizeCol(e.Col)
        End If
    End Sub

    Private Sub biDelCond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelCond.Click
        If Not IsNothing(Me.fgCond.Row) Then
            ' Row 0 is the header, so only condition rows are removed; this check also rejects a
            ' negative Row, meaning no selection.
            If Me.fgCond.Row > 0 Then
                Me.fgCond.Rows.Remove(Me.fgCond.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns the query with whatever conditions are in fgCond right now.
    ''' </summary>
    Private Sub biVerCobros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biVerCobros.Click
        ObtieneCobros()
    End Sub

    ''' <summary>
    ''' bLimpiar=True unbinds the grid and resets it to a header row with 23 columns. False only
    ''' reapplies captions, types and formats, which is needed after binding a DataTable because the
    ''' binding rebuilds the columns from the table. Positions follow the SELECT in ObtieneCobros:
    ''' 19 to 21 are the hidden keys agencia_id, evento_id and cot_id used by the UPDATEs, and 22 is
    ''' the exclusion flag.
    ''' </summary>
    Private Sub ConfiguraCobros(bLimpiar As Boolean)
        If bLimpiar Then
            Me.fgCobros.DataSource = Nothing
            Me.fgCobros.Rows.Count = 1
            ' 23 equals the number of columns the query selects.
            Me.fgCobros.Cols.Count = 23
        End If

        Me.fgCobros.Cols(0).Caption = "Tipo Documento"
        Me.fgCobros.Cols(1).Caption = "Folio"
        Me.fgCobros.Cols(2).Caption = "Fecha Captura"
        Me.fgCobros.Cols(3).Caption = "DK"
        Me.fgCobros.Cols(4).Caption = "Evento"
        Me.fgCobros.Cols(5).Caption = "Razón Social Cliente"
        Me.fgCobros.Cols(6).Caption = "Observaciones"
        Me.fgCobros.Cols(7).Caption = "Moneda"

        Me.fgCobros.Cols(8).Caption = "Subtotal MN"
        Me.fgCobros.Cols(8).DataType = GetType(System.Decimal)
        ' "c" displays the decimal as currency in the current culture; Tipo Cambio below is shown
        ' the same way.
        Me.fgCobros.Cols(8).Format = "c"
        Me.fgCobros.Cols(9).Caption = "IVA MN"
        Me.fgCobros.Cols(9).DataType = GetType(System.Decimal)
        Me.fgCobros.Cols(9).Format = "c"
        Me.fgCobros.Cols(10).Caption = "Servicio MN"
        Me.fgCobros.Cols(10).DataType = GetType(System.Decimal)
        Me.fgCobros.Cols(10).Format = "c"
        Me.fgCobros.Cols(11).Caption = "ISH MN"
        Me.fgCobros.Cols(11).DataType = GetType(System.Decimal)
        Me.fgCobros.Cols(11).Format = "c"
        Me.fgCobros.Cols(12).Caption = "Otros Impuestos MN"
        Me.fgCobros.Cols(12).DataType = GetType(System.Decimal)
        Me.fgCobros.Cols(12).Format = "c"
        Me.fgCobros.Cols(13).Caption = "Total MN"
        Me.fgCobros.Cols(13).DataType = GetType(System.Decimal)
        Me.fgCobros.Cols(13).Format = "c"
        Me.fgCobros.Cols(14).Caption = "Tipo Cambio"
        Me.fgCobros.Cols(14).DataType = GetType(System.Decimal)
        Me.fgCobros.Cols(14).Format = "c"
        Me.fgCobros.Cols(15).Caption = "Total Moneda Extranjera"
        Me.fgCobros.Cols(15).DataType = GetType(System.Decimal)
        Me.fgCobros.Cols(15).Format = "c"

        ' The query returns this column as [Seleccionar]; this caption and the Boolean type turn
        ' it into the "invoiced" checkbox that biGuardar reads.
        Me.fgCobros.Cols(16).Caption = "Facturado"
        Me.fgCobros.Cols(16).DataType = GetType(System.Boolean)
        Me.fgCobros.Cols(17).Caption = "Fecha Factura"
        Me.fgCobros.Cols(17).DataType = GetType(System.DateTime)
        Me.fgCobros.Cols(18).Caption = "Referencia Factura"

        ' Hidden key columns. They stay in the grid only so each row can be matched in the UPDATE
        ' statements.
        Me.fgCobros.Cols(19).Visible = False
        Me.fgCobros.Cols(20).Visible = False
        Me.fgCobros.Cols(21).Visible = False
        Me.fgCobros.Cols(22).Caption = "No Incluir en Reporte"
        Me.fgCobros.Cols(22).DataType = GetType(System.Boolean)

        Me.fgCobros.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Rebuilds fgCobros. It clears the grid, builds one aggregated row per request for the agency,
    ''' adds one clause per condition row, fills and binds the table, optionally back-fills invoice
    ''' data, and reapplies formatting. On a query error the grid stays empty and a message is
    ''' shown.
    ''' </summary>
    Private Sub ObtieneCobros()
        ConfiguraCobros(True)

        Dim Conexion As SqlConnection = DbConn()
        If Conexion IsNot Nothing Then
            Dim comm As New SqlCommand
            comm.Connection = Conexion
            Dim adCobros As New SqlDataAdapter
            Dim tblCobros As New DataTable
            Dim strSQL As String = ""
            strSQL = "SELECT "
            strSQL &= "a.solcob_tipo_documento AS [Tipo Documento], "
            strSQL &= "a.solcob_id AS [Folio], "
            strSQL &= "a.solcob_fecha_captura AS [Fecha Captura], "
            strSQL &= "a.cot_dk AS [DK], "
            strSQL &= "a.cot_nombre_evento AS [Evento], "
            strSQL &= "a.cliente_razon_social AS [Razón Social Proveedor], "
            strSQL &= "a.solcob_observaciones AS [Observaciones], "
            strSQL &= "a.mon_nombre AS [Moneda], "
            ' Each national-currency line (mon_nacional = 1) is summed as is; other lines are
            ' multiplied by the exchange rate and rounded to 2 decimals first. For example, two
            ' lines of 100 at rate 17.25 give 1725.00 + 1725.00 = 3450.00, and a NOTA CREDITO
            ' shows -3450.00. The next five columns repeat this rule for their own amount.
            strSQL &= "(CASE a.solcob_tipo_documento WHEN 'NOTA CREDITO' THEN SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_tarifa ELSE ROUND((a.solcobdes_tarifa * a.solcob_tipo_cambio),2) END)) * -1 ELSE SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_tarifa ELSE ROUND((a.solcobdes_tarifa * a.solcob_tipo_cambio),2) END)) END) AS [Subtotal MN], "
            strSQL &= "(CASE a.solcob_tipo_documento WHEN 'NOTA CREDITO' THEN SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_iva ELSE ROUND((a.solcobdes_iva * a.solcob_tipo_cambio),2) END)) * -1 ELSE SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_iva ELSE ROUND((a.solcobdes_iva * a.solcob_tipo_cambio),2) END)) END) AS [IVA MN], "
            strSQL &= "(CASE a.solcob_tipo_documento WHEN 'NOTA CREDITO' THEN SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_servicio ELSE ROUND((a.solcobdes_servicio * a.solcob_tipo_cambio),2) END)) * -1 ELSE SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_servicio ELSE ROUND((a.solcobdes_servicio * a.solcob_tipo_cambio),2) END)) END) AS [Servicio MN], "
            strSQL &= "(CASE a.solcob_tipo_documento WHEN 'NOTA CREDITO' THEN SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_ish ELSE ROUND((a.solcobdes_ish * a.solcob_tipo_cambio),2) END)) * -1 ELSE SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_ish ELSE ROUND((a.solcobdes_ish * a.solcob_tipo_cambio),2) END)) END) AS [ISH MN], "
            strSQL &= "(CASE a.solcob_tipo_documento WHEN 'NOTA CREDITO' THEN SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_otros_impuestos ELSE ROUND((a.solcobdes_otros_impuestos * a.solcob_tipo_cambio),2) END)) * -1 ELSE SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_otros_impuestos ELSE ROUND((a.solcobdes_otros_impuestos * a.solcob_tipo_cambio),2) END)) END) AS [Otros Impuestos MN], "
            strSQL &= "(CASE a.solcob_tipo_documento WHEN 'NOTA CREDITO' THEN SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_total ELSE ROUND((a.solcobdes_total * a.solcob_tipo_cambio),2) END)) * -1 ELSE SUM((CASE b.mon_nacional WHEN 1 THEN a.solcobdes_total ELSE ROUND((a.solcobdes_total * a.solcob_tipo_cambio),2) END)) END) AS [Total MN], "
            strSQL &= "solcob_tipo_cambio AS [Tipo Cambio], "
            ' The reverse conversion: national lines are divided by the rate and rounded, so 1725
            ' at 17.25 gives 100.00, while foreign lines are kept as is. A rate of 0 on a national
            ' line makes the division fail, and that failure reaches the user through the Fill
            ' error message.
            strSQL &= "(CASE a.solcob_tipo_documento WHEN 'NOTA CREDITO' THEN SUM((CASE b.mon_nacional WHEN 1 THEN ROUND((solcobdes_total/a.solcob_tipo_cambio),2) ELSE a.solcobdes_total END)) * -1 ELSE SUM((CASE b.mon_nacional WHEN 1 THEN ROUND((solcobdes_total/a.solcob_tipo_cambio),2) ELSE a.solcobdes_total END)) END) AS [Total Moneda Extranjera], "
            ' A COBRADA request shows as checked (1) and an ACTIVA one as unchecked (0).
            strSQL &= "(CASE a.solcob_estatus WHEN 'COBRADA' THEN CONVERT(BIT, 1) ELSE CONVERT(BIT, 0) END) AS [Seleccionar], "
            strSQL &= "a.solcob_fecha_factura AS [Fecha Factura], "
            strSQL &= "a.solcob_referencia_factura AS [Referencia Factura], "
            strSQL &= "a.agencia_id, "
            strSQL &= "a.evento_id, "
            strSQL &= "a.cot_id, "
            strSQL &= "a.solcob_no_incluir_reporte "
            strSQL &= "FROM "
            strSQL &= "dbo.ecoviewSolicitudCobro a, "
            strSQL &= "moneda b "
            strSQL &= "WHERE "
            strSQL &= "a.agencia_id = @agencia AND "
            comm.Parameters.AddWithValue("@agencia", dblAgSel)
            strSQL &= "a.mon_id = b.mon_id AND "
            ' Only ACTIVA and COBRADA requests are listed. Every user condition below is appended
            ' with AND.
            strSQL &= "(a.solcob_estatus = 'ACTIVA' OR a.solcob_estatus = 'COBRADA') "

            Dim i As Integer
            ' Parameter names take the row index, so they never collide. For example, row 2 with
            ' column "x", operator ">=" and type INT appends "AND x>=@valor2". Rows whose type
            ' code matches no Case add nothing.
            For i = 1 To Me.fgCond.Rows.Count - 1
                Select Case Me.fgCond.GetData(i, 4)
                    Case "INT"
                        strSQL &= "AND " & Me.fgCond.GetData(i, 3) & Me.fgCond.GetData(i, 1) & "@valor" & i & " "
                        comm.Parameters.AddWithValue("@valor" & i, Me.fgCond.GetData(i, 2))
                    Case "DBL", "DEC"
                        strSQL &= "AND " & Me.fgCond.GetData(i, 3) & Me.fgCond.GetData(i, 1) & "@valor" & i & " "
                        comm.Parameters.AddWithValue("@valor" & i, Me.fgCond.GetData(i, 2))
                    Case "STR"
                        ' With LIKE the value is wrapped in '%' on both sides, so "abc" matches
                        ' any text containing abc. Other operators compare the value as a plain
                        ' string.
                        If Me.fgCond.GetData(i, 1) = "LIKE" Then strSQL &= "AND " & Me.fgCond.GetData(i, 3) & " " & Me.fgCond.GetData(i, 1) & " '%' + @valor" & i & " + '%' " Else strSQL &= "AND " & Me.fgCond.GetData(i, 3) & Me.fgCond.GetData(i, 1) & "@valor" & i & " "
                        comm.Parameters.AddWithValue("@valor" & i, Convert.ToString(Me.fgCond.GetData(i, 2)))
                    ' The Boolean is written into the SQL as 1 or 0 without a parameter; an
                    ' unchecked cell gives 0.
                    Case "BLN" : If Me.fgCond.GetData(i, 2) = True Then strSQL &= "AND " & Me.fgCond.GetData(i, 3) & Me.fgCond.GetData(i, 1) & "1 " Else strSQL &= "AND " & Me.fgCond.GetData(i, 3) & Me.fgCond.GetData(i, 1) & "0 "
                    Case "DTT"
                        strSQL &= "AND " & Me.fgCond.GetData(i, 3) & Me.fgCond.GetData(i, 1) & "@valor" & i & " "
                        ' The date is sent as a yyyyMMdd string, which SQL Server reads the same
                        ' way under any language setting.
                        comm.Parameters.AddWithValue("@valor" & i, Format(Me.fgCond.GetData(i, 2), "yyyyMMdd"))
                End Select
            Next
            ' Every non-aggregated column in the SELECT, including solcob_estatus used in the
            ' CASE, must be listed here. A column added to the SELECT has to be added here as
            ' well.
            strSQL &= " GROUP BY "

            strSQL &= "a.solcob_tipo_documento, "
            strSQL &= "a.solcob_id, "
            strSQL &= "a.solcob_fecha_captura, "
            strSQL &= "a.cot_dk, "
            strSQL &= "a.cot_nombre_evento, "
            strSQL &= "a.cliente_razon_social, "
            strSQL &= "a.solcob_observaciones, "
            strSQL &= "a.mon_nombre, "
            strSQL &= "a.solcob_tipo_cambio, "
            strSQL &= "a.solcob_fecha_factura, "
            strSQL &= "a.solcob_referencia_factura, "
            strSQL &= "a.solcob_estatus, "
            strSQL &= "a.agencia_id, "
            strSQL &= "a.evento_id, "
            strSQL &= "a.cot_id, "
            strSQL &= "a.solcob_no_incluir_reporte"

            comm.CommandText = strSQL
            adCobros.SelectCommand = comm
            Try
                ' If Fill fails, the connection is closed and the method leaves the grid cleared
                ' with only its header.
                adCobros.Fill(tblCobros)
            Catch ex As Exception
                Conexion.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' Binding replaces the column setup, so ConfiguraCobros(False) runs again below.
            Me.fgCobros.DataSource = tblCobros

            'verifica si la referencia de factura ya fue agregada en la tabla telrovik_agencia_solicitud_cobro y procesa la información de acuerdo con lo recibido
            If bAgLigarBO Then
                Dim ConexionBO As SqlConnection = DbBO()
                If ConexionBO IsNot Nothing Then
                    Dim commBO As New SqlCommand
                    commBO.Connection = ConexionBO
                    For i = 1 To Me.fgCobros.Rows.Count - 1
                        ' Convert.ToString turns DBNull into an empty string, so rows with a null
                        ' reference are checked too.
                        If Convert.ToString(Me.fgCobros.GetData(i, 18)).Length = 0 Then
                            ' The same command is reused for every row, so its parameters are
                            ' reset first. All three queries below share the one @solcob_id.
                            commBO.Parameters.Clear()
                            commBO.Parameters.AddWithValue("@solcob_id", Me.fgCobros.GetData(i, 1))
                            strSQL = "SELECT COUNT(*) FROM solicitud_cobro "
                            strSQL &= "WHERE "
                            strSQL &= "solcob_id = @solcob_id AND "
                            strSQL &= "tipdoc_id <> '' AND "
                            strSQL &= "doc_folio IS NOT NULL"
                            commBO.CommandText = strSQL
                            Try
                                If CInt(commBO.ExecuteScalar()) > 0 Then
                                    Dim strNumDocumento As String = ""
                                    Dim dtmFechaEmisionDoc As Date

                                    '--obtiene referencia de factura
                                    strNumDocumento = ""
                                    ' The reference is the document type name, a hyphen and the
                                    ' folio, for example "FAC-123".
                                    strSQL = "SELECT b.tipdoc_nombre + '-' + CONVERT(NVARCHAR(18), a.doc_folio) FROM solicitud_cobro a, tipo_documento b "
                                    strSQL &= "WHERE "
                                    strSQL &= "a.tipdoc_id = b.tipdoc_id AND "
                                    strSQL &= "a.solcob_id = @solcob_id AND "
                                    strSQL &= "a.tipdoc_id <> '' AND "
                                    strSQL &= "a.doc_folio IS NOT NULL"
                                    commBO.CommandText = strSQL
                                    strNumDocumento = commBO.ExecuteScalar()

                                    '--obtiene la fecha de emisión de factura
                                    strSQL = "SELECT b.doc_fecha_emision FROM solicitud_cobro a, documento b "
                                    strSQL &= "WHERE "
                                    strSQL &= "a.suc_id = b.suc_id AND "
                                    strSQL &= "a.tipdoc_id = b.tipdoc_id AND "
                                    strSQL &= "a.doc_folio = b.doc_folio AND "
                                    strSQL &= "a.solcob_id = @solcob_id AND "
                                    strSQL &= "a.tipdoc_id <> '' AND "
                                    strSQL &= "a.doc_folio IS NOT NULL"
                                    commBO.CommandText = strSQL
                                    dtmFechaEmisionDoc = commBO.ExecuteScalar()

                                    '--actualiza tabla de telrovik_agencia_solicitud_cobro
                                    comm.Parameters.Clear()
                                    strSQL = "UPDATE telrovik_agencia_solicitud_cobro "
                                    strSQL &= "SET "
                                    strSQL &= "solcob_referencia_factura = @referencia, "
                                    comm.Parameters.AddWithValue("@referencia", strNumDocumento)
                                    strSQL &= "solcob_fecha_factura = @fecha, "
                                    comm.Parameters.AddWithValue("@fecha", Format(dtmFechaEmisionDoc, "yyyyMMdd"))
                                    ' Status 2 is the same value biGuardar writes for invoiced
                                    ' rows.
                                    strSQL &= "solcob_estatus = 2 "
                                    strSQL &= "WHERE "
                                    strSQL &= "agencia_id = @agencia_id AND "
                                    comm.Parameters.AddWithValue("@agencia_id", Me.fgCobros.GetData(i, 19))
                                    strSQL &= "evento_id = @evento_id AND "
                                    comm.Parameters.AddWithValue("@evento_id", Me.fgCobros.GetData(i, 20))
                                    strSQL &= "cot_id = @cot_id AND "
                                    comm.Parameters.AddWithValue("@cot_id", Me.fgCobros.GetData(i, 21))
                                    strSQL &= "solcob_id = @solcob_id"
                                    comm.Parameters.AddWithValue("@solcob_id", Me.fgCobros.GetData(i, 1))

                                    comm.CommandText = strSQL
                                    comm.ExecuteScalar()

                                    ' The grid is updated in place, so the row shows as invoiced
                                    ' with its date and reference without another query.
                                    Me.fgCobros.SetData(i, 16, True)
                                    Me.fgCobros.SetData(i, 17, dtmFechaEmisionDoc)
                                    Me.fgCobros.SetData(i, 18, strNumDocumento)
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                    ConexionBO.Close()
                End If
            End If

            ConfiguraCobros(False)
            Me.fgCobros.AutoSizeCols()
            Conexion.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checking Facturado stamps the current date and time into column 17, and unchecking clears
    ''' it. biGuardar then saves that date or writes NULL.
    ''' </summary>
    Private Sub fgCobros_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCobros.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 16
                    If Me.fgCobros.GetData(e.Row, e.Col) = True Then
                        Me.fgCobros.SetData(e.Row, 17, Now)
                    Else
                        Me.fgCobros.Clear(ClearFlags.Content, e.Row, 17)
                    End If
            End Select
        End If
        Me.fgCobros.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Saves every row of fgCobros in one transaction. Each row is matched on agency, event, cot
    ''' and folio. Checked rows get the date, reference and status 2; unchecked rows get NULL, an
    ''' empty reference and status 1. Both kinds write the exclusion flag from column 22. The first
    ''' failure rolls back all rows and stops.
    ''' </summary>
    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        If MessageBox.Show("Está seguro que quiere actualizar la información de cobros?", "ACTUALIZAR INFORMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim Conexion As SqlConnection = DbConn()
            If Conexion IsNot Nothing Then
                Dim trnX As SqlTransaction = Conexion.BeginTransaction
                Dim comm As New SqlCommand
                comm.Connection = Conexion
                comm.Transaction = trnX
                Dim strSQL As String = ""
                Dim i As Integer

                For i = 1 To Me.fgCobros.Rows.Count - 1
                    ' One command is reused for every row, so the previous row's parameters are
                    ' removed.
                    comm.Parameters.Clear()
                    If Me.fgCobros.GetData(i, 16) = True Then
                        '--facturado
                        strSQL = "UPDATE telrovik_agencia_solicitud_cobro "
                        strSQL &= "SET "
                        strSQL &= "solcob_fecha_factura = @fecha"
                        comm.Parameters.AddWithValue("@fecha", Format(Me.fgCobros.GetData(i, 17), "yyyyMMdd"))
                        strSQL &= ",solcob_referencia_factura = @referencia"
                        comm.Parameters.AddWithValue("@referencia", Convert.ToString(Me.fgCobros.GetData(i, 18)))
                        strSQL &= ",solcob_estatus = 2"
                        ' IsDBNull is tested first because AndAlso stops there; comparing DBNull
                        ' with True would throw. A null flag is saved as 0.
                        If Not IsDBNull(Me.fgCobros.GetData(i, 22)) AndAlso Me.fgCobros.GetData(i, 22) = True Then strSQL &= ",solcob_no_incluir_reporte = 1 " Else strSQL &= ",solcob_no_incluir_reporte = 0 "
                        strSQL &= "WHERE "
                        strSQL &= "agencia_id = @agencia_id AND "
                        comm.Parameters.AddWithValue("@agencia_id", Me.fgCobros.GetData(i, 19))
                        strSQL &= "evento_id = @evento_id AND "
                        comm.Parameters.AddWithValue("@evento_id", Me.fgCobros.GetData(i, 20))
                        strSQL &= "cot_id = @cot_id AND "
                        comm.Parameters.AddWithValue("@cot_id", Me.fgCobros.GetData(i, 21))
                        strSQL &= "solcob_id = @solcob_id"
                        comm.Parameters.AddWithValue("@solcob_id", Me.fgCobros.GetData(i, 1))
                        comm.CommandText = strSQL
                        Try

                            ' ExecuteScalar only runs the UPDATE; its result is not used.
                            comm.ExecuteScalar()
                        Catch ex As Exception
                            trnX.Rollback()
                            Conexion.Close()
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    Else
                        '--no facturado
                        strSQL = "UPDATE telrovik_agencia_solicitud_cobro "
                        strSQL &= "SET "
                        strSQL &= "solcob_fecha_factura = NULL"
                        strSQL &= ",solcob_referencia_factura = ''"
                        strSQL &= ",solcob_estatus = 1"

                        If Not IsDBNull(Me.fgCobros.GetData(i, 22)) AndAlso Me.fgCobros.GetData(i, 22) = True Then strSQL &= ",solcob_no_incluir_reporte = 1 " Else strSQL &= ",solcob_no_incluir_reporte = 0 "
                        strSQL &= "WHERE "
                        strSQL &= "agencia_id = @agencia_id AND "
                        comm.Parameters.AddWithValue("@agencia_id", Me.fgCobros.GetData(i, 19))
                        strSQL &= "evento_id = @evento_id AND "
                        comm.Parameters.AddWithValue("@evento_id", Me.fgCobros.GetData(i, 20))
                        strSQL &= "cot_id = @cot_id AND "
                        comm.Parameters.AddWithValue("@cot_id", Me.fgCobros.GetData(i, 21))
                        strSQL &= "solcob_id = @solcob_id"
                        comm.Parameters.AddWithValue("@solcob_id", Me.fgCobros.GetData(i, 1))
                        comm.CommandText = strSQL
                        Try
                            comm.ExecuteScalar()
                        Catch ex As Exception
                            trnX.Rollback()
                            Conexion.Close()
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    End If
                Next

                ' Committed only after every row has updated without error.
                trnX.Commit()
                Conexion.Close()

                MessageBox.Show("La información se actualizó correctamente!", "INFORMACION ACTUALIZADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Reloading shows the saved state and runs the invoice back-fill again with the
                ' current conditions.
                ObtieneCobros()
            End If
        End If
    End Sub

    Private Sub biExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biExcel.Click
        sfdExportar.RestoreDirectory = True
        sfdExportar.FilterIndex = 1
        sfdExportar.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdExportar.AddExtension = True
        If sfdExportar.ShowDialog() = DialogResult.OK AndAlso Len(sfdExportar.FileName) > 0 Then
            ' IncludeFixedCells also writes the header row, so the sheet carries the column
            ' captions.
            Me.fgCobros.SaveExcel(sfdExportar.FileName, "Listado Cobros", FileFlags.IncludeFixedCells)
            System.Windows.Forms.MessageBox.Show("El archivo se exportó correctamente!", "ARCHIVO EXPORTADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Nothing is saved on close; unsaved checkbox changes are lost.
    ''' </summary>
    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub
End Class
