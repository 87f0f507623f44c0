''' <summary>
''' Lets the user pick a quotation for the selected agency, either from a grid or from a tree, and
''' hands the chosen event and quotation IDs back through fields in modTELROVIK. On load, the year
''' combo is filled first. Next, the catalog row chosen by CatId, product and language supplies the
''' base listing query, the window title, the search label and the table name. Last, the grid is
''' filled on a BackgroundWorker. DoWork adds filters for agency, user email, year, approved-only
''' status and search to the catalog query and fills dtObj. RunWorkerCompleted binds the grid,
''' highlights cancelled rows and renames columns. Callers must set CatId and SoloAprobadas before
''' the form loads, because both the catalog lookup and the queries read them.
''' </summary>
Public Class frmCotizacionListado
    ''' <summary>
    ''' One table is kept across refreshes: ConfiguraListado(True) empties it, DoWork fills it on
    ''' the worker thread and RunWorkerCompleted binds it to the grid.
    ''' </summary>
    Private dtObj As New DataTable

    ''' <summary>
    ''' SQL fragment placed directly after the other conditions in both the grid and the tree
    ''' queries, so it must carry its own leading connector; an empty string adds no filter.
    ''' </summary>
    Private strCondicion As String = ""

    ''' <summary>
    ''' When True, both the grid and the tree queries add [Estatus] = 'APROBADA'.
    ''' </summary>
    Private bSoloAprobadas As Boolean = False

    ''' <summary>
    ''' Matched against productocat_id to pick the catalog row that configures this form.
    ''' </summary>
    Private dblCatId As Double = 0

    ''' <summary>
    ''' Base grid query read from the catalog; DoWork appends the runtime filters to it.
    ''' </summary>
    Private strQryListado As String = ""
    ''' <summary>
    ''' Catalog table name passed to DescripcionColumna to look up column captions.
    ''' </summary>
    Private strTabla As String = ""
    ''' <summary>
    ''' Stays False until Load finishes, so radio button events fired during setup don't start
    ''' queries.
    ''' </summary>
    Private bHabilitarBusqueda As Boolean = False

    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(Value As Double)
            dblCatId = Value
        End Set
    End Property


    Public Property SoloAprobadas() As Boolean
        Get
            Return bSoloAprobadas
        End Get
        Set(bValue As Boolean)
            bSoloAprobadas = bValue
        End Set
    End Property

    ''' <summary>
    ''' The order matters: DoWork reads the year from cmbAnio and the query from strQryListado, so
    ''' Anios and DatosCatalogo must run before Listado.
    ''' </summary>
    Private Sub frmCotizacionListado_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ''VARIABLES
        bHabilitarBusqueda = False

        ''ESTILO
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        ' CheckForIllegalCrossThreadCalls is a shared Control property, so turning it off affects
        ' every control in the process, not only this form.
        CheckForIllegalCrossThreadCalls = False
        CheckForIllegalCrossThreadCalls = False

        ''FILTROS
        Call Anios()

        ''CONFIGURACION DE CATALOGO
        Call DatosCatalogo()

        ''DATOS
        fgListado.Redraw = False
        ' Redraw stays off until RunWorkerCompleted turns it back on after binding.
        Call Listado()

        ' Set as soon as the worker has started, not when it finishes; the radio handlers guard
        ' against a running worker with IsBusy instead.
        bHabilitarBusqueda = True

        ''ESTILO
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the year combo with the distinct years of [Fecha Inicia] for the agency, then puts the
    ''' current year in its text. The text is set even when that year has no quotations, in which
    ''' case the first grid load returns no rows.
    ''' </summary>
    Private Sub Anios()
        ' The binding must be removed before Items.Clear, because the item list can't be changed
        ' while DataSource is set.
        cmbAnio.DataSource = Nothing
        cmbAnio.Items.Clear()
        cmbAnio.Text = ""

        ' When DbConn returns Nothing, the combo is left empty and the later year filter becomes
        ' 0.
        Dim cnn As SqlClient.SqlConnection = modTELROVIK.DbConn()
        If (Not cnn Is Nothing) Then
            Dim strQry As String = "SELECT DISTINCT YEAR([Fecha Inicia]) AS anio FROM [dbo].[ecoviewListadoCotizacion] "
            strQry += "WHERE "
            strQry += "[ID Agencia] = " & modTELROVIK.dblAgSel

            Dim cmd As New SqlClient.SqlCommand(strQry, cnn)

            Dim adp As New SqlClient.SqlDataAdapter()
            adp.SelectCommand = cmd

            Dim ds = New DataSet()
            adp.Fill(ds, "Anios")

            cmbAnio.ValueMember = "anio"
            cmbAnio.DisplayMember = "anio"
            cmbAnio.DataSource = ds.Tables("Anios")

            cmbAnio.Text = Year(Now)

            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads the catalog row for the product, language and CatId. If several rows match, the last
    ''' one read wins. If none match, the fields keep their defaults and strQryListado stays empty.
    ''' </summary>
    Private Sub DatosCatalogo()
        Dim cnn As SqlClient.SqlConnection = modTELROVIK.DbConn()

        Dim drMenu As SqlClient.SqlDataReader
        If (Not cnn Is Nothing) Then
            Dim sqlComm As New SqlClient.SqlCommand()
            sqlComm.Connection = cnn

            Dim strQuery As String = ""
            strQuery = "SELECT * FROM producto_catalogo "
            strQuery += "WHERE "
            strQuery += "producto_id = " & modTELROVIK.dblProducto & " AND "
            strQuery += "idioma_id = " & modTELROVIK.dblIdiomaSel & " AND "
            strQuery += "productocat_id = " & Me.CatId

            sqlComm.CommandText = strQuery

            Try

                drMenu = sqlComm.ExecuteReader()

                While drMenu.Read()
                    ' Each column is converted implicitly to String; a DBNull value throws, and
                    ' the Catch below shows the message instead.
                    strQryListado = drMenu("productocat_query")

                    Me.Text = drMenu("productocat_nombre_modulo")

                    lblBuscar.Text = drMenu("productocat_buscar")

                    strTabla = drMenu("productocat_tabla")
                End While

                drMenu.Close()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' With bLimpiar True, the rows are emptied (the columns are kept) and the grid is unbound
    ''' before a refresh. Then the k-th data column's caption is written to grid column k, so this
    ''' relies on the grid columns lining up one-to-one with dtObj. RunWorkerCompleted calls it with
    ''' False after rebinding, so the captions land on the bound columns.
    ''' </summary>
    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)
        If (bLimpiar) Then
            dtObj.Clear()
            fgListado.DataSource = Nothing
        End If

        If (Not dtObj Is Nothing) Then
            Dim i As Integer = 0
            For Each dcObj As DataColumn In dtObj.Columns
                Dim strColummDesc As String = modTELROVIK.DescripcionColumna(strTabla, dcObj.ColumnName)

                ' An empty description leaves the column showing its database name.
                If (strColummDesc.Length > 0) Then
                    fgListado.Cols(i).Caption = strColummDesc
                End If

                i += 1
            Next
        End If

        fgListado.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Ignored while the worker runs. Non-empty search text builds a new condition; empty text
    ''' resets strCondicion, which removes the filter.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnBuscar.Click
        If (Not bgwListado.IsBusy) Then
            strCondicion = ""

            If (Not dtObj Is Nothing) Then
                If (txtBusqueda.Text.Length > 0) Then
                    fgListado.Redraw = False

                    ' CondicionBusqueda receives dtObj, whose columns come from the previous fill;
                    ' emptying the rows afterwards keeps those columns.
                    strCondicion = modTELROVIK.CondicionBusqueda(dtObj, txtBusqueda.Text)

                    Call ConfiguraListado(True)

                    bgwListado.RunWorkerAsync()
                Else
                    fgListado.Redraw = False

                    Call ConfiguraListado(True)

                    bgwListado.RunWorkerAsync()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Called from Load, when the worker has not yet been started.
    ''' </summary>
    Private Sub Listado()
        If (bgwListado.IsBusy) Then
            bgwListado.CancelAsync()
        End If

        Call ConfiguraListado(True)

        bgwListado.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Shows the grid and reloads it. If the worker is already running, the grid is shown without a
    ''' new load.
    ''' </summary>
    Private Sub rbListado_CheckedChanged(sender As Object, e As System.EventArgs) Handles rbListado.CheckedChanged
        If (rbListado.Checked = True And bHabilitarBusqueda = True) Then
            fgListado.Visible = True
            tvListado.Visible = False

            ''DATOS
            If (bgwListado.IsBusy) Then
                Return
            End If

            Call ConfiguraListado(True)

            bgwListado.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Builds the tree on the UI thread with its own query. It uses the same agency, email, search
    ''' and approved filters as the grid, but no year filter. It sorts by [Número Mes] while showing
    ''' [Mes], so months appear in calendar order.
    ''' </summary>
    Private Sub rbExplorador_CheckedChanged(sender As Object, e As System.EventArgs) Handles rbExplorador.CheckedChanged
        If (rbExplorador.Checked = True And bHabilitarBusqueda = True) Then
            fgListado.Visible = False
            tvListado.Visible = True

            Dim cnn As SqlClient.SqlConnection = modTELROVIK.DbConn()
            If (Not cnn Is Nothing) Then
                Dim sqlComm As New SqlClient.SqlCommand()
                sqlComm.Connection = cnn

                Dim strQry As String = ""
                strQry = "SELECT "
                strQry += "[Capturado Por]"
                strQry += ",[Año]"
                strQry += ",[Mes]"
                strQry += ",([File Evento] + ' - ' + [Evento]) AS evento"
                ' Zero-pads the inciso to two digits: file "E100", inciso 3 and sub-event "Hotel"
                ' give "E100-03 - Hotel"; inciso 12 gives "E100-12 - Hotel".
                strQry += ",([File Evento] + '-' + (CASE WHEN LEN(CONVERT(NVARCHAR(2), [Inciso Cotización])) = 1 THEN '0' + CONVERT(NVARCHAR(2), [Inciso Cotización]) ELSE CONVERT(NVARCHAR(2), [Inciso Cotización]) END) + ' - ' + [Sub-Evento]) AS subevento"
                strQry += ",[ID Evento] "
                strQry += ",[ID Cotización] "
                strQry += "FROM "
                strQry += "ecoviewListadoCotizacion "
                strQry += "WHERE "
                ' CHARINDEX > 0 keeps rows whose [Responsables] text contains the user's email
                ' anywhere in it.
                strQry += "[ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " "
                If (Me.SoloAprobadas = True) Then
                    strQry += "AND [Estatus] = 'APROBADA' "
                End If
                strQry += "ORDER BY "
                strQry += "[Capturado Por]"
                strQry += ",[Año]"
                strQry += ",[Número Mes]"
                strQry += ",([File Evento] + ' - ' + [Evento])"
                strQry += ",([File Evento] + '-' + (CASE WHEN LEN(CONVERT(NVARCHAR(2), [Inciso Cotización])) = 1 THEN '0' + CONVERT(NVARCHAR(2), [Inciso Cotización]) ELSE CONVERT(NVARCHAR(2), [Inciso Cotización]) END) + ' - ' + [Sub-Evento])"

                sqlComm.CommandText = strQry
                ' A Nothing email is replaced by "" so the parameter always has a value.
                sqlComm.Parameters.AddWithValue("@UsrEmail", If(modTELROVIK.strUsrEmail, ""))

                Try
                    Dim drLista As SqlClient.SqlDataReader
                    drLista = sqlComm.ExecuteReader()

                    tvListado.Nodes.Clear()

                    Dim strCapturo As String = ""
                    Dim ndCapturo As TreeNode
                    Dim strAnio As String = ""
                    Dim ndAnio As TreeNode
                    Dim strMes As String = ""
                    Dim ndMes As TreeNode
                    Dim strEvento As String = ""
                    Dim ndEvento As TreeNode
                    Dim ndSubEvento As TreeNode

                    ' Groups rows into a tree of capturer > year > month > event > sub-event,
                    ' which only works because ORDER BY keeps each group's rows together. Each
                    ' level remembers its current key, and a change at one level resets the keys
                    ' below it. Example: rows (A,2023,Enero,E1), (A,2023,Enero,E1),
                    ' (A,2024,Enero,E1) produce two leaves under 2023 > Enero > E1, then new 2024,
                    ' Enero and E1 nodes.
                    While (drLista.Read)
                        If (strCapturo <> drLista("Capturado Por")) Then
                            ''ESCRIBIMOS LOS DATOS PRINCIPALES
                            ndCapturo = tvListado.Nodes.Add(drLista("Capturado Por"))
                            ndCapturo.Tag = ""
                            ndCapturo.SelectedImageIndex = 0

                            strCapturo = drLista("Capturado Por")
                            strAnio = ""
                            strMes = ""
                            strEvento = ""
                        End If

                        If (strAnio <> CStr(drLista("Año")) And Not ndCapturo Is Nothing) Then
                            ''ESCRIBIMOS LOS DATOS PRINCIPALES
                            ndAnio = ndCapturo.Nodes.Add(CStr(drLista("Año")))
                            ndAnio.Tag = ""
                            ndAnio.SelectedImageIndex = 0

                            strAnio = drLista("Año")
                            strMes = ""
                            strEvento = ""
                        End If

                        If (strMes <> CStr(drLista("Mes")) And Not ndAnio Is Nothing) Then
                            ''ESCRIBIMOS LOS DATOS PRINCIPALES
                            ndMes = ndAnio.Nodes.Add(CStr(drLista("Mes")))
                            ndMes.Tag = ""
                            ndMes.SelectedImageIndex = 0

                            strMes = drLista("Mes")
                            strEvento = ""
                        End If

                        If (strEvento <> CStr(drLista("evento")) And Not ndMes Is Nothing) Then
                            ''ESCRIBIMOS LOS DATOS PRINCIPALES
                            ndEvento = ndMes.Nodes.Add(CStr(drLista("evento")), CStr(drLista("evento")), 1, 1)
                            ndEvento.Tag = ""
                            ndEvento.SelectedImageIndex = 0

                            strEvento = drLista("evento")
                        End If

                        If (Not ndEvento Is Nothing) Then
                            ''ESCRIBIMOS LOS DATOS PRINCIPALES
                            ndSubEvento = ndEvento.Nodes.Add(CStr(drLista("subevento")), CStr(drLista("subevento")), 2, 2)
                            ' Leaves carry "eventId@quotationId", which the tree double-click
                            ' handler splits. Group nodes get an empty Tag so double-clicks on
                            ' them are ignored.
                            ndSubEvento.Tag = CStr(drLista("ID Evento")) & "@" & CStr(drLista("ID Cotización"))
                        End If
                    End While

                    drLista.Close()
                Catch ex As Exception
                    Dim strError As String = ex.Message

                    MessageBox.Show(strError, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                cnn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and reads the combo and the radio button through Me.Invoke. Val
    ''' turns the year text into a number, so "2024" gives 2024, while empty or non-numeric text
    ''' gives "0" and matches no rows.
    ''' </summary>
    Private Sub bgwListado_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwListado.DoWork
        Dim cnn As SqlClient.SqlConnection = modTELROVIK.DbConn()
        If (Not cnn Is Nothing) Then
            Dim sqlComm As New SqlClient.SqlCommand()
            sqlComm.Connection = cnn

            Dim sdaLista As New SqlClient.SqlDataAdapter()

            Dim strQry As String = ""
            Dim strAnioSel As String = CStr(Val(Me.Invoke(New Func(Of String)(Function() cmbAnio.Text))))
            ' Fills only in grid mode; in tree mode dtObj stays empty from the earlier clear.
            If (CBool(Me.Invoke(New Func(Of Boolean)(Function() rbListado.Checked)))) Then
                strQry = strQryListado

                sqlComm.CommandText = strQry

                ' Puts the filters into the catalog query in one of four ways, depending on
                ' whether it already has WHERE and ORDER BY. The filters go before ORDER BY,
                ' starting with AND or WHERE as needed. The match is case-sensitive, so lowercase
                ' "where" is not detected. Example: "SELECT * FROM v WHERE x=1 ORDER BY y" becomes
                ' "SELECT * FROM v WHERE x=1  AND [ID Agencia] = … ORDER BY y".
                If (InStr(strQry, "WHERE", CompareMethod.Binary) > 0) Then
                    If (InStr(strQry, "ORDER BY", CompareMethod.Binary) > 0) Then
                        If (SoloAprobadas = True) Then
                            ' Mid is 1-based: Mid(s, 1, p - 1) is the text before ORDER BY, and
                            ' Mid(s, p) is ORDER BY through the end.
                            strQry = Mid(strQry, 1, InStr(strQry, "ORDER BY", CompareMethod.Binary) - 1) & " AND [ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 AND [Estatus] = 'APROBADA' AND YEAR([Fecha Inicia]) = " & strAnioSel & " " & strCondicion & " " & Mid(strQry, InStr(strQry, "ORDER BY", CompareMethod.Binary))
                        Else
                            strQry = Mid(strQry, 1, InStr(strQry, "ORDER BY", CompareMethod.Binary) - 1) & " AND [ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 AND YEAR([Fecha Inicia]) = " & strAnioSel & " " & strCondicion & " " & Mid(strQry, InStr(strQry, "ORDER BY", CompareMethod.Binary))
                        End If
                    Else
                        If (SoloAprobadas = True) Then
                            strQry = strQry & " AND [ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 AND [Estatus] = 'APROBADA' AND YEAR([Fecha Inicia]) = " & strAnioSel & " " & strCondicion
                        Else
                            strQry = strQry & " AND [ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 AND YEAR([Fecha Inicia]) = " & strAnioSel & " " & strCondicion
                        End If
                    End If
                Else
                    If (InStr(strQry, "ORDER BY", CompareMethod.Binary) > 0) Then
                        If (SoloAprobadas = True) Then
                            strQry = Mid(strQry, 1, InStr(strQry, "ORDER BY", CompareMethod.Binary) - 1) & " WHERE [ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 AND [Estatus] = 'APROBADA' AND YEAR([Fecha Inicia]) = " & strAnioSel & " " & strCondicion & " " & Mid(strQry, InStr(strQry, "ORDER BY", CompareMethod.Binary))
                        Else
                            strQry = Mid(strQry, 1, InStr(strQry, "ORDER BY", CompareMethod.Binary) - 1) & " WHERE [ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 AND YEAR([Fecha Inicia]) = " & strAnioSel & " " & strCondicion & " " & Mid(strQry, InStr(strQry, "ORDER BY", CompareMethod.Binary))
                        End If
                    Else
                        If (SoloAprobadas = True) Then
                            strQry = strQry & " WHERE [ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 AND [Estatus] = 'APROBADA' AND YEAR([Fecha Inicia]) = " & strAnioSel & " " & strCondicion
                        Else
                            strQry = strQry & " WHERE [ID Agencia] = " & modTELROVIK.dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 AND YEAR([Fecha Inicia]) = " & strAnioSel & " " & strCondicion
                        End If
                    End If
                End If

                sqlComm.CommandText = strQry
                sqlComm.Parameters.AddWithValue("@UsrEmail", If(modTELROVIK.strUsrEmail, ""))

                Try
                    sdaLista.SelectCommand = sqlComm
                    ' Fill appends to dtObj, which was emptied beforehand; on the first fill it
                    ' also creates the columns from the result set.
                    sdaLista.Fill(dtObj)
                Catch ex As Exception
                    Dim strError As String = ex.Message

                    ' The error is returned as a string result rather than thrown, so e.Error
                    ' stays Nothing and the completed handler shows the message.
                    e.Result = strError
                End Try
            End If

            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. Rows whose grid column 15 reads "CANCELADA" get
    ''' CustomStyle1, so this depends on the column order of the catalog query; the loop starts at 1
    ''' to skip the header row.
    ''' </summary>
    Private Sub bgwListado_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwListado.RunWorkerCompleted
        Try
            fgListado.DataSource = dtObj

            Dim rCancelado As C1.Win.C1FlexGrid.CellRange
            For i As Integer = 1 To fgListado.Rows.Count - 1
                If (fgListado.GetData(i, 15) = "CANCELADA") Then
                    rCancelado = Nothing
                    rCancelado = fgListado.GetCellRange(i, 0, i, fgListado.Cols.Count - 1)
                    rCancelado.Style = fgListado.Styles("CustomStyle1")
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' A string result can only come from the failed Fill in DoWork.
        If (e.Error Is Nothing AndAlso Not e.Cancelled AndAlso TypeOf e.Result Is String) Then
            MessageBox.Show(CStr(e.Result), "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' Applies the captions to the freshly bound columns without clearing the data.
        Call ConfiguraListado(False)

        fgListado.AutoSizeCols()

        ' Turns drawing back on, undoing the Redraw = False set before each RunWorkerAsync.
        fgListado.Redraw = True
    End Sub

    ''' <summary>
    ''' A refresh is skipped while a load is running, because RunWorkerAsync can't start a busy
    ''' worker.
    ''' </summary>
    Private Sub tsbActualizar_Click(sender As System.Object, e As System.EventArgs) Handles biActualizar.Click
        If (bgwListado.IsBusy) Then
            Return
        End If

        fgListado.Redraw = False
        Call ConfiguraListado(True)

        bgwListado.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Row 0 is the header. Grid columns 0, 1 and 6 are read as event ID, quotation ID and name,
    ''' which depends on the catalog query's column order. The caller reads these module fields
    ''' after DialogResult.OK.
    ''' </summary>
    Private Sub fgListado_DoubleClick(sender As System.Object, e As System.EventArgs) Handles fgListado.DoubleClick
        If (Not bgwListado.IsBusy) Then
            If (fgListado.Row > 0) Then
                modTELROVIK.dblConEveId = fgListado.GetData(fgListado.Row, 0)
                modTELROVIK.dblConCotId = fgListado.GetData(fgListado.Row, 1)

                modTELROVIK.strConCotNombre = fgListado.GetData(fgListado.Row, 6)

                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub tvListado_NodeMouseDoubleClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvListado.NodeMouseDoubleClick
        If (Not bgwListado.IsBusy) Then
            If (Not e.Node Is Nothing) Then
                If (e.Node.Tag.ToString.Length > 0) Then
                    ' Splits the leaf Tag at "@", so "15@204" gives event 15 and quotation 204,
                    ' converted implicitly to Double. strConCotNombre is not set on this path and
                    ' keeps its earlier value.
                    modTELROVIK.dblConEveId = Mid(e.Node.Tag, 1, InStr(e.Node.Tag, "@", CompareMethod.Binary) - 1)
                    modTELROVIK.dblConCotId = Mid(e.Node.Tag, InStr(e.Node.Tag, "@", CompareMethod.Binary) + 1)

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub biExcel_Click(sender As System.Object, e As System.EventArgs) Handles biExcel.Click
        sfdExportar.RestoreDirectory = True
        sfdExportar.FilterIndex = 1
        sfdExportar.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdExportar.AddExtension = True
        If sfdExportar.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdExportar.FileName) > 0 Then
            ' Writes the grid, including the fixed header cells, to a sheet named "Listado
            ' Eventos".
            fgListado.SaveExcel(sfdExportar.FileName, "Listado Eventos", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)

            MessageBox.Show("El archivo se exportó correctamente!", "ARCHIVO EXPORTADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub biCerrar_Click(sender As System.Object, e As System.EventArgs) Handles biCerrar.Click
        ' Closes without setting DialogResult, so a caller using ShowDialog gets Cancel.
        Me.Close()
    End Sub
End Class
