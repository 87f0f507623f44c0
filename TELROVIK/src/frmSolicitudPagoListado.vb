Imports System.Data.SqlClient

''' <summary>
''' Field comment: holds the rows of the current listing. The background worker fills it, and the
''' grid is bound to it when the work completes. It is cleared before each refill, so Fill never
''' adds rows on top of an older result.
''' </summary>
Public Class frmSolicitudPagoListado
    Dim dtObj As New DataTable
    ''' <summary>
    ''' Field comment: extra SQL text built by CondicionBusqueda from the search box. It is appended
    ''' after the fixed filters in both the worker query and the explorer query. It is reset to
    ''' empty on each search click, so an empty search box removes the filter.
    ''' </summary>
    Dim strCondicion As String = ""
    ''' <summary>
    ''' Field comment: the catalog id selects the catalog row whose stored query, search label and
    ''' table name this form uses. Event and quotation ids restrict the listing rows.
    ''' </summary>
    Dim dblCatId As Double = 0
    Dim dblEveId As Double = 0
    Dim dblCotId As Double = 0
    ''' <summary>
    ''' Field comment: base listing SQL read from the catalog row. DoWork splices the agency, event,
    ''' quotation and responsible filters into it on every run.
    ''' </summary>
    Dim strQryListado As String = ""
    ''' <summary>
    ''' Field comment: table name passed to DescripcionColumna to look up column captions.
    ''' </summary>
    Dim strTabla As String = ""
    ''' <summary>
    ''' Field comment: stays False during Load so that radio button change events raised while the
    ''' form starts do not trigger extra loads. It becomes True only after the first Listado call.
    ''' </summary>
    Dim bHabilitarBusqueda As Boolean = False

    ''' <summary>
    ''' CatId, EveId and CotId must be set before the form loads. Load reads CatId right away, and
    ''' every worker run reads EveId and CotId.
    ''' </summary>
    Public Property CatId() As Double
        Get
            CatId = dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property

    Public Property EveId() As Double
        Get
            EveId = dblEveId
        End Get
        Set(ByVal Value As Double)
            dblEveId = Value
        End Set
    End Property

    Public Property CotId() As Double
        Get
            CotId = dblCotId
        End Get
        Set(ByVal Value As Double)
            dblCotId = Value
        End Set
    End Property

    ''' <summary>
    ''' Order matters here. DatosCatalogo must fill strQryListado and strTabla before Listado starts
    ''' the worker, which uses both. Redraw stays off until RunWorkerCompleted turns it back on.
    ''' </summary>
    Private Sub frmSolicitudPagoListado_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bHabilitarBusqueda = False
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        DatosCatalogo()
        Me.fgListado.Redraw = False
        Listado()
        bHabilitarBusqueda = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the catalog row for the current product, language and CatId. Each row read overwrites
    ''' the three values, so with several matches the last one wins. With no match, the query, label
    ''' and table name keep their earlier values. Errors are shown in a message box, and the
    ''' connection is closed in either case.
    ''' </summary>
    Private Sub DatosCatalogo()
        Dim DbConn As SqlConnection = modTELROVIK.DbConn()

        If Not DbConn Is Nothing Then
            Dim DbCommand As New SqlCommand
            DbCommand.Connection = DbConn

            Dim DbReader As SqlDataReader
            Dim strCmd As String = ""

            strCmd = "SELECT * FROM producto_catalogo "
            strCmd = strCmd & "WHERE "
            strCmd = strCmd & "producto_id = " & dblProducto & " AND "
            strCmd = strCmd & "idioma_id = " & dblIdiomaSel & " AND "
            strCmd = strCmd & "productocat_id = " & Me.CatId
            DbCommand.CommandText = strCmd

            Try
                DbReader = DbCommand.ExecuteReader()
                Do While DbReader.Read()
                    strQryListado = DbReader("productocat_query")
                    lblBuscar.Text = DbReader("productocat_buscar")
                    strTabla = DbReader("productocat_tabla")
                Loop
                DbReader.Close()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            DbConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Column captions are set by position: the n-th DataColumn of dtObj names grid column n. For
    ''' example, the third table column sets fgListado.Cols(2).Caption. Columns for which
    ''' DescripcionColumna returns an empty string keep their default caption.
    ''' </summary>
    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)
        'Recibe un valor lógico que en "TRUE" vacia el grid del listado, y si es "FALSE" da formato de titulos y anchos de columnas.
        If bLimpiar = True Then
            dtObj.Clear()
            fgListado.DataSource = Nothing
        End If

        'Código para dar formato de titulos y anchos de columnas.
        'Recorremos cada columna de la tabla para las columnas que nos interesan y les colocamos los titulos correspondientes.
        If Not dtObj Is Nothing Then
            Dim intCol As Integer = 0
            For Each dtCol As DataColumn In dtObj.Columns
                Dim strDesc As String
                strDesc = modTELROVIK.DescripcionColumna(Me.strTabla, dtCol.ColumnName)
                'Ponemos titulo y formato a solo las columnas que sean necesarias:
                If strDesc.Length > 0 Then
                    fgListado.Cols(intCol).Caption = strDesc
                End If
                intCol = intCol + 1
            Next
        End If
        'Ajustamos el tamaño de las columnas al titulo:
        fgListado.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Clicks are ignored while the worker runs, because RunWorkerAsync throws on a busy
    ''' BackgroundWorker. Both branches clear the grid and reload. With an empty search box,
    ''' strCondicion stays empty and the full list is shown.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        If bgwListado.IsBusy Then Exit Sub
        strCondicion = ""
        If Not dtObj Is Nothing Then
            If txtBusqueda.Text.Length > 0 Then
                Me.fgListado.Redraw = False
                'Si el usuario desea hacer una búsqueda filtramos el datable:
                strCondicion = modTELROVIK.CondicionBusqueda(dtObj, txtBusqueda.Text)
                'Comenzamos el "BackGroundWorker" para llenar el listado:
                ConfiguraListado(True)
                bgwListado.RunWorkerAsync()
            Else
                Me.fgListado.Redraw = False
                ConfiguraListado(True)
                bgwListado.RunWorkerAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called only from Load, to do the first fill of the grid.
    ''' </summary>
    Private Sub Listado()
        If bgwListado.IsBusy Then bgwListado.CancelAsync()
        ConfiguraListado(True)
        'Comenzamos el "BackGroundWorker" para llenar el listado:
        bgwListado.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Switching to the list view shows the grid, hides the tree, and reloads the table with the
    ''' current strCondicion.
    ''' </summary>
    Private Sub rbListado_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbListado.CheckedChanged
        If rbListado.Checked = True And bHabilitarBusqueda = True Then
            Me.fgListado.Visible = True
            Me.tvListado.Visible = False
            'Comenzamos el "BackGroundWorker" para llenar el listado:
            If bgwListado.IsBusy Then Exit Sub
            ConfiguraListado(True)
            bgwListado.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Builds the explorer tree synchronously on the UI thread. The levels are user name, year,
    ''' month, event and sub-event. The ORDER BY follows the same nesting, so rows that share a
    ''' parent arrive one after another.
    ''' </summary>
    Private Sub rbExplorador_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbExplorador.CheckedChanged
        If rbExplorador.Checked = True And bHabilitarBusqueda = True Then
            Me.fgListado.Visible = False
            Me.tvListado.Visible = True

            Dim DbConn As SqlConnection = modTELROVIK.DbConn()

            If Not DbConn Is Nothing Then
                Dim DbCommand As New SqlCommand
                DbCommand.Connection = DbConn

                Dim DbReader As SqlDataReader
                Dim strCmd As String = ""

                strCmd = "SELECT "
                strCmd += "b.ageusr_nombre"
                strCmd += ",YEAR(c.cot_fecha) AS anio"
                strCmd += ",DATENAME(month, c.cot_fecha) AS mes"
                strCmd += ",(a.evento_file + ' - ' + a.evento_nombre) AS evento"
                ' Sub-event label. The inciso is padded to two digits: 5 becomes 05, while 12
                ' stays 12.
                strCmd += ",(c.cot_file + '-' + (CASE WHEN LEN(CONVERT(NVARCHAR(2), c.cot_inciso)) = 1 THEN '0' + CONVERT(NVARCHAR(2), c.cot_inciso) ELSE CONVERT(NVARCHAR(2), c.cot_inciso) END) + ' - ' + c.cot_nombre_evento) AS subevento"
                strCmd += ",c.evento_id "
                strCmd += ",c.cot_id "
                strCmd += "FROM "
                strCmd += "telrovik_agencia_evento a, "
                strCmd += "agencia_usuario b, "
                strCmd += "telrovik_agencia_evento_cotizacion c "
                strCmd += "WHERE "
                strCmd += "c.agencia_id = a.agencia_id AND "
                strCmd += "c.evento_id = a.evento_id AND "
                strCmd += "c.agencia_id = b.agencia_id AND "
                strCmd += "c.ageusr_email = b.ageusr_email AND "
                ' strCondicion is placed right after the email filter. So it is either empty or
                ' begins with its own conjunction.
                strCmd += "c.agencia_id = " & dblAgSel & " AND " & "c.ageusr_email = @email " & strCondicion & " "
                strCmd += "ORDER BY "
                strCmd += "b.ageusr_nombre"
                strCmd += ",YEAR(c.cot_fecha)"
                ' Sorting by MONTH rather than by the DATENAME label keeps the months in calendar
                ' order instead of alphabetical order.
                strCmd += ",MONTH(c.cot_fecha)"
                strCmd += ",(a.evento_file + ' - ' + a.evento_nombre)"
                strCmd += ",(c.cot_file + '-' + (CASE WHEN LEN(CONVERT(NVARCHAR(2), c.cot_inciso)) = 1 THEN '0' + CONVERT(NVARCHAR(2), c.cot_inciso) ELSE CONVERT(NVARCHAR(2), c.cot_inciso) END) + ' - ' + c.cot_nombre_evento)"
                DbCommand.CommandText = strCmd
                ' When strUsrEmail is Nothing, an empty string is sent in its place, so the
                ' parameter always carries a value.
                DbCommand.Parameters.AddWithValue("@email", If(strUsrEmail, ""))

                Dim nodRaiz As TreeNode
                Dim strRaiz As String

                Dim nodAnio As TreeNode
                Dim strAnio As String

                Dim nodMes As TreeNode
                Dim strMes As String

                Dim nodEveNis As TreeNode
                Dim strEveNis As String

                Dim nodSubEve As TreeNode

                Try
                    DbReader = DbCommand.ExecuteReader()
                    ' The tree is cleared only after the query has run. If ExecuteReader throws,
                    ' the old tree stays as it was.
                    tvListado.Nodes.Clear()

                    strRaiz = ""
                    strAnio = ""
                    strMes = ""
                    strEveNis = ""
                    ' Control-break loop. When a level's value changes, a new node is added, and
                    ' the tracker of the level below is reset. That forces a new child even if the
                    ' value repeats. For example, January under a new year gets its own node,
                    ' because strMes was reset when the year changed.
                    Do While DbReader.Read()
                        If strRaiz <> DbReader("ageusr_nombre") Then
                            nodRaiz = tvListado.Nodes.Add(DbReader("ageusr_nombre"))
                            nodRaiz.Tag = ""
                            nodRaiz.SelectedImageIndex = 0
                            strRaiz = DbReader("ageusr_nombre")
                            strAnio = ""
                        End If
                        If strAnio <> CStr(DbReader("anio")) Then
                            If Not nodRaiz Is Nothing Then
                                nodAnio = nodRaiz.Nodes.Add(CStr(DbReader("anio")))
                                nodAnio.Tag = ""
                                nodAnio.SelectedImageIndex = 0
                                strAnio = DbReader("anio")
                                strMes = ""
                            End If
                        End If
                        If strMes <> CStr(DbReader("mes")) Then
                            If Not nodAnio Is Nothing Then
                                nodMes = nodAnio.Nodes.Add(CStr(DbReader("mes")))
                                nodMes.Tag = ""
                                nodMes.SelectedImageIndex = 0
                                strMes = DbReader("mes")
                                strEveNis = ""
                            End If
                        End If
                        If strEveNis <> CStr(DbReader("evento")) Then
                            If Not nodMes Is Nothing Then
                                ' The overload takes key, text, image index and selected image
                                ' index. The selected image is then overridden to 0.
                                nodEveNis = nodMes.Nodes.Add(DbReader("evento"), DbReader("evento"), 1, 1)
                                nodEveNis.Tag = ""
                                nodEveNis.SelectedImageIndex = 0
                                strEveNis = DbReader("evento")
                            End If
                        End If
                        ' Every row becomes a leaf holding the ids. Group nodes carry an empty
                        ' Tag, so the double-click handler ignores them.
                        If Not nodEveNis Is Nothing Then
                            nodSubEve = nodEveNis.Nodes.Add(DbReader("subevento"), DbReader("subevento"), 2, 2)
                            ' For example, evento_id 12 and cot_id 7 give the Tag "12@7".
                            nodSubEve.Tag = CStr(DbReader("evento_id")) & "@" & CStr(DbReader("cot_id"))
                        End If
                    Loop
                    DbReader.Close()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                DbConn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and fills dtObj only when the list view is selected. Any exception
    ''' is stored in e.Result instead of being raised, and RunWorkerCompleted reports it.
    ''' </summary>
    Private Sub bgwListado_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwListado.DoWork
        Dim DbConn As SqlConnection = modTELROVIK.DbConn()

        If Not DbConn Is Nothing Then
            Dim DbCommand As New SqlCommand
            DbCommand.Connection = DbConn

            Dim DbData As New SqlDataAdapter
            Dim strCmd As String = ""

            'Ejecutamos la llamada a los productos del catalogo:
            If rbListado.Checked = True Then
                ' InStr finds the first occurrence of the literal text. For "SELECT ... WHERE x=1
                ' ORDER BY y", everything before ORDER BY is kept, the new AND filters are added,
                ' and "ORDER BY y" is appended again. CHARINDEX keeps only rows whose Responsables
                ' text contains the user's email anywhere.
                strCmd = strQryListado
                DbCommand.CommandText = strCmd

                'Validaciones dependiendo del listado SQL:
                If InStr(strCmd, "WHERE") > 0 Then
                    'Si hay la clausula "WHERE", validamos que además tiene ORDER BY al final o que no lo tenga.
                    If InStr(strCmd, "ORDER BY") > 0 Then
                        '".....................WHERE....ORDER BY....."
                        strCmd = Mid(strCmd, 1, InStr(strCmd, "ORDER BY") - 1) & " AND [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & Me.EveId & " AND [ID Cotización] = " & Me.CotId & " AND CHARINDEX(@email, [Responsables]) > 0 " & strCondicion & " " & Mid(strCmd, InStr(strCmd, "ORDER BY"))
                    Else
                        '".....................WHERE....."
                        strCmd = strCmd & " AND [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & Me.EveId & " AND [ID Cotización] = " & Me.CotId & " AND CHARINDEX(@email, [Responsables]) > 0 " & strCondicion
                    End If
                Else
                    'Si no hay "WHERE", validamos que por lo menos haya un "ORDER BY" en la consulta SQL.
                    If InStr(strCmd, "ORDER BY") > 0 Then
                        '".....................ORDER BY....."
                        strCmd = Mid(strCmd, 1, InStr(strCmd, "ORDER BY") - 1) & " WHERE [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & Me.EveId & " AND [ID Cotización] = " & Me.CotId & " AND CHARINDEX(@email, [Responsables]) > 0 " & strCondicion & " " & Mid(strCmd, InStr(strCmd, "ORDER BY"))
                    Else
                        '".....................SIN WHERE - SIN ORDER BY....."
                        strCmd = strCmd & " WHERE [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & Me.EveId & " AND [ID Cotización] = " & Me.CotId & " AND CHARINDEX(@email, [Responsables]) > 0 " & strCondicion
                    End If
                End If
                DbCommand.CommandText = strCmd
                ' The parameter is added after the final text is built. The same @email
                ' placeholder appears in all four query forms.
                DbCommand.Parameters.AddWithValue("@email", If(strUsrEmail, ""))

                Try
                    'Ejecutamos y llenamos el DataTable para mostrar en forma de listado las cotizaciones de la agencia:
                    DbData.SelectCommand = DbCommand
                    ' Fill adds rows to dtObj. That table was emptied by ConfiguraListado(True)
                    ' before each start of the worker.
                    DbData.Fill(dtObj)
                Catch ex As Exception
                    ' Passing the exception as the result lets the UI thread show it after the
                    ' work ends.
                    e.Result = ex
                End Try
            End If
            DbConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. It binds the table, colors rows whose fifteenth column
    ''' (index 14) reads CANCELADA, sets captions and turns painting back on.
    ''' </summary>
    Private Sub bgwListado_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwListado.RunWorkerCompleted
        If TypeOf e.Result Is Exception Then MessageBox.Show(CType(e.Result, Exception).Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        fgListado.DataSource = (dtObj)

        'Ponemos color de fila para casos de cancelados:
        Dim intRow As Integer
        ' Starts at 1 to skip the header row. With an empty table, Rows.Count is 1 and the loop
        ' does not run.
        For intRow = 1 To (fgListado.Rows.Count - 1)
            'Si la columna 15 contiene "CANCELADA" marcamos la fila con color:
            If fgListado.GetData(intRow, 14) = "CANCELADA" Then
                Dim crCelda As New C1.Win.C1FlexGrid.CellRange
                ' The range spans every column of the row, so the whole row takes the grid's
                ' CustomStyle1 style.
                crCelda = fgListado.GetCellRange(intRow, 0, intRow, fgListado.Cols.Count - 1)
                crCelda.Style = fgListado.Styles("CustomStyle1")
            End If
        Next
        'Para dar formato de titulos y anchos de columnas después de haber llenado el listado en el grid:
        ConfiguraListado(False)
        fgListado.AutoSizeCols()
        ' Pairs with the Redraw = False set before each worker start, including the one in Load.
        fgListado.Redraw = True
    End Sub

    ''' <summary>
    ''' A refresh keeps the current strCondicion, so an active search filter still applies.
    ''' </summary>
    Private Sub tsbActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbActualizar.Click
        If bgwListado.IsBusy Then Exit Sub
        Me.fgListado.Redraw = False
        'Comenzamos el "BackGroundWorker" para llenar el listado:
        ConfiguraListado(True)
        bgwListado.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Saves the grid as shown, headers included, into a sheet named Solicitudes de Pago.
    ''' AddExtension appends .xls when the user types no extension.
    ''' </summary>
    Private Sub tsbExportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExportar.Click
        'Primero configuramos las propiedades del filtro a mostrar en el diálogo:
        sfdExportar.RestoreDirectory = True
        sfdExportar.FilterIndex = 1
        sfdExportar.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdExportar.AddExtension = True
        'Mostramos el diálogo "Guardar Archivo", que nos permite elegir al usuario el directorio y archivo a exportar:
        'Validamos que el usuario realmente haya elegido un nombre de archivo y proceder:
        If sfdExportar.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdExportar.FileName) > 0 Then
            'Exportamos el reporte desde el listado:
            fgListado.SaveExcel(sfdExportar.FileName, "Solicitudes de Pago", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)

            'Mostramos mensaje de éxito en la exportación:
            MessageBox.Show("El archivo se exportó correctamente!", "ARCHIVO EXPORTADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Copies the event, quotation and payment request ids of the current row into the shared
    ''' variables, then closes with OK so the caller can read them. Row 0 is the header and is
    ''' skipped. Clicks are ignored while the worker runs.
    ''' </summary>
    Private Sub fgListado_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgListado.DoubleClick
        'Las columnas 0, 1 y 2 del grid de listados contienen los "ID" del evento, la cotización y la solicitud de pago.
        If Not bgwListado.IsBusy Then
            If Me.fgListado.Row > 0 Then
                dblConEveId = Me.fgListado.GetData(Me.fgListado.Row, 0)
                dblConCotId = Me.fgListado.GetData(Me.fgListado.Row, 1)
                dblConSolPagId = Me.fgListado.GetData(Me.fgListado.Row, 2)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub tvListado_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvListado.NodeMouseDoubleClick
        If Not bgwListado.IsBusy Then
            If Not e.Node Is Nothing Then
                'El "Tag" del TreeView contiene el "ID" del evento y de la cotización separados por "@".
                If e.Node.Tag.ToString.Length > 0 Then
                    ' For the Tag "12@7", InStr returns 3. Mid(1, 2) gives "12" for the event, and
                    ' Mid from 4 gives "7" for the quotation. Both convert implicitly to Double.
                    ' This path leaves dblConSolPagId unchanged.
                    dblConEveId = Mid(e.Node.Tag, 1, InStr(e.Node.Tag, "@") - 1)
                    dblConCotId = Mid(e.Node.Tag, InStr(e.Node.Tag, "@") + 1)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub
End Class
