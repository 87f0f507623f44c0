' Builds an event-profit report form: on load it clears the report grid, fills a tree with the
' filterable fields for the current product, language and catalogue, and prepares an empty
' conditions grid. The user drags a field from the tree onto the conditions grid, which adds a row
' holding the field's SQL column, its type code, an operator defaulting to "=" and a value cell
' typed to match. When the report button is clicked, ObtieneReporte turns every condition row into
' an AND clause over the utilidad-evento view, binds the result to the report grid and re-applies
' its captions. The report can then be exported to an .xls file.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid
Public Class frmReporteUtilidadEvento

    ''' <summary>
    ''' Catalogue id used to filter the field list; the caller must set CatId before the form loads,
    ''' because Load reads it through ObtieneFiltros.
    ''' </summary>
    Private dblCatId As Double = 0.0

    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(value As Double)
            dblCatId = value
        End Set
    End Property

    Private Sub frmReporteUtilidadEvento_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        ' The report grid is set up first, then the tree of fields, then the conditions grid,
        ' which receives dropped tree nodes.
        ConfiguraReporte(True)
        ObtieneFiltros()
        ConfiguraCondiciones()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ObtieneFiltros()

        Dim sqlConn As SqlConnection = DbConn()
        Dim trReader As SqlDataReader
        Dim cmdCommand As SqlCommand
        Dim strSQL As String = ""

        If Not sqlConn Is Nothing Then

            cmdCommand = New SqlCommand
            cmdCommand.Connection = sqlConn

            strSQL = ""
            strSQL = "SELECT "
            strSQL += "productocatcf_campo, "
            strSQL += "productocatcf_campo_sql, "
            strSQL += "productocatcf_tipo_dato "
            strSQL += "FROM "
            strSQL += "producto_catalogo_campo_filtro "
            strSQL += "WHERE "
            strSQL += "producto_id = " & dblProducto & " AND "
            strSQL += "idioma_id = " & dblIdiomaSel & " AND "
            ' The selection values are joined into the SQL text, so only fields for this product,
            ' language and catalogue are listed.
            strSQL += "productocat_id = " & Me.CatId

            cmdCommand.CommandText = strSQL

            Try

                trReader = cmdCommand.ExecuteReader
                Dim trn As TreeNode

                While trReader.Read
                    trn = Me.tvFiltros.Nodes.Add(trReader("productocatcf_campo"))
                    ' The tag packs the SQL column and its type code as "column/type", for example
                    ' "Fecha/DTT"; fgCond_DragDrop splits it at the first slash.
                    trn.Tag = trReader("productocatcf_campo_sql") & "/" & trReader("productocatcf_tipo_dato")
                End While

            Catch exError As Exception
                MessageBox.Show(exError.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            sqlConn.Close()

        End If

    End Sub

    Private Sub ConfiguraCondiciones()

        ' The layout is five columns: caption, operator, value, then the hidden SQL column (3) and
        ' type code (4). Setting the row count to 1 keeps only the header row.
        fgCond.Cols.Count = 5
        fgCond.Rows.Count = 1

        Dim lstOp As New Collections.Specialized.ListDictionary
        lstOp.Add("=", "Igual a")
        lstOp.Add(">", "Mayor que")
        lstOp.Add(">=", "Mayor o igual que")
        lstOp.Add("<", "Menor que")
        lstOp.Add("<=", "Menor o igual que")
        lstOp.Add("LIKE", "Es como")

        fgCond.Cols(0).Caption = "Campo"

        fgCond.Cols(1).Caption = "Operador"
        ' Through the DataMap the cell stores the SQL operator key (such as ">=") and shows its
        ' Spanish label, so ObtieneReporte can read column 1 straight into the SQL.
        fgCond.Cols(1).DataMap = lstOp

        fgCond.Cols(2).Caption = "Valor"
        fgCond.Cols(2).TextAlign = TextAlignEnum.CenterCenter
        fgCond.Cols(2).ImageAlign = ImageAlignEnum.CenterCenter
        fgCond.Cols(3).Visible = False
        fgCond.Cols(4).Visible = False


    End Sub

    ''' <summary>
    ''' Holds the dragged node's "column/type" tag from the start of a drag until the drop; it is
    ''' emptied afterwards, so a drop that did not start in the tree adds nothing.
    ''' </summary>
    Dim strFilDrag As String = ""
    ''' <summary>
    ''' Set on mouse down and cleared on the next move, so each press starts at most one drag.
    ''' </summary>
    Dim bIsMouseDown As Boolean = False

    Private Sub tvFil_MouseDown(sender As Object, e As MouseEventArgs) Handles tvFiltros.MouseDown

        bIsMouseDown = True

    End Sub

    Private Sub tvFil_MouseMove(sender As Object, e As MouseEventArgs) Handles tvFiltros.MouseMove

        If bIsMouseDown Then
            If Not tvFiltros.SelectedNode Is Nothing Then
                ' The tag is copied before DoDragDrop because that call blocks until the drop has
                ' been handled.
                strFilDrag = tvFiltros.SelectedNode.Tag
                tvFiltros.DoDragDrop(tvFiltros.SelectedNode.Tag, DragDropEffects.Copy)
            End If
        End If
        bIsMouseDown = False

    End Sub


    Private Sub fgCond_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles fgCond.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub fgCond_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles fgCond.DragDrop

        If Len(strFilDrag) > 0 Then

            Dim lRow As Integer
            Dim sNomCampo As String = ""
            Dim sTipDato As String = ""

            ' For "Fecha/DTT" the slash is at position 6, so the name is characters 1 to 5
            ' ("Fecha") and the type is the next three characters ("DTT").
            sNomCampo = Mid(strFilDrag, 1, InStr(1, strFilDrag, "/") - 1)
            sTipDato = Mid(strFilDrag, InStr(1, strFilDrag, "/") + 1, 3)

            For lRow = 1 To fgCond.Rows.Count - 1

            Next

            Try

                fgCond.AddItem("")
                ' The caption comes from the tree's currently selected node, which is the node
                ' that was dragged.
                fgCond.SetData(fgCond.Rows.Count - 1, 0, tvFiltros.SelectedNode.Text)
                fgCond.SetData(fgCond.Rows.Count - 1, 3, sNomCampo)
                fgCond.SetData(fgCond.Rows.Count - 1, 4, sTipDato)
                ' A new condition starts as "Igual a", so its SQL always has an operator.
                fgCond.SetData(fgCond.Rows.Count - 1, 1, "=")

                Dim crg As C1.Win.C1FlexGrid.CellRange = fgCond.GetCellRange(fgCond.Rows.Count - 1, 2)
                ' The style name is built from the field caption, giving each field's value cell
                ' its own style.
                Dim stlTxt As C1.Win.C1FlexGrid.CellStyle = fgCond.Styles.Add("TD" & tvFiltros.SelectedNode.Text)

                ' The data type picks the grid's editor for the value cell (a check box for
                ' Boolean, a date picker for DateTime). A type code not listed here leaves the
                ' style's data type unset.
                Select Case sTipDato

                    Case "DBL"
                        stlTxt.DataType = GetType(Double)
                    Case "INT"
                        stlTxt.DataType = GetType(Integer)
                    Case "STR"
                        stlTxt.DataType = GetType(String)
                    Case "BLN"
                        stlTxt.DataType = GetType(Boolean)
                    Case "DTT"
                        stlTxt.DataType = GetType(DateTime)

                End Select

                crg.Style = stlTxt

            Catch exError As Exception

            End Try

            fgCond.AutoSizeCols()

            strFilDrag = ""

        End If

    End Sub

    Private Sub fgCond_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCond.AfterEdit

        If e.Row > 0 Then
            fgCond.AutoSizeCol(e.Col)
        End If

    End Sub

    Private Sub biDelCond_Click(sender As Object, e As EventArgs) Handles biDelCond.Click

        ' Row 0 is the header, so only data rows can be deleted.
        If Not IsNothing(fgCond.Row) Then
            If fgCond.Row > 0 Then
                fgCond.Rows.Remove(fgCond.Row)
            End If
        End If

    End Sub

    Private Sub biVerReporte_Click(sender As Object, e As EventArgs) Handles biVerReporte.Click
        ObtieneReporte()
    End Sub

    Private Sub ConfiguraReporte(bLimpiar As Boolean)

        If bLimpiar Then
            ' The data source is dropped before the grid is resized, so a previous result is not
            ' left bound.
            fgRep.DataSource = Nothing
            fgRep.Rows.Count = 1
            fgRep.Cols.Count = 18
        End If

        ' Captions are set by position, so after binding they rename the view's first fourteen
        ' columns in the order they are returned; columns 14 to 17 stay hidden.
        fgRep.Cols(0).Caption = "DK"
        fgRep.Cols(1).Caption = "Nombre Evento"
        fgRep.Cols(2).Caption = "Nombre Sub-Evento"
        fgRep.Cols(3).Caption = "Cliente"
        fgRep.Cols(4).Caption = "Fecha"
        fgRep.Cols(5).Caption = "Sede"
        fgRep.Cols(6).Caption = "No. Pax"
        fgRep.Cols(7).Caption = "Estatus"
        fgRep.Cols(8).Caption = "Costo Pagado"
        fgRep.Cols(9).Caption = "Costo Pendiente de Pago"
        fgRep.Cols(10).Caption = "Ingreso Facturado"
        fgRep.Cols(11).Caption = "Ingreso Pendiente de Facturar"
        fgRep.Cols(12).Caption = "Ingreso por Comisión"
        fgRep.Cols(13).Caption = "Utilidad del Evento"
        fgRep.Cols(14).Visible = False
        fgRep.Cols(15).Visible = False
        fgRep.Cols(16).Visible = False
        fgRep.Cols(17).Visible = False


        fgRep.AutoSizeCols()

    End Sub

    Private Sub ObtieneReporte()

        ' Clears the previous result before the new query runs.
        ConfiguraReporte(True)

        Dim sqlConn As SqlConnection = DbConn()
        Dim dtAdapter As SqlDataAdapter
        Dim cmdComm As SqlCommand
        Dim dtTable As DataTable
        Dim strSQL As String = ""

        If Not sqlConn Is Nothing Then

            cmdComm = New SqlCommand
            cmdComm.Connection = sqlConn
            dtAdapter = New SqlDataAdapter
            dtTable = New DataTable

            strSQL = ""
            strSQL = "SELECT * "
            strSQL += "FROM "
            strSQL += "dbo.ecoviewUtilidadEvento "
            strSQL += "WHERE "
            ' Every report is limited to the selected agency; each condition row then appends one
            ' AND clause.
            strSQL += "[ID Agencia] = " & dblAgSel

            For lRow As Integer = 1 To fgCond.Rows.Count - 1
                ' Parameter names follow the row number (@p1, @p2, …), so every row gets a
                ' distinct name.
                Dim strParam As String = "@p" & lRow
                Select Case fgCond.GetData(lRow, 4)

                    Case "INT"
                        ' The SQL column name and the operator come from the hidden column 3 and
                        ' the operator key; only the value travels as a parameter.
                        strSQL += "AND " & fgCond.GetData(lRow, 3) & fgCond.GetData(lRow, 1) & strParam & " "
                        cmdComm.Parameters.AddWithValue(strParam, fgCond.GetData(lRow, 2))
                    Case "DBL"
                        strSQL += "AND " & fgCond.GetData(lRow, 3) & fgCond.GetData(lRow, 1) & strParam & " "
                        cmdComm.Parameters.AddWithValue(strParam, fgCond.GetData(lRow, 2))
                    Case "STR"
                        If fgCond.GetData(lRow, 1) = "LIKE" Then
                            ' For LIKE the value is wrapped in wildcards: row 1 with "Gala" gives
                            ' "AND column LIKE @p1" with @p1 = "%Gala%", a substring match.
                            strSQL += "AND " & fgCond.GetData(lRow, 3) & " " & fgCond.GetData(lRow, 1) & " " & strParam & " "
                            cmdComm.Parameters.AddWithValue(strParam, "%" & fgCond.GetData(lRow, 2) & "%")
                        Else
                            strSQL += "AND " & fgCond.GetData(lRow, 3) & fgCond.GetData(lRow, 1) & strParam & " "
                            cmdComm.Parameters.AddWithValue(strParam, "" & fgCond.GetData(lRow, 2))
                        End If
                    Case "BLN"
                        ' Boolean conditions write a literal 1 or 0 instead of a parameter, so no
                        ' @pN is added for these rows.
                        If fgCond.GetData(lRow, 2) = True Then
                            strSQL += "AND " & fgCond.GetData(lRow, 3) & fgCond.GetData(lRow, 1) & "" & "1 "
                        Else
                            strSQL += "AND " & fgCond.GetData(lRow, 3) & fgCond.GetData(lRow, 1) & "" & "0 "
                        End If
                    Case "DTT"
                        strSQL += "AND " & fgCond.GetData(lRow, 3) & fgCond.GetData(lRow, 1) & strParam & " "
                        ' Dates are passed as yyyyMMdd strings, for example 2 March 2024 becomes
                        ' "20240302".
                        cmdComm.Parameters.AddWithValue(strParam, Format(fgCond.GetData(lRow, 2), "yyyyMMdd"))

                End Select
            Next

            cmdComm.CommandText = strSQL

            Try

                dtAdapter.SelectCommand = cmdComm
                dtAdapter.Fill(dtTable)

                fgRep.DataSource = dtTable
                ' Runs after binding, without clearing, so the captions and hidden columns are
                ' re-applied to the bound columns.
                ConfiguraReporte(False)

                fgRep.AutoSizeCols()

            Catch exError As Exception
                MessageBox.Show(exError.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' The connection is closed whether the fill succeeds or fails.
                sqlConn.Close()
            End Try

        End If

    End Sub

    Private Sub biExcel_Click(sender As Object, e As EventArgs) Handles biExcel.Click

        sfdExportar.RestoreDirectory = True
        sfdExportar.FilterIndex = 1
        sfdExportar.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdExportar.AddExtension = True
        If sfdExportar.ShowDialog() <> DialogResult.OK Then Exit Sub

        If Len(sfdExportar.FileName) > 0 Then
            ' IncludeFixedCells also writes the header row, so the sheet carries the column
            ' captions.
            fgRep.SaveExcel(sfdExportar.FileName, "Reporte Utilidad Eventos", FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se exportó correctamente!", "ARCHIVO EXPORTADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub biCerrar_Click(sender As Object, e As EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

End Class
