' Loads the transfer rows of one event quotation into an editable grid and writes the edits back
' to the database. The event and quotation ids come either from module-level ids when the form
' loads or from a quotation list dialog. ImportarEvento first reads the quotation header into the
' text boxes. Only when that read returns a row does it show the save button and call
' ObtieneInformacion to bind the transfer rows. ConfiguraListado runs before and after each bind
' to reset the grid and to attach incident descriptions to three columns. Guardar updates every
' grid row in one transaction, keyed by the agency in dblAgSel and the stored event and quotation
' ids.
Imports C1.Win.C1FlexGrid
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Public Class frmTraslados
    Private dblCatId As Double = 0
    ''' <summary>
    ''' dblEveId and dblCotId hold the event and quotation last imported. Guardar puts them in its
    ''' WHERE clause, so they must match the rows currently bound in the grid.
    ''' </summary>
    Private dblEveId As Double = 0
    Private dblCotId As Double = 0

    Public Property CatId() As Double
        Get
            CatId = dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property
    Private Sub frmTraslados_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        WindowState = FormWindowState.Maximized
        ' Clears the grid before any import, so the form opens with an empty grid when no ids are
        ' preset.
        NuevaCaptura()
        ' Both preset ids must be nonzero; if either is zero, no header or rows are loaded.
        If modTELROVIK.dblSelEveId <> 0 And modTELROVIK.dblSelCotId <> 0 Then
            ImportarEvento(modTELROVIK.dblSelEveId, modTELROVIK.dblSelCotId)
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub biImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biImportar.Click
        Dim fLista As New frmCotizacionListado
        fLista.CatId = 13
        fLista.SoloAprobadas = True
        ' ShowDialog blocks until the list closes, so its DialogResult can be read right after.
        fLista.ShowDialog()
        If fLista.DialogResult = DialogResult.OK Then
            ' Reads the ids left in modTELROVIK.dblConEveId and dblConCotId only when the list dialog
            ' closes with OK.
            ImportarEvento(modTELROVIK.dblConEveId, modTELROVIK.dblConCotId)
        End If
    End Sub

    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        ' Only Yes runs Guardar; No leaves the edits in the grid without writing them.
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

    Private Sub NuevaCaptura()
        ' Starting a new capture only resets and reconfigures the grid; the text boxes are
        ' refilled by ImportarEvento.
        ConfiguraListado(True)
    End Sub

    Private Function AgregaParametro(ByVal cmd As SqlCommand, ByVal valor As Object) As String
        Dim strNombre As String = "@p" & cmd.Parameters.Count
        If valor Is Nothing Then valor = DBNull.Value
        cmd.Parameters.AddWithValue(strNombre, valor)
        Return strNombre
    End Function

    Private Sub ObtieneInformacion(ByVal dblEvId As Double, ByVal dblId As Double)
        ' Clears the grid first, so a failed connection leaves it empty instead of showing the
        ' previous event's rows.
        ConfiguraListado(True)
        dblEveId = dblEvId
        dblCotId = dblId
        Dim SqlCnn As SqlConnection
        ' abre la conexion
        SqlCnn = DbConn()
        If Not SqlCnn Is Nothing Then
            Dim SqlCmd As New SqlCommand
            SqlCmd.Connection = SqlCnn
            ' A timeout of 0 lets the query wait without limit.
            SqlCmd.CommandTimeout = 0
            ' The 39 selected columns fix the grid indices 0 to 38 that the rest of the form uses
            ' by number. Index 0 is the id, 13 and 14 are the pax counts, 15 is the difference,
            ' 24, 32 and 35 are incident ids, and 37 and 38 are dates.
            Dim SqlStmt As String = "SELECT [traslado_id]"
            SqlStmt += ",[traslado_fecha] AS [FECHA]"
            SqlStmt += ",[traslado_region] AS [REGION]"
            SqlStmt += ",[traslado_sede] AS [SEDE]"
            SqlStmt += ",[traslado_hotel] AS [HOTEL]"
            SqlStmt += ",[traslado_hotel_direccion] AS [DIRECCION HOTEL]"
            SqlStmt += ",[traslado_oficina] AS [OFICINA]"
            SqlStmt += ",[traslado_punto_salida] AS [PUNTO SALIDA]"
            SqlStmt += ",[traslado_punto_salida_direccion] AS [DIRECCION PUNTO SALIDA]"
            SqlStmt += ",[traslado_tiempo_traslado_cliente] AS [TIEMPO TRASLADO CLIENTE]"
            SqlStmt += ",[traslado_tiempo_traslado_proveedor] AS [TIEMPO TRASLADO PROVEEDOR]"
            SqlStmt += ",[traslado_tiempo_traslado_sct] AS [TIEMPO TRASLADO SCT]"
            SqlStmt += ",[traslado_horario_salida] AS [HORA SALIDA PUNTO SALIDA]"
            SqlStmt += ",[traslado_numero_colaboradores_cliente] AS [NUM. PAX. CLIENTE]"
            SqlStmt += ",[traslado_numero_colaboradores_agencia] AS [NUM. PAX. AGENCIA]"
            SqlStmt += ",[traslado_numero_colaboradores_diferencia] AS [DIFERENCIA]"
            SqlStmt += ",[traslado_responsable] AS [COLABORADOR RESPONSABLE PUNTO SALIDA]"
            SqlStmt += ",[traslado_destino_1] AS [PRIMER DESTINO]"
            SqlStmt += ",[traslado_destino_1_direccion] AS [PRIMER DESTINO DIRECCION]"
            SqlStmt += ",[traslado_destino_1_tiempo_traslado] AS [TIEMPO TRASLADO PRIMER DESTINO]"
            SqlStmt += ",[traslado_destino_1_horario_llegada] AS [HORA LLEGADA PRIMER DESTINO]"
            SqlStmt += ",[traslado_destino_1_horario_salida] AS [HORA SALIDA PRIMER DESTINO]"
            SqlStmt += ",[traslado_destino_1_numero_colaboradores] AS [NUM. PAX. PRIMER DESTINO]"
            SqlStmt += ",[traslado_destino_1_responsable] AS [COLABORADOR RESPONSABLE PRIMER DESTINO]"
            SqlStmt += ",[it_id_destino_1] AS [INCIDENCIA PRIMER DESTINO]"
            SqlStmt += ",[traslado_destino_2] AS [SEGUNDO DESTINO]"
            SqlStmt += ",[traslado_destino_2_direccion] AS [DIRECCION SEGUNDO DESTINO]"
            SqlStmt += ",[traslado_destino_2_tiempo_traslado] AS [TIEMPO TRASLADO SEGUNDO DESTINO]"
            SqlStmt += ",[traslado_destino_2_horario_llegada] AS [HORA LLEGADA SEGUNDO DESTINO]"
            SqlStmt += ",[traslado_destino_2_horario_salida] AS [HORA SALIDA SEGUNDO DESTINO]"
            SqlStmt += ",[traslado_destino_2_numero_colaboradores] AS [NUM. PAX. SEGUNDO DESTINO]"
            SqlStmt += ",[traslado_destino_2_responsable] AS [COLABORADOR RESPONSABLE SEGUNDO DESTINO]"
            SqlStmt += ",[it_id_destino_2] AS [INCIDENCIA SEGUNDO DESTINO]"
            SqlStmt += ",[traslado_destino_final_tiempo_traslado] AS [TIEMPO TRASLADO DESTINO FINAL]"
            SqlStmt += ",[traslado_destino_final_horario_llegada] AS [HORA LLEGADA DESTINO FINAL]"
            SqlStmt += ",[it_id_destino_final] AS [INCIDENCIA DESTINO FINAL]"
            SqlStmt += ",[traslado_numero_pax_ruta] AS [TOTAL. PAX. DESTINO FINAL]"
            SqlStmt += ",[traslado_fecha_salida] AS [FECHA SALIDA]"
            SqlStmt += ",[traslado_fecha_regreso] AS [FECHA LLEGADA] "
            SqlStmt += "FROM [corponline].[dbo].[ecool_traslado_evento] "
            SqlStmt += "WHERE "
            ' Parameters are added in WHERE order, so agency, event and quotation become @p0, @p1
            ' and @p2.
            SqlStmt += "agencia_id = " & AgregaParametro(SqlCmd, dblAgSel) & " AND "
            SqlStmt += "evento_id = " & AgregaParametro(SqlCmd, dblEveId) & " AND "
            SqlStmt += "cot_id = " & AgregaParametro(SqlCmd, dblCotId)
            SqlCmd.CommandText = SqlStmt
            Dim SqlDatos As New SqlDataAdapter
            Dim DatosTabla As New DataTable
            SqlDatos.SelectCommand = SqlCmd
            SqlDatos.Fill(DatosTabla)
            ' Binding the table replaces the grid's rows and columns with the query result.
            fgTras.DataSource = DatosTabla
            ' Reapplies the hidden id column and the incident maps to the freshly bound columns
            ' without clearing the data. It opens its own second connection for that.
            ConfiguraListado(False)
            SqlCnn.Close()
        End If

    End Sub

    Private Sub ImportarEvento(ByVal dblEvId As Double, ByVal dblId As Double)
        NuevaCaptura()
        dblEveId = dblEvId
        dblCotId = dblId
        Dim SqlCnn As SqlConnection
        ' abre la conexion
        SqlCnn = DbConn()
        If Not SqlCnn Is Nothing Then
            Dim SqlCmd As New SqlCommand
            SqlCmd.Connection = SqlCnn
            Dim blnExisteEvento As Boolean = False
            Dim SqlDR1 As SqlDataReader
            Dim SqlStmt As String = "SELECT "
            ' The header query joins event, quotation, client and venue on the agency id. If any
            ' of those partners is missing, it returns no row and the import is treated as not
            ' found.
            SqlStmt += "b.cot_dk"
            SqlStmt += ",b.cot_dkgm"
            SqlStmt += ",a.evento_nombre"
            SqlStmt += ",b.cot_nombre_evento"
            SqlStmt += ",b.cot_fecha_inicia"
            SqlStmt += ",b.cot_fecha_termina"
            SqlStmt += ",c.cliente_razon_social"
            SqlStmt += ",d.pais_id"
            SqlStmt += ",d.edo_id"
            SqlStmt += ",d.cd_id "
            SqlStmt += "FROM "
            SqlStmt += "telrovik_agencia_evento a, "
            SqlStmt += "telrovik_agencia_evento_cotizacion b, "
            SqlStmt += "cliente c, "
            SqlStmt += "telrovik_agencia_sede d "
            SqlStmt += "WHERE "
            SqlStmt += "b.agencia_id = a.agencia_id AND "
            SqlStmt += "b.evento_id = a.evento_id AND "
            SqlStmt += "b.agencia_id = c.agencia_id AND "
            SqlStmt += "b.cliente_id = c.cliente_id AND "
            SqlStmt += "b.agencia_id = d.agencia_id AND "
            SqlStmt += "b.sede_id = d.sede_id AND "
            SqlStmt += "b.agencia_id = " & AgregaParametro(SqlCmd, dblAgSel) & " AND "
            SqlStmt += "b.evento_id = " & AgregaParametro(SqlCmd, dblEveId) & " AND "
            SqlStmt += "b.cot_id = " & AgregaParametro(SqlCmd, dblCotId)
            SqlCmd.CommandText = SqlStmt
            Try
                SqlDR1 = SqlCmd.ExecuteReader
                ' Each row read overwrites the text boxes, so if several rows match, the last one
                ' is shown.
                Do While SqlDR1.Read
                    blnExisteEvento = True

                    txtDK.Text = SqlDR1.Item("cot_dk")
                    txtDKGM.Text = SqlDR1.Item("cot_dkgm")
                    txtNombreEvento.Text = SqlDR1.Item("evento_nombre")
                    txtSubEvento.Text = SqlDR1.Item("cot_nombre_evento")
                    ' Dates are shown as day/month/year.
                    txtFechaIni.Text = Format(CDate(SqlDR1.Item("cot_fecha_inicia")), "dd/MM/yyyy")
                    txtFechaFin.Text = Format(CDate(SqlDR1.Item("cot_fecha_termina")), "dd/MM/yyyy")
                    txtCliente.Text = SqlDR1.Item("cliente_razon_social")
                Loop
                SqlDR1.Close()
            Catch ex As Exception
                ' An exception counts as not found, which hides the save button below.
                blnExisteEvento = False
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            SqlCnn.Close()
            ' Transfer rows are loaded only after the header is found. Otherwise the grid stays as
            ' NuevaCaptura left it and saving is hidden.
            If blnExisteEvento = True Then
                biGuardar.Visible = True
                ObtieneInformacion(dblEveId, dblCotId)
            Else
                biGuardar.Visible = False
            End If
        End If

    End Sub

    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)
        If bLimpiar = True Then
            fgTras.DataSource = Nothing
            ' One row keeps only the header. The 39 columns match the SELECT layout, so the
            ' index-based settings below also work on an empty grid.
            fgTras.Rows.Count = 1
            fgTras.Cols.Count = 39
        End If
        Dim SqlCnn As SqlConnection
        Dim SqlDR1 As SqlDataReader
        ' Maps each incident it_id to its description, filled in description order.
        Dim dmDescripcion As New ListDictionary
        ' abre la conexion
        SqlCnn = DbConn()
        If Not SqlCnn Is Nothing Then
            Dim SqlCmd As New SqlCommand
            SqlCmd.Connection = SqlCnn
            Dim SqlStmt As String = ""
            SqlStmt = "SELECT "
            SqlStmt += "it_id, "
            SqlStmt += "it_descripcion "
            SqlStmt += "FROM "
            SqlStmt += "agencia_incidencia_traslado "
            SqlStmt += "WHERE "
            SqlStmt += "agencia_id = " & AgregaParametro(SqlCmd, dblAgSel) & " "
            SqlStmt += "ORDER BY "
            SqlStmt += "it_descripcion ASC"
            SqlCmd.CommandText = SqlStmt
            Try
                SqlDR1 = SqlCmd.ExecuteReader
                Do While SqlDR1.Read
                    ' A duplicate it_id makes ListDictionary.Add throw; the catch shows the error,
                    ' and the map keeps the entries added before it.
                    dmDescripcion.Add(SqlDR1.Item("it_id"), SqlDR1.Item("it_descripcion"))
                Loop
                SqlDR1.Close()
            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            SqlCnn.Close()
        End If
        ' These settings run even when the connection fails; the maps are then empty.
        fgTras.Cols(0).Visible = False
        ' With a DataMap, the three incident columns display descriptions and offer them as
        ' choices while the cells hold the it_id, which is what Guardar writes back.
        fgTras.Cols(24).DataMap = dmDescripcion
        fgTras.Cols(32).DataMap = dmDescripcion
        fgTras.Cols(35).DataMap = dmDescripcion
        fgTras.AutoSizeCols()
    End Sub

    Private Sub fgTras_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTras.BeforeEdit
        ' Row 0 is the header, so only data rows are checked.
        If e.Row > 0 Then
            Select Case e.Col
                ' Column 15 holds the difference computed in fgTras_AfterEdit, so users cannot
                ' edit it directly.
                Case 15
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub fgTras_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTras.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 13, 14
                    ' Recomputes the difference as agency pax minus client pax once both are
                    ' filled. For example, client 40 and agency 45 give 5, and client 50 and
                    ' agency 45 give -5.
                    If Not IsDBNull(fgTras.GetData(e.Row, 13)) AndAlso Not IsDBNull(fgTras.GetData(e.Row, 14)) Then fgTras.SetData(e.Row, 15, CInt(fgTras.GetData(e.Row, 14)) - CInt(fgTras.GetData(e.Row, 13)))
            End Select
        End If
    End Sub

    Private Sub Guardar()
        Dim conn As SqlConnection
        conn = DbConn()
        If Not conn Is Nothing Then
            Dim txn As SqlTransaction
            ' All rows share one transaction, so either every update commits or the first error
            ' undoes them all.
            txn = conn.BeginTransaction()
            Dim cmd As New SqlCommand
            cmd.Connection = conn
            cmd.Transaction = txn

            Dim strSQL As String = ""
            Dim iReg As Integer = 0
            ' Data rows start at 1. With only the header row, the loop does nothing, the empty
            ' transaction commits and the success message still appears.
            For iReg = 1 To fgTras.Rows.Count - 1
                Try
                ' Clearing restarts parameter names at @p0 for each row's statement.
                cmd.Parameters.Clear()
                strSQL = "UPDATE ecool_traslado_evento "
                strSQL += "SET "
                ' Text columns are written in upper case; numeric counts and incident ids further
                ' down are passed unchanged.
                strSQL += "[traslado_fecha] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 1)))
                strSQL += ",[traslado_region] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 2)))
                strSQL += ",[traslado_sede] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 3)))
                strSQL += ",[traslado_hotel] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 4)))
                strSQL += ",[traslado_hotel_direccion] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 5)))
                strSQL += ",[traslado_oficina] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 6)))
                strSQL += ",[traslado_punto_salida] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 7)))
                strSQL += ",[traslado_punto_salida_direccion] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 8)))
                strSQL += ",[traslado_tiempo_traslado_cliente] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 9)))
                strSQL += ",[traslado_tiempo_traslado_proveedor] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 10)))
                strSQL += ",[traslado_tiempo_traslado_sct] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 11)))
                strSQL += ",[traslado_horario_salida] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 12)))
                strSQL += ",[traslado_numero_colaboradores_cliente] = " & AgregaParametro(cmd, fgTras.GetData(iReg, 13))
                ' Column 15, the computed difference, is not part of the UPDATE.
                strSQL += ",[traslado_numero_colaboradores_agencia] = " & AgregaParametro(cmd, fgTras.GetData(iReg, 14))
                strSQL += ",[traslado_responsable] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 16)))
                strSQL += ",[traslado_destino_1] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 17)))
                strSQL += ",[traslado_destino_1_direccion] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 18)))
                strSQL += ",[traslado_destino_1_tiempo_traslado] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 19)))
                strSQL += ",[traslado_destino_1_horario_llegada] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 20)))
                strSQL += ",[traslado_destino_1_horario_salida] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 21)))
                strSQL += ",[traslado_destino_1_numero_colaboradores] = " & AgregaParametro(cmd, fgTras.GetData(iReg, 22))
                strSQL += ",[traslado_destino_1_responsable] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 23)))
                strSQL += ",[it_id_destino_1] = " & AgregaParametro(cmd, fgTras.GetData(iReg, 24))
                strSQL += ",[traslado_destino_2] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 25)))
                strSQL += ",[traslado_destino_2_direccion] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 26)))
                strSQL += ",[traslado_destino_2_tiempo_traslado] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 27)))
                strSQL += ",[traslado_destino_2_horario_llegada] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 28)))
                strSQL += ",[traslado_destino_2_horario_salida] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 29)))
                strSQL += ",[traslado_destino_2_numero_colaboradores] = " & AgregaParametro(cmd, fgTras.GetData(iReg, 30))
                strSQL += ",[traslado_destino_2_responsable] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 31)))
                strSQL += ",[it_id_destino_2] = " & AgregaParametro(cmd, fgTras.GetData(iReg, 32))
                strSQL += ",[traslado_destino_final_tiempo_traslado] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 33)))
                strSQL += ",[traslado_destino_final_horario_llegada] = " & AgregaParametro(cmd, UCase(fgTras.GetData(iReg, 34)))
                strSQL += ",[it_id_destino_final] = " & AgregaParametro(cmd, fgTras.GetData(iReg, 35))
                strSQL += ",[traslado_numero_pax_ruta] = " & AgregaParametro(cmd, fgTras.GetData(iReg, 36))
                ' Dates are sent as eight-digit year-month-day strings.
                strSQL += ",[traslado_fecha_salida] = " & AgregaParametro(cmd, Format(fgTras.GetData(iReg, 37), "yyyyMMdd"))
                strSQL += ",[traslado_fecha_regreso] = " & AgregaParametro(cmd, Format(fgTras.GetData(iReg, 38), "yyyyMMdd")) & " "
                strSQL += "WHERE "
                ' The agency, event and quotation ids plus the hidden traslado_id from column 0
                ' select exactly the row being written.
                strSQL += "agencia_id = " & AgregaParametro(cmd, dblAgSel) & " AND "
                strSQL += "evento_id = " & AgregaParametro(cmd, dblEveId) & " AND "
                strSQL += "cot_id = " & AgregaParametro(cmd, dblCotId) & " AND "
                strSQL += "traslado_id = " & AgregaParametro(cmd, fgTras.GetData(iReg, 0))
                cmd.CommandText = strSQL
                    ' ExecuteScalar runs the UPDATE; its result is ignored, so a row matching
                    ' nothing is not reported.
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' Rolling back undoes rows already updated in this loop, and Exit Sub skips
                    ' the commit and the success message.
                    txn.Rollback()
                    conn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next
            ' Commit happens only after every row has been updated without error.
            txn.Commit()
            conn.Close()

            MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
End Class
