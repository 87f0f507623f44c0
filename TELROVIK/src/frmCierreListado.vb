Imports System.ComponentModel
Imports C1.Win.C1FlexGrid

Public Class frmCierreListado
    ''' <summary>
    ''' Filled on the worker thread and bound to the grid only after completion; cleared before each
    ''' run so results never pile up across reloads.
    ''' </summary>
    Private dtObj As New DataTable
    ''' <summary>
    ''' SQL fragment appended after the agency/email filter in both the grid and tree queries; empty
    ''' means no extra filter.
    ''' </summary>
    Private strCondicion As String = ""
    Private dblCatId As Double = 0
    Private strQryListado As String = ""
    Private strTabla As String = ""
    ''' <summary>
    ''' Stays False during Load so radio-button change events raised then do not start a listing or
    ''' tree load.
    ''' </summary>
    Private bHabilitarBusqueda As Boolean = False
    ''' <summary>
    ''' Set when a reload is requested while the worker is busy; the completion handler consumes it
    ''' and starts one more run, so several requests during a run collapse into one.
    ''' </summary>
    Private bRecargar As Boolean = False
    ''' <summary>
    ''' Snapshot of rbListado.Checked taken on the UI thread before the worker starts; when False,
    ''' DoWork runs no query and leaves e.Result as Nothing, so completion binds nothing.
    ''' </summary>
    Private bListadoActivo As Boolean = False

    ''' <summary>
    ''' Must be set before the form loads, because Load uses it to select the catalog row.
    ''' </summary>
    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal value As Double)
            dblCatId = value
        End Set
    End Property

    ''' <summary>
    ''' The catalog must be read before Listado because the worker uses strQryListado; Redraw is
    ''' switched off here and only switched back on in RunWorkerCompleted.
    ''' </summary>
    Private Sub frmCierreListado_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bHabilitarBusqueda = False
        Cursor = Cursors.WaitCursor
        WindowState = FormWindowState.Maximized
        Control.CheckForIllegalCrossThreadCalls = False
        Control.CheckForIllegalCrossThreadCalls = False
        DatosCatalogo()
        fgListado.Redraw = False
        Listado()
        ' The cursor is restored as soon as the worker starts, not when the data arrives.
        bHabilitarBusqueda = True
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the catalog row matching product, language and CatId; if several match, the last one's
    ''' values win, and if none match the fields keep their defaults.
    ''' </summary>
    Private Sub DatosCatalogo()
        Dim cnn As SqlClient.SqlConnection = DbConn()
        If Not cnn Is Nothing Then
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = cnn
            Dim dr As SqlClient.SqlDataReader
            Dim sQuery As String = ""

            sQuery = "SELECT * FROM producto_catalogo "
            sQuery &= "WHERE "
            sQuery &= "producto_id = @ProductoId AND "
            sQuery &= "idioma_id = @IdiomaId AND "
            sQuery &= "productocat_id = @CatId"
            cmd.CommandText = sQuery
            cmd.Parameters.AddWithValue("@ProductoId", dblProducto)
            cmd.Parameters.AddWithValue("@IdiomaId", dblIdiomaSel)
            cmd.Parameters.AddWithValue("@CatId", CatId)
            Try
                dr = cmd.ExecuteReader
                Do While dr.Read()
                    strQryListado = dr("productocat_query")
                    Me.Text = dr("productocat_nombre_modulo")
                    lblBuscar.Text = dr("productocat_buscar")
                    strTabla = dr("productocat_tabla")
                Loop
                dr.Close()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' With bLimpiar True it empties the table and detaches the grid before a run; with False it
    ''' only retitles. Column i of dtObj is assumed to sit at grid column i, and an empty
    ''' description keeps the existing caption.
    ''' </summary>
    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            dtObj.Clear()
            fgListado.DataSource = Nothing
        End If

        'Título de Columnas
        If Not dtObj Is Nothing Then
            Dim dc As DataColumn
            Dim sTitulo As String
            Dim iPos As Integer = 0
            For Each dc In dtObj.Columns
                sTitulo = DescripcionColumna(strTabla, dc.ColumnName)
                If sTitulo.Length > 0 Then
                    fgListado.Cols(iPos).Caption = sTitulo
                End If
                iPos += 1
            Next
        End If

        fgListado.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Non-empty text builds a condition from dtObj's columns; empty text clears the condition so
    ''' the reload returns everything.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        strCondicion = ""
        If Not dtObj Is Nothing Then
            If txtBuscar.Text.Length > 0 Then
                fgListado.Redraw = False
                strCondicion = CondicionBusqueda(dtObj, txtBuscar.Text)
                IniciarListado()
            Else
                fgListado.Redraw = False
                IniciarListado()
            End If
        End If
    End Sub

    Private Sub Listado()
        IniciarListado()
    End Sub

    ''' <summary>
    ''' Single entry point for grid reloads; clearing happens only when the worker is idle, since
    ''' DoWork writes into dtObj.
    ''' </summary>
    Private Sub IniciarListado()
        If bgwListado.IsBusy Then
            bRecargar = True
        Else
            ConfiguraListado(True)
            bListadoActivo = rbListado.Checked
            bgwListado.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Switching back to the grid view always reloads it with the current condition.
    ''' </summary>
    Private Sub rbListado_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbListado.CheckedChanged
        If rbListado.Checked And bHabilitarBusqueda Then
            fgListado.Visible = True
            tvListado.Visible = False
            IniciarListado()
        End If
    End Sub

    ''' <summary>
    ''' The tree is rebuilt synchronously on the UI thread each time the explorer is selected, using
    ''' the same agency, email and search filter as the grid.
    ''' </summary>
    Private Sub rbExplorador_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbExplorador.CheckedChanged
        If rbExplorador.Checked And bHabilitarBusqueda Then
            fgListado.Visible = False
            tvListado.Visible = True

            'Cargar Nodos            
            Dim cnn As SqlClient.SqlConnection = DbConn()
            If Not cnn Is Nothing Then
                tvListado.Nodes.Clear()
                Dim cmd As New SqlClient.SqlCommand
                cmd.Connection = cnn
                Dim dr As SqlClient.SqlDataReader
                Dim sQuery As String = ""

                sQuery = "SELECT "
                sQuery &= "[Capturado Por]"
                sQuery &= ",[Año]"
                sQuery &= ",[Mes]"
                sQuery &= ",([File Evento] + ' - ' + [Evento]) AS evento"
                ' Pads the inciso to two digits, e.g. file "A12", inciso 3, sub-event "X" gives
                ' "A12-03 - X", while inciso 12 stays "12".
                sQuery &= ",([File Evento] + '-' + (CASE WHEN LEN(CONVERT(NVARCHAR(2), [Inciso Cotización])) = 1 THEN '0' + CONVERT(NVARCHAR(2), [Inciso Cotización]) ELSE CONVERT(NVARCHAR(2), [Inciso Cotización]) END) + ' - ' + [Sub-Evento]) AS subevento"
                sQuery &= ",[ID Evento]"
                sQuery &= ",[ID Cotización]"
                sQuery &= ",[ID Cierre] "
                sQuery &= "FROM "
                sQuery &= "ecoviewListadoCierre "
                sQuery &= "WHERE "
                sQuery &= "[ID Agencia] = @AgenciaId AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " "
                sQuery &= "ORDER BY "
                sQuery &= "[Capturado Por]"
                sQuery &= ",[Año]"
                ' Sorting by month number keeps months in calendar order; the grouping below
                ' depends on this sort because it only compares each row with the previous one.
                sQuery &= ",[Número Mes]"
                sQuery &= ",([File Evento] + ' - ' + [Evento])"
                sQuery &= ",([File Evento] + '-' + (CASE WHEN LEN(CONVERT(NVARCHAR(2), [Inciso Cotización])) = 1 THEN '0' + CONVERT(NVARCHAR(2), [Inciso Cotización]) ELSE CONVERT(NVARCHAR(2), [Inciso Cotización]) END) + ' - ' + [Sub-Evento])"
                cmd.CommandText = sQuery
                cmd.Parameters.AddWithValue("@AgenciaId", dblAgSel)
                cmd.Parameters.AddWithValue("@UsrEmail", If(strUsrEmail, ""))
                Try
                    dr = cmd.ExecuteReader
                    Dim strUsuario As String = ""
                    Dim strAno As String = ""
                    Dim strMes As String = ""
                    Dim strEvento As String = ""
                    Dim ndUsuario As TreeNode
                    Dim ndAno As TreeNode
                    Dim ndMes As TreeNode
                    Dim ndEvento As TreeNode
                    Dim ndSubevento As TreeNode
                    ' A node is created only when a level's value differs from the previous row;
                    ' resetting the inner trackers on an outer change makes the same month under a
                    ' new year get its own node.
                    Do While dr.Read()
                        'Nuevo usuario
                        If strUsuario <> dr("Capturado Por") Then
                            ndUsuario = tvListado.Nodes.Add(dr("Capturado Por"))
                            ndUsuario.Tag = ""
                            ndUsuario.SelectedImageIndex = 0
                            strUsuario = dr("Capturado Por")
                            strAno = ""
                            strMes = ""
                            strEvento = ""
                        End If

                        'Nuevo año
                        If strAno <> CStr(dr("Año")) Then
                            If Not ndUsuario Is Nothing Then
                                ndAno = ndUsuario.Nodes.Add(CStr(dr("Año")))
                                ndAno.Tag = ""
                                ndAno.SelectedImageIndex = 0
                                strAno = dr("Año")
                                strMes = ""
                                strEvento = ""
                            End If
                        End If

                        'Nuevo mes
                        If strMes <> CStr(dr("Mes")) Then
                            If Not ndAno Is Nothing Then
                                ndMes = ndAno.Nodes.Add(CStr(dr("Mes")))
                                ndMes.Tag = ""
                                ndMes.SelectedImageIndex = 0
                                strMes = dr("Mes")
                                strEvento = ""
                            End If
                        End If

                        If strEvento <> CStr(dr("evento")) Then
                            If Not ndMes Is Nothing Then
                                ' Event and sub-event nodes use their text as key and image
                                ' indexes 1 and 2; grouping nodes keep an empty Tag so
                                ' double-clicking them does nothing.
                                ndEvento = ndMes.Nodes.Add(CStr(dr("evento")), CStr(dr("evento")), 1, 1)
                                ndEvento.Tag = ""
                                ndEvento.SelectedImageIndex = 0
                                strEvento = dr("evento")
                            End If
                        End If

                        'Añadir subevento
                        If Not ndEvento Is Nothing Then
                            ndSubevento = ndEvento.Nodes.Add(CStr(dr("subevento")), CStr(dr("subevento")), 2, 2)
                            ' Packs the IDs as "evento@cotización@cierre", e.g. "15@42@7", which
                            ' tvListado_NodeMouseDoubleClick splits back apart.
                            ndSubevento.Tag = CStr(dr("ID Evento")) & "@" & CStr(dr("ID Cotización")) & "@" & CStr(dr("ID Cierre"))
                        End If

                    Loop
                    dr.Close()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try
                cnn.Close()
            End If

        End If
    End Sub

    Private Sub bgwListado_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwListado.DoWork
        Dim cnn As SqlClient.SqlConnection = DbConn()
        If Not cnn Is Nothing Then
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = cnn
            Dim da As New SqlClient.SqlDataAdapter
            Dim strQuery As String = ""

            If bListadoActivo Then
                strQuery = strQryListado
                cmd.CommandText = strQuery
                If InStr(strQuery, "WHERE") > 0 Then
                    If InStr(strQuery, "ORDER BY") > 0 Then
                        strQuery = Mid(strQuery, 1, InStr(strQuery, "ORDER BY") - 1) & " AND [ID Agencia] = @AgenciaId AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " " & Mid(strQuery, InStr(strQuery, "ORDER BY"))
                    Else
                        strQuery = strQuery & " AND [ID Agencia] = @AgenciaId AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion
                    End If
                Else
                    If InStr(strQuery, "ORDER BY") > 0 Then
                        strQuery = Mid(strQuery, 1, InStr(strQuery, "ORDER BY") - 1) & " WHERE [ID Agencia] = @AgenciaId AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " " & Mid(strQuery, InStr(strQuery, "ORDER BY"))
                    Else
                        strQuery = strQuery & " WHERE [ID Agencia] = @AgenciaId AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion
                    End If
                End If
                cmd.CommandText = strQuery
                cmd.Parameters.AddWithValue("@AgenciaId", dblAgSel)
                cmd.Parameters.AddWithValue("@UsrEmail", If(strUsrEmail, ""))

                Try

                    da.SelectCommand = cmd
                    da.Fill(dtObj)
                    ' True marks success; a failure is stored in Result rather than thrown, so the
                    ' completion handler can show its message.
                    e.Result = True
                Catch ex As Exception
                    e.Result = ex
                End Try
            End If
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' A pending reload takes priority: this run's data is not bound, a new run starts, and Redraw
    ''' stays off until the final run completes.
    ''' </summary>
    Private Sub bgwListado_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwListado.RunWorkerCompleted
        If bRecargar Then
            bRecargar = False
            IniciarListado()
            Return
        End If
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation)
        ElseIf TypeOf e.Result Is Exception Then
            MsgBox(CType(e.Result, Exception).Message, MsgBoxStyle.Exclamation)
        ElseIf e.Result IsNot Nothing Then
            Try
                fgListado.DataSource = dtObj

                'Establecer Formato en Celdas
                Dim i As Integer
                ' Row 0 is the header; rows whose grid column 16 equals "CANCELADO" get
                ' CustomStyle1 across every column, so that style must exist in the grid.
                For i = 1 To fgListado.Rows.Count - 1
                    If fgListado.GetData(i, 16) = "CANCELADO" Then
                        Dim crComment As CellRange = New CellRange()
                        crComment = fgListado.GetCellRange(i, 0, i, fgListado.Cols.Count - 1)
                        crComment.Style = fgListado.Styles("CustomStyle1")
                    End If
                Next
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
        ' Runs on every path, errors included, so captions, sizing and Redraw are always restored.
        ConfiguraListado(False)
        Me.fgListado.AutoSizeCols()
        fgListado.Redraw = True
    End Sub

    Private Sub biActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biActualizar.Click
        fgListado.Redraw = False
        IniciarListado()
    End Sub

    ''' <summary>
    ''' Ignored while the worker is busy or on the header row. Grid columns 0, 1 and 2 are copied
    ''' into dblConEveId, dblConCotId and dblConCierreId, so the catalog query must return those IDs
    ''' first and in that order.
    ''' </summary>
    Private Sub fgListado_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgListado.DoubleClick
        If bgwListado.IsBusy = False Then
            If fgListado.Row > 0 Then
                dblConEveId = fgListado.GetData(fgListado.Row, 0)
                dblConCotId = fgListado.GetData(fgListado.Row, 1)
                dblConCierreId = fgListado.GetData(fgListado.Row, 2)
                DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only nodes with a non-empty Tag react. The Tag is split at the first '@' and then again:
    ''' "15@42@7" gives 15, leaving "42@7", which gives 42 and 7. Each piece is converted implicitly
    ''' to Double.
    ''' </summary>
    Private Sub tvListado_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvListado.NodeMouseDoubleClick
        If bgwListado.IsBusy = False Then
            If Not e.Node Is Nothing Then
                If e.Node.Tag.ToString.Length > 0 Then
                    Dim strDatos As String = ""
                    dblConEveId = Mid(e.Node.Tag, 1, InStr(e.Node.Tag, "@") - 1)
                    strDatos = Mid(e.Node.Tag, InStr(e.Node.Tag, "@") + 1)
                    dblConCotId = Mid(strDatos, 1, InStr(strDatos, "@") - 1)
                    dblConCierreId = Mid(strDatos, InStr(strDatos, "@") + 1)
                    DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult to OK, so the caller receives no selection.
    ''' </summary>
    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub
End Class
