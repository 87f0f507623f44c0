Imports System.Data.SqlClient

''' <summary>
''' Form for choosing an event. It shows the events for agency dblAgSel whose Responsables column
''' contains strUsrEmail, either as a flat grid or as a tree. Double-clicking an event stores its ID
''' in dblConEveId and closes the form with DialogResult OK.
''' </summary>
Public Class frmEventoListado

#Region " Variables Globales "
    ''' <summary>
    ''' Table filled by the background worker and bound to the grid. It is reused on every reload
    ''' and must be emptied first through ConfiguraListado(True), because SqlDataAdapter.Fill
    ''' appends rows to a table that already has data.
    ''' </summary>
    Private dtObj As New DataTable
    ''' <summary>
    ''' Extra SQL text appended right after the email test in both the grid query and the tree
    ''' query, so it must read as a continuation of a WHERE clause. The search button resets it,
    ''' while refresh keeps the last value.
    ''' </summary>
    Private strCondicion As String = ""
    ''' <summary>
    ''' Key of the producto_catalogo row to use. Set it through CatId before the form loads, since
    ''' Load reads it at once.
    ''' </summary>
    Private dblCatId As Double = 0
    ''' <summary>
    ''' Base SELECT for the grid, read from the catalog row. DoWork splices the agency, email and
    ''' search filters into it.
    ''' </summary>
    Private strQryListado As String = ""
    Private strTabla As String = ""
    ''' <summary>
    ''' Kept False during Load so that radio-button CheckedChanged events raised while the form
    ''' opens do not start loads of their own.
    ''' </summary>
    Private bHabilitarBusqueda As Boolean = False
#End Region

#Region " Propiedades "
    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal value As Double)
            dblCatId = value
        End Set
    End Property
#End Region

#Region " Procedimientos y Funciones "
    ''' <summary>
    ''' DatosCatalogo must run before Listado because the worker builds its query from
    ''' strQryListado. Redraw stays off until RunWorkerCompleted turns it back on.
    ''' </summary>
    Private Sub frmCatalogoListado_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bHabilitarBusqueda = False
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        Control.CheckForIllegalCrossThreadCalls = False
        Control.CheckForIllegalCrossThreadCalls = False
        Call DatosCatalogo()
        fgListado.Redraw = False
        Call Listado()
        bHabilitarBusqueda = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the catalog row for the current product, language and CatId into the query, title,
    ''' search label and table fields. If several rows match, the last one read wins. If none match,
    ''' the fields keep their previous values. Errors appear in a message box, and the connection is
    ''' closed afterwards.
    ''' </summary>
    Private Sub DatosCatalogo()
        Dim cnCat As SqlConnection = DbConn()
        If cnCat IsNot Nothing Then
            Dim cmCat As New SqlCommand
            Dim strSQL As String = ""
            cmCat.Connection = cnCat
            Dim drCat As SqlDataReader

            strSQL = "SELECT * FROM producto_catalogo "
            strSQL += "WHERE "
            strSQL &= "producto_id = " & dblProducto & " AND "
            strSQL &= "idioma_id = " & dblIdiomaSel & " AND "
            strSQL &= "productocat_id = " & CatId

            cmCat.CommandText = strSQL

            Try
                'Ejecutar
                drCat = cmCat.ExecuteReader
                While drCat.Read
                    ' A NULL column makes this CType throw, and the Catch below reports it.
                    strQryListado = CType(drCat("productocat_query"), String)
                    Me.Text = CType(drCat("productocat_nombre_modulo"), String)
                    lblBuscar.Text = CType(drCat("productocat_buscar"), String)
                    strTabla = CType(drCat("productocat_tabla"), String)
                End While
                drCat.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            cnCat.Close()
        End If
    End Sub

    ''' <summary>
    ''' With bLimpiar True it empties the table and unbinds the grid before a reload. With False it
    ''' only resizes the columns to their contents.
    ''' </summary>
    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            dtObj.Clear()
            fgListado.DataSource = Nothing
        End If

        fgListado.AutoSizeCols()

    End Sub

#End Region

#Region " Eventos "
    ''' <summary>
    ''' Clicks are ignored while the worker runs, because RunWorkerAsync on a busy BackgroundWorker
    ''' throws.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        If bgwListado.IsBusy Then Exit Sub
        strCondicion = ""
        If dtObj IsNot Nothing Then
            If txtBusqueda.Text.Length > 0 Then
                fgListado.Redraw = False
                ' The condition is built from dtObj before ConfiguraListado clears it. Empty
                ' search text takes the other branch with strCondicion left as "", which gives an
                ' unfiltered reload.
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
    ''' Initial load, started from Load once the catalog query is known.
    ''' </summary>
    Private Sub Listado()
        If bgwListado.IsBusy Then bgwListado.CancelAsync()
        Call ConfiguraListado(True)
        bgwListado.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Switches to the grid and reloads it, unless a load is already running.
    ''' </summary>
    Private Sub rbListado_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbListado.CheckedChanged
        If rbListado.Checked And bHabilitarBusqueda Then
            fgListado.Visible = True
            tvListado.Visible = False
            If bgwListado.IsBusy Then Exit Sub
            Call ConfiguraListado(True)
            bgwListado.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Builds the tree on the UI thread as Capturado Por, then Año, then Mes, then event. The query
    ''' sorts rows by the same keys, so a group node is added only when its value differs from the
    ''' previous row's. Sorting by [Número Mes] instead of the month text keeps months in numeric
    ''' order.
    ''' </summary>
    Private Sub rbExplorador_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbExplorador.CheckedChanged
        If rbExplorador.Checked And bHabilitarBusqueda Then
            fgListado.Visible = False
            tvListado.Visible = True
            Dim cnObj As SqlConnection = DbConn()
            If cnObj IsNot Nothing Then
                Dim cmObj As New SqlCommand
                Dim strSQL As String = ""
                cmObj.Connection = cnObj
                Dim drObj As SqlDataReader

                strSQL = ""
                strSQL = "SELECT "
                strSQL &= "[Capturado Por]"
                strSQL &= ",[Año]"
                strSQL &= ",[Mes]"
                strSQL &= ",([File Evento] + ' - ' + [Nombre Evento]) AS evento"
                strSQL &= ",[ID Evento] "
                strSQL &= "FROM "
                strSQL &= "ecoviewListadoEvento "
                strSQL &= "WHERE "
                strSQL &= "[ID Agencia] = " & dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " "
                strSQL &= "ORDER BY "
                strSQL &= "[Capturado Por]"
                strSQL &= ",[Año]"
                strSQL &= ",[Número Mes]"
                strSQL &= ",([File Evento] + ' - ' + [Nombre Evento])"
                cmObj.CommandText = strSQL
                cmObj.Parameters.AddWithValue("@UsrEmail", If(strUsrEmail, ""))
                Try
                    'Ejecutar
                    drObj = cmObj.ExecuteReader
                    'Se crea la estructura del Treeview
                    Dim trnCapturo As TreeNode
                    Dim trnAño As TreeNode
                    Dim trnMes As TreeNode
                    Dim trnEvento As TreeNode
                    Dim strCapturo As String = ""
                    Dim strAño As String = ""
                    Dim strMes As String = ""

                    tvListado.Nodes.Clear()
                    While drObj.Read
                        ' Each new parent resets the child trackers, so equal text under a new
                        ' parent still gets its own node. For example, rows (P,Y1,M,e1),
                        ' (P,Y1,M,e2), (P,Y2,M,e3) give P>Y1>M>{e1,e2} and P>Y2>M>{e3}.
                        If strCapturo <> drObj("Capturado Por") Then
                            trnCapturo = tvListado.Nodes.Add(drObj("Capturado Por"))
                            ' Group nodes get an empty Tag, and the double-click handler uses that
                            ' to ignore them.
                            trnCapturo.Tag = ""
                            trnCapturo.SelectedImageIndex = 0
                            strCapturo = CType(drObj("Capturado Por"), String)
                            strAño = ""
                            strMes = ""
                        End If
                        If strAño <> CType(drObj("Año"), String) AndAlso trnCapturo IsNot Nothing Then
                            trnAño = trnCapturo.Nodes.Add(CType(drObj("Año"), String))
                            trnAño.Tag = ""
                            trnAño.SelectedImageIndex = 0
                            strAño = CType(drObj("Año"), String)
                            strMes = ""
                        End If
                        If strMes <> CType(drObj("Mes"), String) AndAlso trnAño IsNot Nothing Then
                            trnMes = trnAño.Nodes.Add(CType(drObj("Mes"), String))
                            trnMes.Tag = ""
                            trnMes.SelectedImageIndex = 0
                            strMes = CType(drObj("Mes"), String)
                        End If
                        If trnMes IsNot Nothing Then
                            ' Leaf nodes use image 1 while group nodes use 0. The Tag holds the
                            ' event ID that the double-click reads.
                            trnEvento = trnMes.Nodes.Add(CType(drObj("evento"), String), CType(drObj("evento"), String), 1, 1)
                            trnEvento.Tag = CType(drObj("ID Evento"), String)
                        End If

                    End While
                    drObj.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                cnObj.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and only queries in grid mode. In tree mode it leaves dtObj empty,
    ''' and RunWorkerCompleted rebuilds the tree instead.
    ''' </summary>
    Private Sub bgwListado_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwListado.DoWork
        Dim cnObj As SqlConnection = DbConn()
        If cnObj IsNot Nothing Then
            Dim cmObj As New SqlCommand
            Dim strSQL As String = ""
            cmObj.Connection = cnObj
            Dim daObj As New SqlDataAdapter
            'Construimos la consulta, existe la posibilidad de no tener filtros aplicados 
            strSQL = ""

            If rbListado.Checked = True Then
                strSQL = strQryListado
                cmObj.CommandText = strSQL
                'Verificamos si tiene cláusula WHERE
                If InStr(strSQL, "WHERE") > 0 Then
                    If InStr(strSQL, "ORDER BY") > 0 Then
                        strSQL = Mid(strSQL, 1, InStr(strSQL, "ORDER BY") - 1) & " AND [ID Agencia] = " & dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " " & Mid(strSQL, InStr(strSQL, "ORDER BY"))
                    Else
                        strSQL += " AND [ID Agencia] = " & dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion
                    End If
                Else
                    If InStr(strSQL, "ORDER BY") > 0 Then
                        strSQL = Mid(strSQL, 1, InStr(strSQL, "ORDER BY") - 1) & " WHERE [ID Agencia] = " & dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " " & Mid(strSQL, InStr(strSQL, "ORDER BY"))
                    Else
                        strSQL += " WHERE [ID Agencia] = " & dblAgSel & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion
                    End If
                End If
                cmObj.CommandText = strSQL
                cmObj.Parameters.AddWithValue("@UsrEmail", If(strUsrEmail, ""))
                Try
                    daObj.SelectCommand = cmObj
                    daObj.Fill(dtObj)
                Catch ex As Exception
                    ' The exception is returned through e.Result rather than thrown, so
                    ' RunWorkerCompleted can show it on the UI thread.
                    e.Result = ex
                End Try
            End If
            cnObj.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the table, highlights rows, and restores drawing. In tree mode it also rebuilds the
    ''' tree, which is how search and refresh reach the tree view.
    ''' </summary>
    Private Sub bgwListado_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwListado.RunWorkerCompleted
        If TypeOf e.Result Is Exception Then MsgBox(CType(e.Result, Exception).Message)
        fgListado.DataSource = dtObj

        'Aplicando estilo al renglon 
        Dim iRow As Integer
        Dim rgStyle As C1.Win.C1FlexGrid.CellRange
        ' Row 0 is the header, so data rows start at 1. Any row whose grid column 6 equals
        ' "CANCELADO" gets CustomStyle1 across every column.
        For iRow = 1 To fgListado.Rows.Count - 1
            If fgListado.GetData(iRow, 6) = "CANCELADO" Then
                rgStyle = New C1.Win.C1FlexGrid.CellRange
                rgStyle = fgListado.GetCellRange(iRow, 0, iRow, fgListado.Cols.Count - 1)
                rgStyle.Style = fgListado.Styles.Item("CustomStyle1")
            End If
        Next
        ConfiguraListado(False)
        fgListado.AutoSizeCols()
        fgListado.Redraw = True
        If rbExplorador.Checked Then Call rbExplorador_CheckedChanged(sender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Reloads with the current strCondicion, so the last search filter stays in force.
    ''' </summary>
    Private Sub biActualizar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biActualizar.Click
        If bgwListado.IsBusy Then Exit Sub
        fgListado.Redraw = False
        Call ConfiguraListado(True)
        bgwListado.RunWorkerAsync()
    End Sub

#Region " Listado General "
    ''' <summary>
    ''' Ignored while loading because the table is being refilled. Row 0 is the header. Column 0 of
    ''' the selected row is converted to Double and stored in dblConEveId for the caller to read
    ''' after the OK result.
    ''' </summary>
    Private Sub fgListado_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgListado.DoubleClick
        If Not bgwListado.IsBusy Then
            If fgListado.Row > 0 Then
                dblConEveId = CType(fgListado.GetData(fgListado.Row, 0), Double)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub
#End Region


#Region " Listado Explorador "
    Private Sub tvListado_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvListado.NodeMouseDoubleClick
        If Not bgwListado.IsBusy Then
            If e.Node IsNot Nothing Then
                ' Only event leaves carry a non-empty Tag, so double-clicking a capturer, year or
                ' month node does nothing.
                If e.Node.Tag.ToString.Length > 0 Then
                    dblConEveId = CType(e.Node.Tag, Double)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        End If
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Closes without setting DialogResult to OK and leaves dblConEveId as it was.
    ''' </summary>
    Private Sub biCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub
End Class
