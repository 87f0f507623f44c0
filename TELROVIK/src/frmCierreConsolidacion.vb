' Lets the user build filter conditions, pick events and closures, and show a consolidated closure
' report for the selected agency. On load, tvFiltros is filled with filterable fields for the
' current product, language and CatId. Dragging a field onto fgCond adds a condition row, and
' Filtrar turns the rows into a parameterised WHERE that fills tvEventos. Checked events then fill
' tvCierres, and checked closures become a WHERE clause that is passed as the "query" parameter to
' the Crystal report in crvCotizacion. The class fields strFilDrag, strEventos and strCierres
' carry state between the event handlers and the query methods, so each step depends on the one
' before it.
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Imports C1.Win.C1FlexGrid

Public Class frmCierreConsolidacion
    ''' <summary>
    ''' Backing field for CatId, which ObtieneFiltros reads during Load, so it has to be set before
    ''' the form is shown.
    ''' </summary>
    Private dblCatId As Double = 0
    Public Property CatId() As Double
        Get
            CatId = dblCatId
        End Get
        Set(ByVal dblCatIdNew As Double)
            dblCatId = dblCatIdNew
        End Set
    End Property

    ''' <summary>
    ''' Set on MouseDown and cleared on every MouseMove, so only the first move after a press starts
    ''' a drag.
    ''' </summary>
    Private bIsMouseDown As Boolean = False
    ''' <summary>
    ''' Tag of the dragged field in the form "sqlcolumn/TYPE". DragDrop reads it and then empties
    ''' it, and an empty value makes a drop do nothing.
    ''' </summary>
    Private strFilDrag As String = ""
    ''' <summary>
    ''' Comma-separated event ids taken from the checked tvEventos nodes and written unquoted into
    ''' the IN list of ObtieneCierres.
    ''' </summary>
    Private strEventos As String = ""
    ''' <summary>
    ''' Quoted, comma-separated composite closure ids that VerReporte puts into the report's IN
    ''' list.
    ''' </summary>
    Private strCierres As String = ""
    ''' <summary>
    ''' Report currently shown, kept so it can be passed to CierraReporte before it is replaced.
    ''' </summary>
    Private rdReport As CrystalDecisions.CrystalReports.Engine.ReportDocument

    Private Sub frmCierreConsolidacion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        ' Filters are loaded before the grid is configured; both run under the wait cursor.
        Call Me.ObtieneFiltros()
        Call Me.ConfiguraCondiciones()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds one tvFiltros node per catalogue row, with the field caption as its text and the SQL
    ''' column plus type code as its Tag. DragDrop later reads that Tag. A query error is shown in a
    ''' message box, and the connection is still closed afterwards.
    ''' </summary>
    Private Sub ObtieneFiltros()
        Dim dbConn As SqlConnection = modTELROVIK.DbConn()

        If Not dbConn Is Nothing Then
            Dim dbCmd As New SqlCommand
            dbCmd.Connection = dbConn
            Dim drFiltro As SqlDataReader
            Dim strSql As String = ""

            strSql = "SELECT "
            strSql += "productocatcf_campo, "
            strSql += "productocatcf_campo_sql, "
            strSql += "productocatcf_tipo_dato "
            strSql += "FROM "
            strSql += "producto_catalogo_campo_filtro "
            strSql += "WHERE "
            ' Product, language and catalogue ids are concatenated as numbers, not passed as
            ' parameters.
            strSql += "producto_id = " & modTELROVIK.dblProducto & " AND "
            strSql += "idioma_id = " & modTELROVIK.dblIdiomaSel & " AND "
            strSql += "productocat_id = " & Me.CatId

            dbCmd.CommandText = strSql

            Try
                drFiltro = dbCmd.ExecuteReader()
                While drFiltro.Read
                    Dim tnFiltro As TreeNode = tvFiltros.Nodes.Add(drFiltro.Item("productocatcf_campo"))
                    ' For example, column "precio" with type "DBL" gives the Tag "precio/DBL",
                    ' which DragDrop splits at the slash.
                    tnFiltro.Tag = drFiltro.Item("productocatcf_campo_sql") & "/" & drFiltro.Item("productocatcf_tipo_dato")
                End While
            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            dbConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Row 0 is the header, so conditions live in rows 1 and up. Columns 0 to 5 hold the caption,
    ''' operator, value, hidden SQL column, hidden type code and logical connector.
    ''' </summary>
    Private Sub ConfiguraCondiciones()
        fgCond.Cols.Count = 6
        fgCond.Rows.Count = 1

        Dim ldOper As New ListDictionary
        Dim ldLogico As New ListDictionary

        ldOper.Add("=", "Igual a")
        ldOper.Add(">", "Mayor que")
        ldOper.Add(">=", "Mayor o igual que")
        ldOper.Add("<", "Menor que")
        ldOper.Add("<=", "Menor o igual que")
        ldOper.Add("LIKE", "Es como")

        ldLogico.Add("AND", "Y")
        ldLogico.Add("OR", "O")

        fgCond.Cols(0).Caption = "Campo"
        fgCond.Cols(1).Caption = "Operador"
        ' With a DataMap the cell stores the key (for example ">=") while the caption is shown.
        ' ObtieneEventos checks and writes the keys into the SQL.
        fgCond.Cols(1).DataMap = ldOper

        fgCond.Cols(2).Caption = "Valor"
        fgCond.Cols(2).TextAlign = TextAlignEnum.CenterCenter
        fgCond.Cols(2).ImageAlign = ImageAlignEnum.CenterCenter

        ' Columns 3 and 4 stay hidden because they carry only the SQL column name and type code
        ' that DragDrop stores.
        fgCond.Cols(3).Visible = False
        fgCond.Cols(4).Visible = False

        fgCond.Cols(5).Caption = "Operador Lógico"
        fgCond.Cols(5).DataMap = ldLogico

    End Sub

    Private Sub tvFil_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvFiltros.MouseDown
        bIsMouseDown = True
    End Sub

    Private Sub tvFil_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvFiltros.MouseMove
        If bIsMouseDown Then
            If Not tvFiltros.SelectedNode Is Nothing Then
                strFilDrag = tvFiltros.SelectedNode.Tag
                ' The drag payload is the Tag, but the drop handler reads strFilDrag instead, so
                ' both must hold the same value.
                tvFiltros.DoDragDrop(tvFiltros.SelectedNode.Tag, DragDropEffects.Copy)
            End If
        End If

        ' Clearing the flag here stops further moves from starting another drag until the next
        ' MouseDown.
        bIsMouseDown = False
    End Sub

    Private Sub fgCond_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgCond.DragEnter
        ' Any drag over the grid is accepted as a copy, whatever its source.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub fgCond_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgCond.DragDrop

        If Len(strFilDrag) > 0 Then
            Dim strFil As String = ""
            Dim strTipo As String = ""

            ' Splits at the first "/": for "precio/DBL", InStr gives 7, so strFil is "precio" and
            ' strTipo is the three characters "DBL".
            strFil = Mid(strFilDrag, 1, InStr(1, strFilDrag, "/") - 1)
            strTipo = Mid(strFilDrag, InStr(1, strFilDrag, "/") + 1, 3)

            Try
                fgCond.AddItem("")
                ' The caption comes from the tree's selected node, which is the node that was
                ' dragged.
                fgCond.SetData(fgCond.Rows.Count - 1, 0, tvFiltros.SelectedNode.Text)
                fgCond.SetData(fgCond.Rows.Count - 1, 3, strFil)
                fgCond.SetData(fgCond.Rows.Count - 1, 4, strTipo)
                ' A new condition starts as "Igual a", so its SQL always has an operator.
                fgCond.SetData(fgCond.Rows.Count - 1, 1, "=")
                Dim rgVal As CellRange = fgCond.GetCellRange(fgCond.Rows.Count - 1, 2)
                ' Each dropped field gets its own style named after its caption, so the value cell
                ' edits with that field's data type.
                Dim csTd As CellStyle = fgCond.Styles.Add("TD" & tvFiltros.SelectedNode.Text)

                ' Only the codes DBL, INT, STR, BLN and DTT set a DataType. Any other code leaves
                ' the style with its default type.
                Select Case strTipo
                    Case "DBL"
                        csTd.DataType = GetType(Double)
                    Case "INT"
                        csTd.DataType = GetType(Int32)
                    Case "STR"
                        csTd.DataType = GetType(String)
                    Case "BLN"
                        csTd.DataType = GetType(Boolean)
                    Case "DTT"
                        csTd.DataType = GetType(Date)
                End Select

                rgVal.Style = csTd

            Catch ex As Exception

            End Try

            ' Any exception while filling the row is discarded; the columns are still resized and
            ' the drag state is still cleared.
            fgCond.AutoSizeCols()
            strFilDrag = ""
        End If

    End Sub

    Private Sub fgCond_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCond.AfterEdit
        ' Row 0 is the header, so edits there do not trigger a resize.
        If e.Row > 0 Then
            fgCond.AutoSizeCol(e.Col)
        End If
    End Sub

    Private Sub biDelCond_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelCond.Click
        If Not IsNothing(fgCond.Row) Then
            ' Row is -1 when nothing is selected, and the header row 0 is never removed.
            If fgCond.Row > 0 Then
                fgCond.Rows.Remove(fgCond.Row)
            End If
        End If
    End Sub

    Private Sub biFiltrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biFiltrar.Click
        Me.ObtieneEventos()
    End Sub

    Private Sub ObtieneEventos()
        Me.tvEventos.Nodes.Clear()
        Dim dbConn As SqlConnection = modTELROVIK.DbConn()

        If Not dbConn Is Nothing Then
            Dim dbCmd As New SqlCommand
            dbCmd.Connection = dbConn
            Dim drCotizaciones As SqlDataReader
            Dim strSql As String = ""
            Dim strLogic As String = ""

            strSql = "SELECT "
            strSql += "([Evento] + ' (' + [DK] + ')') AS Evento, "
            strSql += "[ID Evento] AS IDEvento "
            strSql += "FROM "
            strSql += "dbo.ecoviewListadoCotizacion "
            strSql += "WHERE "
            strSql += "[ID Agencia] = " & modTELROVIK.dblAgSel & " AND "
            strSql += "[Estatus] <> 'CANCELADA' AND "
            strSql += "[DK] <> '' "

            For intRow As Integer = 1 To fgCond.Rows.Count - 1
                Dim strOper As String = Convert.ToString(fgCond.GetData(intRow, 1))
                ' If an operator is not a DataMap key, or a previous row has no AND/OR connector,
                ' the method closes the connection and returns without a message, leaving
                ' tvEventos empty.
                If Not fgCond.Cols(1).DataMap.Contains(strOper) OrElse (intRow > 1 AndAlso Not fgCond.Cols(5).DataMap.Contains(strLogic)) Then
                    dbConn.Close()
                    Exit Sub
                End If
                ' A row with an unrecognised type code adds no SQL, but its connector still
                ' carries over to the next row.
                Select Case fgCond.GetData(intRow, 4)
                    Case "INT"
                        If intRow = 1 Then
                            ' The operator key sits directly against the column and parameter, for
                            ' example "precio>=@valor1".
                            strSql += "AND " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "@valor" & intRow & " "
                        Else
                            strSql += strLogic & " " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "@valor" & intRow & " "
                        End If
                        ' The raw grid value is passed as is, so AddWithValue infers the SQL type
                        ' from the cell's object type.
                        dbCmd.Parameters.AddWithValue("@valor" & intRow, fgCond.GetData(intRow, 2))
                    Case "DBL"
                        If intRow = 1 Then
                            strSql += "AND " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "@valor" & intRow & " "
                        Else
                            strSql += strLogic & " " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "@valor" & intRow & " "
                        End If
                        dbCmd.Parameters.AddWithValue("@valor" & intRow, fgCond.GetData(intRow, 2))
                    Case "STR"
                        If intRow = 1 Then
                            ' LIKE is a word, so it needs spaces where symbolic operators do not.
                            If fgCond.GetData(intRow, 1) = "LIKE" Then
                                strSql += "AND " & fgCond.GetData(intRow, 3) & " " & fgCond.GetData(intRow, 1) & " @valor" & intRow & " "
                            Else
                                strSql += "AND " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "@valor" & intRow & " "
                            End If
                        Else
                            If fgCond.GetData(intRow, 1) = "LIKE" Then
                                strSql += strLogic & " " & fgCond.GetData(intRow, 3) & " " & fgCond.GetData(intRow, 1) & " @valor" & intRow & " "
                            Else
                                strSql += strLogic & " " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "@valor" & intRow & " "
                            End If
                        End If
                        If fgCond.GetData(intRow, 1) = "LIKE" Then
                            ' The value is wrapped in % so LIKE matches anywhere in the text, for
                            ' example "mex" becomes "%mex%".
                            dbCmd.Parameters.AddWithValue("@valor" & intRow, "%" & Convert.ToString(fgCond.GetData(intRow, 2)) & "%")
                        Else
                            dbCmd.Parameters.AddWithValue("@valor" & intRow, Convert.ToString(fgCond.GetData(intRow, 2)))
                        End If
                    Case "BLN"
                        If intRow = 1 Then
                            ' Boolean values are written as the literal 1 or 0 instead of a
                            ' parameter.
                            If fgCond.GetData(intRow, 2) = True Then
                                strSql += "AND " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "1" & " "
                            Else
                                strSql += "AND " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "0" & " "
                            End If
                        Else
                            If fgCond.GetData(intRow, 2) = True Then
                                strSql += strLogic & " " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "1" & " "
                            Else
                                strSql += strLogic & " " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "0" & " "
                            End If
                        End If
                    Case "DTT"
                        If intRow = 1 Then
                            strSql += "AND " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "@valor" & intRow & " "
                        Else
                            strSql += strLogic & " " & fgCond.GetData(intRow, 3) & fgCond.GetData(intRow, 1) & "@valor" & intRow & " "
                        End If
                        ' Only the date part is passed, so the time of day in the cell plays no
                        ' part in the comparison.
                        dbCmd.Parameters.AddWithValue("@valor" & intRow, Convert.ToDateTime(fgCond.GetData(intRow, 2)).Date)
                End Select
                ' Saves this row's connector for the next row; the last row's connector is never
                ' used.
                strLogic = Convert.ToString(fgCond.GetData(intRow, 5))
            Next

            dbCmd.CommandText = strSql

            Try
                drCotizaciones = dbCmd.ExecuteReader()
                While drCotizaciones.Read
                    ' Node text is "Evento (DK)", and the Tag holds the event id as a string for
                    ' biObtieneCierres_Click.
                    Dim tnEventos As TreeNode = tvEventos.Nodes.Add(drCotizaciones.Item("Evento"))
                    tnEventos.Tag = CStr(drCotizaciones.Item("IDEvento"))
                End While
            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            dbConn.Close()
        End If
    End Sub

    Private Sub biObtieneCierres_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biObtieneCierres.Click
        strEventos = ""
        ' Checked tags are joined with commas, for example "12,15". If none are checked, a message
        ' is shown instead of running a query.
        For Each tnEv As TreeNode In tvEventos.Nodes
            If tnEv.Checked Then
                If strEventos.Length = 0 Then
                    strEventos = tnEv.Tag
                Else
                    strEventos += "," & tnEv.Tag
                End If
            End If
        Next
        If strEventos.Length > 0 Then
            Me.ObtieneCierres()
        Else
            MessageBox.Show("No se ha seleccionado ningún evento.", "NO HAY EVENTOS SELECCIONADOS", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Fills tvCierres with closures of the checked events for the agency. Each node's Tag is the
    ''' composite id "evento-cotizacion-cierre", for example "12-40-3".
    ''' </summary>
    Private Sub ObtieneCierres()
        Me.tvCierres.Nodes.Clear()
        Dim dbConn As SqlConnection = modTELROVIK.DbConn()

        If Not dbConn Is Nothing Then
            Dim dbCmd As New SqlCommand
            dbCmd.Connection = dbConn
            Dim drCierres As SqlDataReader
            Dim strSql As String = ""
            Dim strLogic As String = ""

            strSql = "SELECT "
            ' A NULL or empty Sub-Evento fails LEN > 0, so the closure is labelled GENERAL.
            strSql += "([Evento] + ' - ' + (CASE WHEN LEN([Sub-Evento]) > 0 THEN [Sub-Evento] ELSE 'GENERAL' END)) AS Cierre,"
            strSql += "(CONVERT(NVARCHAR(18), [ID Evento]) + '-' + CONVERT(NVARCHAR(18), [ID Cotización]) + '-' + CONVERT(NVARCHAR(18), [ID Cierre])) AS Id "
            strSql += "FROM "
            strSql += "dbo.ecoviewListadoCierre "
            strSql += "WHERE "
            strSql += "[ID Agencia] = " & modTELROVIK.dblAgSel & " AND "
            strSql += "[Estatus] <> 'CANCELADO' AND "
            strSql += "[ID Evento] IN(" & strEventos & ") "

            dbCmd.CommandText = strSql

            Try
                drCierres = dbCmd.ExecuteReader()
                While drCierres.Read
                    Dim tnCierre As TreeNode = tvCierres.Nodes.Add(drCierres.Item("Cierre"))
                    tnCierre.Tag = CStr(drCierres.Item("Id"))
                End While
            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            dbConn.Close()
        End If
    End Sub

    Private Sub biVerReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biVerReporte.Click
        strCierres = ""
        For Each tnCierre As TreeNode In tvCierres.Nodes
            If tnCierre.Checked Then
                If strCierres.Length = 0 Then
                    ' Composite ids are strings, so each one is quoted, giving for example
                    ' "'12-40-3','12-41-1'".
                    strCierres = "'" & tnCierre.Tag & "'"
                Else
                    strCierres += ",'" & tnCierre.Tag & "'"
                End If
            End If
        Next
        If strCierres.Length > 0 Then
            Me.VerReporte()
        Else
            MessageBox.Show("No se ha seleccionado ningún cierre.", "NO HAY CIERRES SELECCIONADOS", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Creates a fresh rptCierreConsolidado and passes it a WHERE clause as its "query" parameter.
    ''' The clause rebuilds the same evento-cotizacion-cierre key as ObtieneCierres so the quoted
    ''' ids match. It then applies the logon to the report's tables and hands the report to the
    ''' viewer.
    ''' </summary>
    Private Sub VerReporte()
        Dim ciInforme As New CrystalDecisions.Shared.ConnectionInfo
        Dim Queries As String
        ciInforme.DatabaseName = "corponline"
        ciInforme.UserID = "report_user"
        ciInforme.Password = "<DB_PASSWORD>"
        ciInforme.ServerName = "sqlserver.example,14330"

        ' Called with the previous report before rdReport is replaced by a new instance.
        CierraReporte(crvCotizacion, rdReport)
        rdReport = New rptCierreConsolidado
        rdReport.Refresh()

        Dim parametersCollec As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions = rdReport.DataDefinition.ParameterFields
        Dim paramQueries As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition
        Dim myParameterValues As CrystalDecisions.Shared.ParameterValues

        ' The text starts with " WHERE", so the report must append it as a whole clause. The
        ' parameter must be named exactly "query".
        Queries = " WHERE agencia_id = " & modTELROVIK.dblAgSel & " AND " & _
        "(CONVERT(NVARCHAR(18), evento_id) + '-' +  CONVERT(NVARCHAR(18), cot_id) + '-' + CONVERT(NVARCHAR(18), cierre_id)) IN(" & strCierres & ")"

        myParameterValues = New CrystalDecisions.Shared.ParameterValues
        myParameterValues.AddValue(Queries)

        paramQueries = parametersCollec.Item("query")
        paramQueries.ApplyCurrentValues(myParameterValues)

        ' Logon is applied after the parameter is set and before the viewer gets the report.
        SetDBLogonForReport(ciInforme, rdReport)
        crvCotizacion.ReportSource = rdReport
    End Sub

    ''' <summary>
    ''' Assigns the same ConnectionInfo to each table in the report's Database.Tables and applies it
    ''' table by table.
    ''' </summary>
    Private Sub SetDBLogonForReport(ByVal myConnectionInfo As CrystalDecisions.Shared.ConnectionInfo, ByVal myReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Dim myTables As CrystalDecisions.CrystalReports.Engine.Tables = myReportDocument.Database.Tables
        For Each myTable As CrystalDecisions.CrystalReports.Engine.Table In myTables
            Dim myTableLogonInfo As CrystalDecisions.Shared.TableLogOnInfo = myTable.LogOnInfo
            myTableLogonInfo.ConnectionInfo = myConnectionInfo
            myTable.ApplyLogOnInfo(myTableLogonInfo)
        Next
    End Sub

End Class
