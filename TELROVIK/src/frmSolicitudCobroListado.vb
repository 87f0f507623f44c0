Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Public Class frmSolicitudCobroListado

    ''' <summary>
    ''' Shared result table: the worker fills it, the grid binds to it on completion, and every
    ''' reload clears its rows first. Because only rows are cleared, the column schema from the
    ''' first fill is reused by later fills and by the caption loop.
    ''' </summary>
    Dim dtObj As New DataTable
    ''' <summary>
    ''' Extra SQL text appended to both the grid query and the tree query. It is set only by
    ''' btnBuscar, so Actualizar and the radio switches reuse the last search filter until a new
    ''' search replaces it.
    ''' </summary>
    Dim strCondicion As String = ""

    ''' <summary>
    ''' CatId picks the catalog row read at load; EveId and CotId become fixed equality filters on
    ''' the grid query.
    ''' </summary>
    Dim dblCatId As Double = 0
    Dim dblEveId As Double = 0
    Dim dblCotId As Double = 0

    ''' <summary>
    ''' Base listing query and source table name, both read from the catalog row. strTabla is used
    ''' only to look up column captions.
    ''' </summary>
    Dim strQryListado As String = ""
    Dim strTabla As String = ""

    ''' <summary>
    ''' Stays False during Load so the radio handlers do not start a second load while the form is
    ''' initialising.
    ''' </summary>
    Dim bHabilitarBusqueda As Boolean = False

    ''' <summary>
    ''' Must be set before the form loads, because Load reads it immediately in DatosCatalogo.
    ''' </summary>
    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal value As Double)
            dblCatId = value
        End Set
    End Property
    Public Property EveId() As Double
        Get
            Return dblEveId
        End Get
        Set(ByVal value As Double)
            dblEveId = value
        End Set
    End Property
    Public Property CotId() As Double
        Get
            Return dblCotId
        End Get
        Set(ByVal value As Double)
            dblCotId = value
        End Set
    End Property


    ''' <summary>
    ''' The order matters: DatosCatalogo must fill strQryListado before Listado starts the worker,
    ''' otherwise the worker would run an empty query.
    ''' </summary>
    Private Sub frmSolicitudCobroListado_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        bHabilitarBusqueda = False

        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        '================================================================================================
        'Cross threading = Muy lento
        Control.CheckForIllegalCrossThreadCalls = False
        '================================================================================================

        '================================================================================================
        Control.CheckForIllegalCrossThreadCalls = False
        '================================================================================================

        'Datos del catálogo
        Call DatosCatalogo()

        ' Painting stays off until bgwListado_RunWorkerCompleted turns Redraw back on after
        ' binding and styling.
        fgListado.Redraw = False
        Call Listado()

        ' From here on, toggling the radio buttons reloads the grid or rebuilds the tree.
        bHabilitarBusqueda = True

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reads the catalog entry for the current product, language and CatId. If several rows match,
    ''' the last one read wins; if none match, the query, caption and table stay empty strings.
    ''' </summary>
    Private Sub DatosCatalogo()
        Dim cnn As SqlConnection = DbConn()
        If cnn IsNot Nothing Then
            Dim cmd As New SqlCommand
            cmd.Connection = cnn
            Dim dtr As SqlDataReader
            Dim strSQL As String = ""
            strSQL = "SELECT * FROM producto_catalogo "
            strSQL += "WHERE "
            strSQL += "producto_id = " & dblProducto & " AND "
            strSQL += "idioma_id = " & dblIdiomaSel & " AND "
            strSQL += "productocat_id = " & CatId
            cmd.CommandText = strSQL
            Try
                dtr = cmd.ExecuteReader()
                While dtr.Read
                    strQryListado = CStr(dtr("productocat_query"))
                    lblBuscar.Text = CStr(dtr("productocat_buscar"))
                    strTabla = CStr(dtr("productocat_tabla"))
                End While
                dtr.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            cnn.Close()
        End If
    End Sub


    ''' <summary>
    ''' Called with True before each load to drop the old rows and unbind the grid, and with False
    ''' after binding to apply captions. Captions are matched by position: DataTable column n sets
    ''' grid column n, counting from 0. A column keeps its default caption when DescripcionColumna
    ''' returns an empty string.
    ''' </summary>
    Private Sub ConfiguraListado(bLimpiar As Boolean)

        If bLimpiar = True Then
            dtObj.Clear()
            fgListado.DataSource = Nothing
        End If

        If dtObj IsNot Nothing Then
            Dim inCol As Integer
            Dim dc As DataColumn
            For Each dc In dtObj.Columns
                Dim strDescrip As String = DescripcionColumna(strTabla, dc.ColumnName)
                If strDescrip.Length > 0 Then
                    fgListado.Cols(inCol).Caption = strDescrip
                End If
                inCol += 1
            Next
        End If

        fgListado.AutoSizeCols()

    End Sub


    Private Sub btnBuscar_Click(sender As Object, e As System.EventArgs) Handles btnBuscar.Click
        ' RunWorkerAsync raises an exception if the worker is already running, so a click during a
        ' load is ignored.
        If bgwListado.IsBusy Then Exit Sub

        strCondicion = ""

        If dtObj IsNot Nothing Then
            If txtBusqueda.Text.Length > 0 Then
                fgListado.Redraw = False
                ' The condition is built from dtObj's current columns and the typed text. An empty
                ' text box leaves strCondicion empty, so the reload returns the unfiltered list.
                strCondicion = CondicionBusqueda(dtObj, txtBusqueda.Text)
                Call ConfiguraListado(True)
                bgwListado.RunWorkerAsync()
            Else
                fgListado.Redraw = False
                Call ConfiguraListado(True)
                bgwListado.RunWorkerAsync()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Used only for the first load from the Load event.
    ''' </summary>
    Private Sub Listado()

        If bgwListado.IsBusy Then bgwListado.CancelAsync()

        Call ConfiguraListado(True)
        bgwListado.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Switching back to the grid view reloads it with the current strCondicion.
    ''' </summary>
    Private Sub rbListado_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbListado.CheckedChanged
        If rbListado.Checked And bHabilitarBusqueda Then

            fgListado.Visible = True
            tvListado.Visible = False

            If bgwListado.IsBusy Then Exit Sub

            Call ConfiguraListado(True)
            bgwListado.RunWorkerAsync()

        End If
    End Sub

    ''' <summary>
    ''' Builds a read-only tree of user &gt; year &gt; month &gt; event &gt; quotation from the
    ''' agency's quotations for the current user. The tree is rebuilt on every switch to this view
    ''' and is not filled by the background worker.
    ''' </summary>
    Private Sub rbExplorador_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbExplorador.CheckedChanged
        If rbExplorador.Checked And bHabilitarBusqueda Then

            fgListado.Visible = False
            tvListado.Visible = True

            Dim cnn As SqlConnection = DbConn()
            If cnn IsNot Nothing Then
                Dim cmd As New SqlCommand
                cmd.Connection = cnn
                Dim dtr As SqlDataReader
                Dim strSQL As String = ""
                '==================================================================================
                strSQL = "SELECT "
                strSQL += "b.ageusr_nombre"
                strSQL += ",YEAR(c.cot_fecha) AS anio"
                strSQL += ",DATENAME(month, c.cot_fecha) AS mes"
                strSQL += ",(a.evento_file + ' - ' + a.evento_nombre) AS evento"
                ' The item number is padded to two digits. For example, cot_file "A100",
                ' cot_inciso 3 and cot_nombre_evento "Cena" give "A100-03 - Cena", while inciso 12
                ' stays "12".
                strSQL += ",(c.cot_file + '-' + " _
                        & "(CASE WHEN LEN(CONVERT(NVARCHAR(2), c.cot_inciso)) = 1 THEN '0' + CONVERT(NVARCHAR(2), c.cot_inciso) " _
                        & "ELSE CONVERT(NVARCHAR(2), c.cot_inciso) END) + ' - ' + c.cot_nombre_evento) AS subevento"
                strSQL += ",c.evento_id "
                strSQL += ",c.cot_id "
                strSQL += "FROM "
                strSQL += "telrovik_agencia_evento a, "
                strSQL += "agencia_usuario b, "
                strSQL += "telrovik_agencia_evento_cotizacion c "
                strSQL += "WHERE "
                '==================================================================================
                strSQL += "c.agencia_id = a.agencia_id AND "
                strSQL += "c.evento_id = a.evento_id AND "
                strSQL += "c.agencia_id = b.agencia_id AND "
                strSQL += "c.ageusr_email = b.ageusr_email AND "
                '==================================================================================
                strSQL += "c.agencia_id = " & dblAgSel & " AND c.ageusr_email = @usrEmail " & strCondicion & " "
                '==================================================================================
                strSQL += "ORDER BY "
                strSQL += "b.ageusr_nombre"
                strSQL += ",YEAR(c.cot_fecha)"
                strSQL += ",MONTH(c.cot_fecha)"
                strSQL += ",(a.evento_file + ' - ' + a.evento_nombre)"
                strSQL += ",(c.cot_file + '-' + " _
                                & "(CASE WHEN LEN(CONVERT(NVARCHAR(2), c.cot_inciso)) = 1 THEN '0' + CONVERT(NVARCHAR(2), c.cot_inciso) " _
                                & "ELSE CONVERT(NVARCHAR(2), c.cot_inciso) END) + ' - ' + c.cot_nombre_evento)"
                '==================================================================================
                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@usrEmail", strUsrEmail)
                Try
                    dtr = cmd.ExecuteReader()
                    tvListado.Nodes.Clear()

                    ' Last key seen at each level. When a parent changes, the next level's key is
                    ' reset, so the same year or month under a new parent still gets its own node.
                    ' For example, after user A / 2023, user B's 2023 is added again under B.
                    Dim strNodeUsr As String = ""
                    Dim strNodeAnio As String = ""
                    Dim strNodeMes As String = ""
                    Dim strNodeEvento As String = ""

                    While dtr.Read
                        ' These locals have no initializer, so VB keeps their values across loop
                        ' iterations. A row that continues the same user, year or month therefore
                        ' attaches to the node created on an earlier row.
                        Dim nodeUsr As TreeNode
                        Dim nodeAnio As TreeNode
                        Dim nodeMes As TreeNode
                        Dim nodeEvento As TreeNode
                        Dim nodeSubEvento As TreeNode
                        '=========================================================================================
                        If strNodeUsr <> dtr("ageusr_nombre") Then
                            nodeUsr = tvListado.Nodes.Add(dtr("ageusr_nombre"))
                            nodeUsr.Tag = ""
                            nodeUsr.SelectedImageIndex = 0
                            strNodeUsr = CStr(dtr("ageusr_nombre"))
                            strNodeAnio = ""
                        End If
                        '=========================================================================================
                        If strNodeAnio <> CStr(dtr("anio")) Then
                            If nodeUsr IsNot Nothing Then
                                nodeAnio = nodeUsr.Nodes.Add(CStr(dtr("anio")))
                                nodeAnio.Tag = ""
                                nodeAnio.SelectedImageIndex = 0
                                strNodeAnio = CStr(dtr("anio"))
                                strNodeMes = ""
                            End If
                        End If
                        '=========================================================================================
                        If strNodeMes <> CStr(dtr("mes")) Then
                            If nodeAnio IsNot Nothing Then
                                nodeMes = nodeAnio.Nodes.Add(CStr(dtr("mes")))
                                nodeMes.Tag = ""
                                nodeMes.SelectedImageIndex = 0
                                strNodeMes = CStr(dtr("mes"))
                                strNodeEvento = ""
                            End If
                        End If
                        '=========================================================================================
                        If strNodeEvento <> CStr(dtr("evento")) Then
                            If nodeMes IsNot Nothing Then
                                ' The event label serves as both key and text, with image index 1
                                ' when not selected.
                                nodeEvento = nodeMes.Nodes.Add(CStr(dtr("evento")),
                                                                CStr(dtr("evento")),
                                                                1,
                                                                1)
                                nodeEvento.Tag = ""
                                nodeEvento.SelectedImageIndex = 0
                                strNodeEvento = CStr(dtr("evento"))
                            End If
                        End If
                        '=========================================================================================
                        If nodeEvento IsNot Nothing Then
                            ' Each row adds exactly one quotation leaf, with image index 2 when
                            ' not selected.
                            nodeSubEvento = nodeEvento.Nodes.Add(CStr(dtr("subevento")),
                                                                    CStr(dtr("subevento")),
                                                                    2,
                                                                    2)
                            ' The tag encodes "evento_id@cot_id", for example "15@42". All
                            ' grouping nodes get an empty tag, which is how the double-click
                            ' handler tells them apart from leaves.
                            nodeSubEvento.Tag = CStr(dtr("evento_id")) + "@" + CStr(dtr("cot_id"))
                        End If
                        '=========================================================================================
                    End While
                    dtr.Close()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                cnn.Close()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and fills dtObj only while the grid view is selected. The catalog
    ''' query gets agency, event, quotation and responsible-user filters plus strCondicion. These
    ''' are joined with AND if the query already has a WHERE, or with a new WHERE otherwise, and are
    ''' inserted before ORDER BY when one is present.
    ''' </summary>
    Private Sub bgwListado_DoWork(ByVal sender As Object, _
      ByVal e As System.ComponentModel.DoWorkEventArgs) _
      Handles bgwListado.DoWork

        Dim cnn As SqlConnection = DbConn()
        If cnn IsNot Nothing Then
            Dim cmd As New SqlCommand
            cmd.Connection = cnn
            Dim da As New SqlDataAdapter
            Dim strSQL As String = ""

            If rbListado.Checked = True Then
                strSQL = strQryListado
                cmd.CommandText = strSQL
                ' InStr matches the first occurrence anywhere in the text. For example, "SELECT *
                ' FROM v ORDER BY x" becomes "SELECT * FROM v WHERE [ID Agencia] = 3 AND ... ORDER
                ' BY x".
                If InStr(strSQL, "WHERE") > 0 Then
                    If InStr(strSQL, "ORDER BY") > 0 Then
                        strSQL = Mid(strSQL, 1, InStr(strSQL, "ORDER BY") - 1) & _
                                    " AND [ID Agencia] = " & dblAgSel & _
                                        " AND [ID Evento] = " & EveId & _
                                            " AND [ID Cotización] = " & CotId & _
                                            " AND CHARINDEX(@usrEmail, [Responsables]) > 0 " & _
                                            strCondicion & " " & _
                                            Mid(strSQL, InStr(strSQL, "ORDER BY"))
                    Else
                        strSQL = strSQL & " AND [ID Agencia] = " & dblAgSel & _
                                            " AND [ID Evento] = " & EveId & _
                                            " AND [ID Cotización] = " & CotId & _
                                            " AND CHARINDEX(@usrEmail, [Responsables]) > 0 " & _
                                            strCondicion
                    End If
                Else
                    If InStr(strSQL, "ORDER BY") > 0 Then
                        strSQL = Mid(strSQL, 1, InStr(strSQL, "ORDER BY") - 1) & _
                                         " WHERE [ID Agencia] = " & dblAgSel & _
                                             " AND [ID Evento] = " & EveId & _
                                             " AND [ID Cotización] = " & CotId & _
                                             " AND CHARINDEX(@usrEmail, [Responsables]) > 0 " & _
                                             strCondicion & " " & _
                                             Mid(strSQL, InStr(strSQL, "ORDER BY"))
                    Else
                        strSQL = strSQL & " WHERE [ID Agencia] = " & dblAgSel & _
                                             " AND [ID Evento] = " & EveId & _
                                             " AND [ID Cotización] = " & CotId & _
                                             " AND CHARINDEX(@usrEmail, [Responsables]) > 0 " & _
                                             strCondicion
                    End If
                End If
                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@usrEmail", strUsrEmail)
                Try
                    da.SelectCommand = cmd
                    ' Errors are not rethrown; they travel in e.Result, and the completed handler
                    ' reports them on the UI thread.
                    da.Fill(dtObj)
                Catch ex As Exception
                    e.Result = ex
                End Try
            End If
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread once the worker finishes. The grid is rebound even after an error, so
    ''' it shows whatever rows were filled.
    ''' </summary>
    Private Sub bgwListado_RunWorkerCompleted(ByVal sender As Object, _
       ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
       Handles bgwListado.RunWorkerCompleted
        If TypeOf e.Result Is Exception Then MessageBox.Show(CType(e.Result, Exception).Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        fgListado.DataSource = dtObj

        'Para Cada Registro
        For i As Integer = 1 To fgListado.Rows.Count - 1
            If fgListado.GetData(i, 11) = "CANCELADA" Then
                Dim rgFil As CellRange = New CellRange
                ' The range covers every column of row i, so the whole row takes the named style
                ' "CustomStyle1".
                rgFil = fgListado.GetCellRange(i, 0, i, fgListado.Cols.Count - 1)
                rgFil.Style = fgListado.Styles("CustomStyle1")
            End If
        Next

        ' Captions are applied only after binding, because binding resets them. Redraw is then
        ' turned back on, pairing with the False set before the worker started.
        Call ConfiguraListado(False)
        fgListado.AutoSizeCols()

        fgListado.Redraw = True

    End Sub

    ''' <summary>
    ''' Reloads the grid without touching strCondicion, so the last search filter still applies.
    ''' </summary>
    Private Sub tsbActualizar_Click(sender As Object, e As System.EventArgs) Handles tsbActualizar.Click
        If bgwListado.IsBusy Then Exit Sub
        fgListado.Redraw = False
        Call ConfiguraListado(True)
        bgwListado.RunWorkerAsync()
    End Sub


    Private Sub tsbExportar_Click(sender As System.Object, e As System.EventArgs) Handles tsbExportar.Click

        sfdExportar.RestoreDirectory = True
        sfdExportar.FilterIndex = 1
        sfdExportar.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdExportar.AddExtension = True
        If sfdExportar.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdExportar.FileName) > 0 Then
            ' IncludeFixedCells also writes the header row, so the captions set by
            ' ConfiguraListado appear in the sheet.
            fgListado.SaveExcel(sfdExportar.FileName, "Solicitudes de Pago", FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se exportó correctamente!", "ARCHIVO EXPORTADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If


    End Sub

    ''' <summary>
    ''' Returns the selection through dblConEveId, dblConCotId and dblConSolCobId, read from grid
    ''' columns 0, 1 and 2, and closes with DialogResult OK. The header row and clicks during a load
    ''' are ignored.
    ''' </summary>
    Private Sub fgListado_DoubleClick(sender As Object, e As System.EventArgs) Handles fgListado.DoubleClick
        If Not bgwListado.IsBusy Then
            If fgListado.Row > 0 Then
                dblConEveId = CDbl(fgListado.GetData(fgListado.Row, 0))
                dblConCotId = CDbl(fgListado.GetData(fgListado.Row, 1))
                dblConSolCobId = CDbl(fgListado.GetData(fgListado.Row, 2))
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub tvListado_NodeMouseDoubleClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvListado.NodeMouseDoubleClick
        If Not bgwListado.IsBusy Then
            If e.Node IsNot Nothing Then
                ' Only quotation leaves carry a non-empty tag, so double-clicking a grouping node
                ' does nothing.
                If e.Node.Tag.ToString.Length > 0 Then
                    ' Splits the tag at "@": "15@42" gives event 15 and quotation 42. A tree
                    ' selection sets only the event and quotation values, not dblConSolCobId.
                    dblConEveId = CDbl(Mid(CStr(e.Node.Tag), 1, InStr(CStr(e.Node.Tag), "@") - 1))
                    dblConCotId = CDbl(Mid(CStr(e.Node.Tag), InStr(CStr(e.Node.Tag), "@") + 1))
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult OK, so none of the dblCon* values are assigned.
    ''' </summary>
    Private Sub tsbCerrar_Click(sender As Object, e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

End Class
