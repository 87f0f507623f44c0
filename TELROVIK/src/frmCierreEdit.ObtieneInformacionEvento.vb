' Loads one saved closing of an event quotation into the form. The header query fills the header
' controls and sets Clave, and Clave then filters a log query bound to fgBit and a service-line
' query whose rows are routed into eight grids. The highest line id is kept in intConsecutivo. All
' statements share one command on one connection, and each reader is closed before the next
' statement runs. The queries read dblAgSel, dblEveId, dblCotId and Clave, so the header step must
' finish before any later query is built. Per-grid totals run after the lines are loaded, and the
' two format builders run last, only when no step threw.
Imports System.Net.Mime.MediaTypeNames
Imports TELROVIK.modTELROVIK


Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the closing for the given event id and quotation id. NuevaCaptura is called before the
    ''' ids are stored, so whatever it resets is reset before any data arrives. The method returns
    ''' nothing: its results are the filled controls and grids, plus the fields Clave and
    ''' intConsecutivo, which later queries and callers can read.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblEvId As Double, ByVal dblCId As Double)
        NuevaCaptura()

        ' The parameters are copied into form fields because every query below reads the fields,
        ' not the parameters.
        dblEveId = dblEvId
        dblCotId = dblCId

        ' When no connection is returned, the method ends here. The id fields already hold the new
        ' values, no query runs, and neither format is generated.
        Dim cnx As SqlClient.SqlConnection = DbConn()
        If cnx Is Nothing Then
            Exit Sub
        End If

        Dim cnx1 As SqlClient.SqlConnection = DbConn()
        Dim cmd As New SqlClient.SqlCommand
        cmd.Connection = cnx
        ' A CommandTimeout of 0 makes ADO.NET wait without limit. This command is reused for all
        ' four queries, so every statement inherits the setting.
        cmd.CommandTimeout = 0

        Dim cmd1 As New SqlClient.SqlCommand
        cmd1.Connection = cnx1
        cmd1.CommandTimeout = 0

        Dim blnErrorCarga As Boolean = False

        Dim dr As SqlClient.SqlDataReader
        Dim sSQL As String


        ' The closing is joined to agencia_usuario on both agency and user email. A closing whose
        ' user row is missing therefore returns no row, and the header fields are not loaded. The
        ' numeric ids are concatenated into the SQL text.
        sSQL = "SELECT * " & _
                "FROM telrovik_agencia_evento_cierre a, " & _
                        "agencia_usuario b " & _
                "WHERE a.agencia_id = b.agencia_id AND " & _
                    "a.ageusr_email = b.ageusr_email AND " & _
                    "a.agencia_id = " & dblAgSel & " AND " & _
                    "a.evento_id = " & dblEveId & " AND " & _
                    "cot_id = " & dblCotId
        cmd.CommandText = sSQL

        ' Any exception in this block ends the load at the failing step. Later steps are skipped,
        ' the error is shown, the connections are still closed and the formats are not generated.
        Try
            ' ExecuteReader needs cnx to be open, so the connection from DbConn is used as already
            ' open.
            dr = cmd.ExecuteReader

            ' Each returned row is applied in turn, so if more than one closing matches, the
            ' values of the last row read are the ones left. With no rows, Clave and the controls
            ' keep their earlier values, and the later queries filter on that Clave.
            Do While dr.Read
                ' ImportarCotizacion runs for each row before the header fields below are set.
                ' Anything it writes to those same controls is then overwritten by the closing's
                ' own values.
                Call ImportarCotizacion(dr("evento_id"), dr("cot_id"), True)

                ' Clave holds the closing id and keys the log, service and MAX queries. It must be
                ' assigned here before any of those statements is built.
                Clave = dr("cierre_id")
                dtFechaCaptura.Value = dr("cierre_fecha")
                ' Assigning a DBNull column to a Text, Value or Checked property raises an
                ' InvalidCastException. The Catch turns it into a message, and the rest of the
                ' load is skipped.
                txtAsistentes.Text = dr("cierre_no_asistentes")
                txtOrdenCompra.Text = dr("cierre_orden_compra")
                ' The observations column is loaded as XML into the editor. Content that is not
                ' valid XML throws and ends the load at this step.
                c1eObservaciones.LoadXml(dr("cierre_observaciones"), Nothing)
                chbHabilitarECOnline.Checked = dr("cierre_econline")
                chbCorteEntregado.Checked = dr("cierre_entregado")
                ' A status of 0 shows lblCancelado; any other value, for example 1, hides it. CInt
                ' on a DBNull status also throws.
                If CInt(dr("cierre_estatus")) = 0 Then
                    lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                Else
                    lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                End If

                txtTituloAnexo.Text = dr("cierre_titulo_anexo")
            Loop
            ' The reader must be closed before cmd runs another statement on cnx. A connection
            ' allows only one open reader unless multiple active result sets are enabled.
            dr.Close()


            'INICIA LA CARGA DE LA BITACORA
            Call ConfiguraBitacora(True)
            sSQL = "SELECT "
            ' CONVERT without a style turns the date into text in the server's default format, so
            ' the grid shows a string rather than a date. The ORDER BY below uses the raw column,
            ' so the rows stay in true time order even though that text would not sort
            ' chronologically.
            sSQL = sSQL & "CONVERT(NVARCHAR(23), a.cierrebit_fecha)"
            sSQL = sSQL & ",b.ageusr_nombre"
            sSQL = sSQL & ",a.cierrebit_descripcion "
            sSQL = sSQL & "FROM "
            sSQL = sSQL & "telrovik_agencia_evento_cierre_bitacora a, "
            sSQL = sSQL & "agencia_usuario b "
            sSQL = sSQL & "WHERE "
            sSQL = sSQL & "a.agencia_id = b.agencia_id AND "
            sSQL = sSQL & "a.ageusr_email = b.ageusr_email AND "
            sSQL = sSQL & "a.agencia_id = " & dblAgSel & " AND "
            sSQL = sSQL & "a.evento_id = " & dblEveId & " AND "
            sSQL = sSQL & "a.cot_id = " & dblCotId & " AND "
            ' Clave comes from the header step. Rows come newest first because of the descending
            ' sort on the stored date.
            sSQL = sSQL & "a.cierre_id = " & Clave & " "
            sSQL = sSQL & "ORDER BY "
            sSQL = sSQL & "a.cierrebit_fecha DESC"

            cmd.CommandText = sSQL

            ' The adapter reuses cmd and its open connection. Fill leaves a connection that was
            ' already open still open, so cnx remains usable for the service query.
            Dim dad As New SqlClient.SqlDataAdapter
            Dim dt As New DataTable
            dad.SelectCommand = cmd
            dad.Fill(dt)

            ' Binding replaces the grid's data with the fresh table. Its columns follow the SELECT
            ' order: date text, user name, description.
            fgBit.DataSource = dt

            ' ConfiguraBitacora brackets the binding: True before the data source changes, False
            ' after. Column widths are then fitted to the loaded text.
            Call ConfiguraBitacora(False)
            fgBit.AutoSizeCols()

            'TERMINA LA CARGA DE LA BITACORA

            'EMPIEZA CARGAR LOS SERVICIOS QUE CORRESPONDEN AL CIERRE SELECCIONADO
            sSQL = "SELECT "
            ' Lines are read from the closing's service table, and serv_solo_servicio is taken
            ' from the service catalog through the join below.
            sSQL = sSQL & "[dbo].[telrovik_agencia_evento_cierre_servicio].[tipserv_id]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_id]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_fecha_inicia]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_fecha_termina]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[serv_id]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_concepto]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[mon_id]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_tipo_cambio]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_precio_por_pax]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_num_pax]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_veces_noches]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_precio_unitario]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_subtotal]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_pct_iva]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_iva]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_pct_servicio]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_servicio]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_pct_ish]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_ish]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_aplica_mfee]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_mfee]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_total]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_total_monedacot]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_observaciones]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_servicio].[serv_solo_servicio]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_extra]"
            sSQL = sSQL & ",[dbo].[telrovik_agencia_evento_cierre_servicio].[ctedep_id] "
            sSQL = sSQL & "FROM "
            sSQL = sSQL & "[dbo].[telrovik_agencia_evento_cierre_servicio], "
            sSQL = sSQL & "[dbo].[telrovik_agencia_servicio] "
            sSQL = sSQL & "WHERE "
            ' The inner join on agency and service id drops any closing line whose service has no
            ' catalog row for the agency, so such a line appears in no grid.
            sSQL = sSQL & "[dbo].[telrovik_agencia_evento_cierre_servicio].[agencia_id] =  [dbo].[telrovik_agencia_servicio].[agencia_id] AND "
            sSQL = sSQL & "[dbo].[telrovik_agencia_evento_cierre_servicio].[serv_id] =  [dbo].[telrovik_agencia_servicio].[serv_id] AND "
            sSQL = sSQL & "[dbo].[telrovik_agencia_evento_cierre_servicio].[agencia_id] = " & dblAgSel & " AND "
            sSQL = sSQL & "[dbo].[telrovik_agencia_evento_cierre_servicio].[evento_id] = " & dblEveId & " AND "
            sSQL = sSQL & "[dbo].[telrovik_agencia_evento_cierre_servicio].[cot_id] = " & dblCotId & " AND "
            sSQL = sSQL & "[dbo].[telrovik_agencia_evento_cierre_servicio].[cierre_id] = " & Clave

            ' intFila is reassigned for every line to the index of the row just added to whichever
            ' grid receives it.
            Dim intFila As Integer
            Dim dblTipoServicio As Double


            cmd.CommandText = sSQL
            dr = cmd.ExecuteReader

            Do While dr.Read
                ' The extra flag is tested before the type. An extra line always goes to fgExt
                ' whatever its tipserv_id; for example, an extra line with type 2 lands in fgExt,
                ' not fgHosp.
                If CBool(dr("cierreserv_extra")) = True Then
                    fgExt.Rows.Add()
                    ' Rows.Add appends at the end, so the new row is the last one and its index is
                    ' Count - 1.
                    intFila = fgExt.Rows.Count - 1

                    ' The column layout is shared by all eight grids. Columns 0-1 hold the dates,
                    ' 2 the service id, 3 the concept, 4 the currency id, 5 the exchange rate, 6
                    ' the per-pax flag, 7 the pax, 8 the times or nights, 9 the unit price, 10 the
                    ' subtotal, and 11-16 the percent/amount pairs for IVA, servicio and ISH. Then
                    ' come 17 aplica_mfee, 18 total, 19 total_monedacot, 20 observations, 21 line
                    ' id and 22 type id.
                    fgExt.SetData(intFila, 0, CDate(dr("cierreserv_fecha_inicia")))
                    fgExt.SetData(intFila, 1, CDate(dr("cierreserv_fecha_termina")))
                    fgExt.SetData(intFila, 2, CDbl(dr("serv_id")))
                    fgExt.SetData(intFila, 3, CStr(dr("cierreserv_concepto")))
                    fgExt.SetData(intFila, 4, CDbl(dr("mon_id")))
                    fgExt.SetData(intFila, 5, CDbl(dr("cierreserv_tipo_cambio")))
                    fgExt.SetData(intFila, 6, CBool(dr("cierreserv_precio_por_pax")))
                    ' CInt rounds halves to the nearest even integer, so a stored 2.5 would become
                    ' 2 and 3.5 would become 4.
                    fgExt.SetData(intFila, 7, CInt(dr("cierreserv_num_pax")))
                    fgExt.SetData(intFila, 8, CInt(dr("cierreserv_veces_noches")))
                    fgExt.SetData(intFila, 9, CDbl(dr("cierreserv_precio_unitario")))
                    ' CDbl, CDate, CInt and CBool all throw on DBNull. One null in any mapped
                    ' column stops the loop, leaving the grids partly filled and the totals not
                    ' computed.
                    fgExt.SetData(intFila, 10, CDbl(dr("cierreserv_subtotal")))
                    fgExt.SetData(intFila, 11, CDbl(dr("cierreserv_pct_iva")))
                    fgExt.SetData(intFila, 12, CDbl(dr("cierreserv_iva")))
                    fgExt.SetData(intFila, 13, CDbl(dr("cierreserv_pct_servicio")))
                    fgExt.SetData(intFila, 14, CDbl(dr("cierreserv_servicio")))
                    fgExt.SetData(intFila, 15, CDbl(dr("cierreserv_pct_ish")))
                    fgExt.SetData(intFila, 16, CDbl(dr("cierreserv_ish")))
                    fgExt.SetData(intFila, 17, CBool(dr("cierreserv_aplica_mfee")))
                    fgExt.SetData(intFila, 18, CDbl(dr("cierreserv_total")))
                    fgExt.SetData(intFila, 19, CDbl(dr("cierreserv_total_monedacot")))
                    fgExt.SetData(intFila, 20, CStr(dr("cierreserv_observaciones")))
                    fgExt.SetData(intFila, 21, CDbl(dr("cierreserv_id")))
                    fgExt.SetData(intFila, 22, CDbl(dr("tipserv_id")))
                    ' fgExt and fgHosp carry serv_solo_servicio at column 23 and ctedep_id at 24.
                    ' The other grids put ctedep_id at 23 and have no such flag.
                    fgExt.SetData(intFila, 23, CBool(dr("serv_solo_servicio")))
                    fgExt.SetData(intFila, 24, CDbl(dr("ctedep_id")))
                Else
                    ' Non-extra lines are routed by type: 1 to fgAlim, 2 to fgHosp, 3 to fgTT, 4
                    ' to fgTA, 5 to fgSsn, 6 to fgAV and 99 to fgOtr. The Double compares equal to
                    ' the integer literals, so 2.0 matches Case 2.
                    dblTipoServicio = CDbl(dr("tipserv_id"))
                    ' A type with no Case, for example 7, is read but placed in no grid, so it
                    ' appears in none of the grid totals computed below.
                    Select Case dblTipoServicio
                        Case 1
                            fgAlim.Rows.Add()
                            intFila = fgAlim.Rows.Count - 1

                            fgAlim.SetData(intFila, 0, CDate(dr("cierreserv_fecha_inicia")))
                            fgAlim.SetData(intFila, 1, CDate(dr("cierreserv_fecha_termina")))
                            fgAlim.SetData(intFila, 2, CDbl(dr("serv_id")))
                            fgAlim.SetData(intFila, 3, CStr(dr("cierreserv_concepto")))
                            fgAlim.SetData(intFila, 4, CDbl(dr("mon_id")))
                            fgAlim.SetData(intFila, 5, CDbl(dr("cierreserv_tipo_cambio")))
                            fgAlim.SetData(intFila, 6, CBool(dr("cierreserv_precio_por_pax")))
                            fgAlim.SetData(intFila, 7, CInt(dr("cierreserv_num_pax")))
                            fgAlim.SetData(intFila, 8, CInt(dr("cierreserv_veces_noches")))
                            fgAlim.SetData(intFila, 9, CDbl(dr("cierreserv_precio_unitario")))
                            fgAlim.SetData(intFila, 10, CDbl(dr("cierreserv_subtotal")))
                            fgAlim.SetData(intFila, 11, CDbl(dr("cierreserv_pct_iva")))
                            fgAlim.SetData(intFila, 12, CDbl(dr("cierreserv_iva")))
                            fgAlim.SetData(intFila, 13, CDbl(dr("cierreserv_pct_servicio")))
                            fgAlim.SetData(intFila, 14, CDbl(dr("cierreserv_servicio")))
                            fgAlim.SetData(intFila, 15, CDbl(dr("cierreserv_pct_ish")))
                            fgAlim.SetData(intFila, 16, CDbl(dr("cierreserv_ish")))
                            fgAlim.SetData(intFila, 17, CBool(dr("cierreserv_aplica_mfee")))
                            fgAlim.SetData(intFila, 18, CDbl(dr("cierreserv_total")))
                            fgAlim.SetData(intFila, 19, CDbl(dr("cierreserv_total_monedacot")))
                            fgAlim.SetData(intFila, 20, CStr(dr("cierreserv_observaciones")))
                            fgAlim.SetData(intFila, 21, CDbl(dr("cierreserv_id")))
                            fgAlim.SetData(intFila, 22, CDbl(dr("tipserv_id")))
                            ' In fgAlim, ctedep_id sits at column 23 because this grid has no
                            ' serv_solo_servicio column.
                            fgAlim.SetData(intFila, 23, CDbl(dr("ctedep_id")))

                        Case 2
                            fgHosp.Rows.Add()
                            intFila = fgHosp.Rows.Count - 1

                            fgHosp.SetData(intFila, 0, CDate(dr("cierreserv_fecha_inicia")))
                            fgHosp.SetData(intFila, 1, CDate(dr("cierreserv_fecha_termina")))
                            fgHosp.SetData(intFila, 2, CDbl(dr("serv_id")))
                            fgHosp.SetData(intFila, 3, CStr(dr("cierreserv_concepto")))
                            fgHosp.SetData(intFila, 4, CDbl(dr("mon_id")))
                            fgHosp.SetData(intFila, 5, CDbl(dr("cierreserv_tipo_cambio")))
                            fgHosp.SetData(intFila, 6, CBool(dr("cierreserv_precio_por_pax")))
                            fgHosp.SetData(intFila, 7, CInt(dr("cierreserv_num_pax")))
                            fgHosp.SetData(intFila, 8, CInt(dr("cierreserv_veces_noches")))
                            fgHosp.SetData(intFila, 9, CDbl(dr("cierreserv_precio_unitario")))
                            fgHosp.SetData(intFila, 10, CDbl(dr("cierreserv_subtotal")))
                            fgHosp.SetData(intFila, 11, CDbl(dr("cierreserv_pct_iva")))
                            fgHosp.SetData(intFila, 12, CDbl(dr("cierreserv_iva")))
                            fgHosp.SetData(intFila, 13, CDbl(dr("cierreserv_pct_servicio")))
                            fgHosp.SetData(intFila, 14, CDbl(dr("cierreserv_servicio")))
                            fgHosp.SetData(intFila, 15, CDbl(dr("cierreserv_pct_ish")))
                            fgHosp.SetData(intFila, 16, CDbl(dr("cierreserv_ish")))
                            fgHosp.SetData(intFila, 17, CBool(dr("cierreserv_aplica_mfee")))
                            fgHosp.SetData(intFila, 18, CDbl(dr("cierreserv_total")))
                            fgHosp.SetData(intFila, 19, CDbl(dr("cierreserv_total_monedacot")))
                            fgHosp.SetData(intFila, 20, CStr(dr("cierreserv_observaciones")))
                            fgHosp.SetData(intFila, 21, CDbl(dr("cierreserv_id")))
                            fgHosp.SetData(intFila, 22, CDbl(dr("tipserv_id")))
                            ' fgHosp matches fgExt here, storing the flag at 23 and pushing
                            ' ctedep_id to 24.
                            fgHosp.SetData(intFila, 23, CBool(dr("serv_solo_servicio")))
                            fgHosp.SetData(intFila, 24, CDbl(dr("ctedep_id")))
                        Case 3
                            fgTT.Rows.Add()
                            intFila = fgTT.Rows.Count - 1

                            fgTT.SetData(intFila, 0, CDate(dr("cierreserv_fecha_inicia")))
                            fgTT.SetData(intFila, 1, CDate(dr("cierreserv_fecha_termina")))
                            fgTT.SetData(intFila, 2, CDbl(dr("serv_id")))
                            fgTT.SetData(intFila, 3, CStr(dr("cierreserv_concepto")))
                            fgTT.SetData(intFila, 4, CDbl(dr("mon_id")))
                            fgTT.SetData(intFila, 5, CDbl(dr("cierreserv_tipo_cambio")))
                            fgTT.SetData(intFila, 6, CBool(dr("cierreserv_precio_por_pax")))
                            fgTT.SetData(intFila, 7, CInt(dr("cierreserv_num_pax")))
                            fgTT.SetData(intFila, 8, CInt(dr("cierreserv_veces_noches")))
                            fgTT.SetData(intFila, 9, CDbl(dr("cierreserv_precio_unitario")))
                            fgTT.SetData(intFila, 10, CDbl(dr("cierreserv_subtotal")))
                            fgTT.SetData(intFila, 11, CDbl(dr("cierreserv_pct_iva")))
                            fgTT.SetData(intFila, 12, CDbl(dr("cierreserv_iva")))
                            fgTT.SetData(intFila, 13, CDbl(dr("cierreserv_pct_servicio")))
                            fgTT.SetData(intFila, 14, CDbl(dr("cierreserv_servicio")))
                            fgTT.SetData(intFila, 15, CDbl(dr("cierreserv_pct_ish")))
                            fgTT.SetData(intFila, 16, CDbl(dr("cierreserv_ish")))
                            fgTT.SetData(intFila, 17, CBool(dr("cierreserv_aplica_mfee")))
                            fgTT.SetData(intFila, 18, CDbl(dr("cierreserv_total")))
                            fgTT.SetData(intFila, 19, CDbl(dr("cierreserv_total_monedacot")))
                            fgTT.SetData(intFila, 20, CStr(dr("cierreserv_observaciones")))
                            fgTT.SetData(intFila, 21, CDbl(dr("cierreserv_id")))
                            fgTT.SetData(intFila, 22, CDbl(dr("tipserv_id")))
                            ' fgTT, like the remaining grids below, ends with ctedep_id at 23.
                            fgTT.SetData(intFila, 23, CDbl(dr("ctedep_id")))
                        Case 4
                            fgTA.Rows.Add()
                            intFila = fgTA.Rows.Count - 1

                            fgTA.SetData(intFila, 0, CDate(dr("cierreserv_fecha_inicia")))
                            fgTA.SetData(intFila, 1, CDate(dr("cierreserv_fecha_termina")))
                            fgTA.SetData(intFila, 2, CDbl(dr("serv_id")))
                            fgTA.SetData(intFila, 3, CStr(dr("cierreserv_concepto")))
                            fgTA.SetData(intFila, 4, CDbl(dr("mon_id")))
                            fgTA.SetData(intFila, 5, CDbl(dr("cierreserv_tipo_cambio")))
                            fgTA.SetData(intFila, 6, CBool(dr("cierreserv_precio_por_pax")))
                            fgTA.SetData(intFila, 7, CInt(dr("cierreserv_num_pax")))
                            fgTA.SetData(intFila, 8, CInt(dr("cierreserv_veces_noches")))
                            fgTA.SetData(intFila, 9, CDbl(dr("cierreserv_precio_unitario")))
                            fgTA.SetData(intFila, 10, CDbl(dr("cierreserv_subtotal")))
                            fgTA.SetData(intFila, 11, CDbl(dr("cierreserv_pct_iva")))
                            fgTA.SetData(intFila, 12, CDbl(dr("cierreserv_iva")))
                            fgTA.SetData(intFila, 13, CDbl(dr("cierreserv_pct_servicio")))
                            fgTA.SetData(intFila, 14, CDbl(dr("cierreserv_servicio")))
                            fgTA.SetData(intFila, 15, CDbl(dr("cierreserv_pct_ish")))
                            fgTA.SetData(intFila, 16, CDbl(dr("cierreserv_ish")))
                            fgTA.SetData(intFila, 17, CBool(dr("cierreserv_aplica_mfee")))
                            fgTA.SetData(intFila, 18, CDbl(dr("cierreserv_total")))
                            fgTA.SetData(intFila, 19, CDbl(dr("cierreserv_total_monedacot")))
                            fgTA.SetData(intFila, 20, CStr(dr("cierreserv_observaciones")))
                            fgTA.SetData(intFila, 21, CDbl(dr("cierreserv_id")))
                            fgTA.SetData(intFila, 22, CDbl(dr("tipserv_id")))
                            fgTA.SetData(intFila, 23, CDbl(dr("ctedep_id")))
                        Case 5
                            fgSsn.Rows.Add()
                            intFila = fgSsn.Rows.Count - 1

                            fgSsn.SetData(intFila, 0, CDate(dr("cierreserv_fecha_inicia")))
                            fgSsn.SetData(intFila, 1, CDate(dr("cierreserv_fecha_termina")))
                            fgSsn.SetData(intFila, 2, CDbl(dr("serv_id")))
                            fgSsn.SetData(intFila, 3, CStr(dr("cierreserv_concepto")))
                            fgSsn.SetData(intFila, 4, CDbl(dr("mon_id")))
                            fgSsn.SetData(intFila, 5, CDbl(dr("cierreserv_tipo_cambio")))
                            fgSsn.SetData(intFila, 6, CBool(dr("cierreserv_precio_por_pax")))
                            fgSsn.SetData(intFila, 7, CInt(dr("cierreserv_num_pax")))
                            fgSsn.SetData(intFila, 8, CInt(dr("cierreserv_veces_noches")))
                            fgSsn.SetData(intFila, 9, CDbl(dr("cierreserv_precio_unitario")))
                            fgSsn.SetData(intFila, 10, CDbl(dr("cierreserv_subtotal")))
                            fgSsn.SetData(intFila, 11, CDbl(dr("cierreserv_pct_iva")))
                            fgSsn.SetData(intFila, 12, CDbl(dr("cierreserv_iva")))
                            fgSsn.SetData(intFila, 13, CDbl(dr("cierreserv_pct_servicio")))
                            fgSsn.SetData(intFila, 14, CDbl(dr("cierreserv_servicio")))
                            fgSsn.SetData(intFila, 15, CDbl(dr("cierreserv_pct_ish")))
                            fgSsn.SetData(intFila, 16, CDbl(dr("cierreserv_ish")))
                            fgSsn.SetData(intFila, 17, CBool(dr("cierreserv_aplica_mfee")))
                            fgSsn.SetData(intFila, 18, CDbl(dr("cierreserv_total")))
                            fgSsn.SetData(intFila, 19, CDbl(dr("cierreserv_total_monedacot")))
                            fgSsn.SetData(intFila, 20, CStr(dr("cierreserv_observaciones")))
                            fgSsn.SetData(intFila, 21, CDbl(dr("cierreserv_id")))
                            fgSsn.SetData(intFila, 22, CDbl(dr("tipserv_id")))
                            fgSsn.SetData(intFila, 23, CDbl(dr("ctedep_id")))
                        Case 6
                            fgAV.Rows.Add()
                            intFila = fgAV.Rows.Count - 1

                            fgAV.SetData(intFila, 0, CDate(dr("cierreserv_fecha_inicia")))
                            fgAV.SetData(intFila, 1, CDate(dr("cierreserv_fecha_termina")))
                            fgAV.SetData(intFila, 2, CDbl(dr("serv_id")))
                            fgAV.SetData(intFila, 3, CStr(dr("cierreserv_concepto")))
                            fgAV.SetData(intFila, 4, CDbl(dr("mon_id")))
                            fgAV.SetData(intFila, 5, CDbl(dr("cierreserv_tipo_cambio")))
                            fgAV.SetData(intFila, 6, CBool(dr("cierreserv_precio_por_pax")))
                            fgAV.SetData(intFila, 7, CInt(dr("cierreserv_num_pax")))
                            fgAV.SetData(intFila, 8, CInt(dr("cierreserv_veces_noches")))
                            fgAV.SetData(intFila, 9, CDbl(dr("cierreserv_precio_unitario")))
                            fgAV.SetData(intFila, 10, CDbl(dr("cierreserv_subtotal")))
                            fgAV.SetData(intFila, 11, CDbl(dr("cierreserv_pct_iva")))
                            fgAV.SetData(intFila, 12, CDbl(dr("cierreserv_iva")))
                            fgAV.SetData(intFila, 13, CDbl(dr("cierreserv_pct_servicio")))
                            fgAV.SetData(intFila, 14, CDbl(dr("cierreserv_servicio")))
                            fgAV.SetData(intFila, 15, CDbl(dr("cierreserv_pct_ish")))
                            fgAV.SetData(intFila, 16, CDbl(dr("cierreserv_ish")))
                            fgAV.SetData(intFila, 17, CBool(dr("cierreserv_aplica_mfee")))
                            fgAV.SetData(intFila, 18, CDbl(dr("cierreserv_total")))
                            fgAV.SetData(intFila, 19, CDbl(dr("cierreserv_total_monedacot")))
                            fgAV.SetData(intFila, 20, CStr(dr("cierreserv_observaciones")))
                            fgAV.SetData(intFila, 21, CDbl(dr("cierreserv_id")))
                            fgAV.SetData(intFila, 22, CDbl(dr("tipserv_id")))
                            fgAV.SetData(intFila, 23, CDbl(dr("ctedep_id")))

                        ' Type 99 is the only Case outside the 1 to 6 range.
                        Case 99
                            fgOtr.Rows.Add()
                            intFila = fgOtr.Rows.Count - 1

                            fgOtr.SetData(intFila, 0, CDate(dr("cierreserv_fecha_inicia")))
                            fgOtr.SetData(intFila, 1, CDate(dr("cierreserv_fecha_termina")))
                            fgOtr.SetData(intFila, 2, CDbl(dr("serv_id")))
                            fgOtr.SetData(intFila, 3, CStr(dr("cierreserv_concepto")))
                            fgOtr.SetData(intFila, 4, CDbl(dr("mon_id")))
                            fgOtr.SetData(intFila, 5, CDbl(dr("cierreserv_tipo_cambio")))
                            fgOtr.SetData(intFila, 6, CBool(dr("cierreserv_precio_por_pax")))
                            fgOtr.SetData(intFila, 7, CInt(dr("cierreserv_num_pax")))
                            fgOtr.SetData(intFila, 8, CInt(dr("cierreserv_veces_noches")))
                            fgOtr.SetData(intFila, 9, CDbl(dr("cierreserv_precio_unitario")))
                            fgOtr.SetData(intFila, 10, CDbl(dr("cierreserv_subtotal")))
                            fgOtr.SetData(intFila, 11, CDbl(dr("cierreserv_pct_iva")))
                            fgOtr.SetData(intFila, 12, CDbl(dr("cierreserv_iva")))
                            fgOtr.SetData(intFila, 13, CDbl(dr("cierreserv_pct_servicio")))
                            fgOtr.SetData(intFila, 14, CDbl(dr("cierreserv_servicio")))
                            fgOtr.SetData(intFila, 15, CDbl(dr("cierreserv_pct_ish")))
                            fgOtr.SetData(intFila, 16, CDbl(dr("cierreserv_ish")))
                            fgOtr.SetData(intFila, 17, CBool(dr("cierreserv_aplica_mfee")))
                            fgOtr.SetData(intFila, 18, CDbl(dr("cierreserv_total")))
                            fgOtr.SetData(intFila, 19, CDbl(dr("cierreserv_total_monedacot")))
                            fgOtr.SetData(intFila, 20, CStr(dr("cierreserv_observaciones")))
                            fgOtr.SetData(intFila, 21, CDbl(dr("cierreserv_id")))
                            fgOtr.SetData(intFila, 22, CDbl(dr("tipserv_id")))
                            fgOtr.SetData(intFila, 23, CDbl(dr("ctedep_id")))
                    End Select
                End If
            Loop
            ' The reader is closed before cmd is reused for the MAX query.
            dr.Close()
            ' Columns are sized only after every line has been added, so each width fits the
            ' longest value loaded into its grid.
            fgHosp.AutoSizeCols()
            fgAlim.AutoSizeCols()
            fgSsn.AutoSizeCols()
            fgAV.AutoSizeCols()
            fgTT.AutoSizeCols()
            fgTA.AutoSizeCols()
            fgOtr.AutoSizeCols()
            fgExt.AutoSizeCols()

            'TERMINA LA CARGA DE LOS SERVICIOS DEL CIERRE SELECCIONDA

            Call CalculaTotalesHosp()
            ' Each grid has its own totals routine. They run after the grids are filled and sized,
            ' so they work on the loaded rows.
            Call CalculaTotalesAlim()
            Call CalculaTotalesSsn()
            Call CalculaTotalesAV()
            Call CalculaTotalesTT()
            Call CalculaTotalesTA()
            Call CalculaTotalesOtros()
            Call CalculaTotalesExtras()


            ' This query uses the same four keys as the service query but without the catalog
            ' join. Lines dropped by that join still count toward the maximum here.
            sSQL = "SELECT MAX(cierreserv_id) FROM telrovik_agencia_evento_cierre_servicio WHERE agencia_id = " & dblAgSel & " AND evento_id = " & dblEveId & " AND cot_id = " & dblCotId & " AND cierre_id = " & Clave
            cmd.CommandText = sSQL
            ' MAX gives the highest line id in this closing. With no lines it is NULL, and
            ' intConsecutivo keeps its prior value.
            Dim objConsecutivo As Object = cmd.ExecuteScalar
            ' For line ids 3, 5 and 8, the scalar is 8, so intConsecutivo becomes 8.
            If objConsecutivo IsNot Nothing AndAlso Not IsDBNull(objConsecutivo) Then intConsecutivo = CInt(objConsecutivo)

        Catch ex As Exception
            ' A flag is set instead of leaving inside the Catch, so the two Close calls below
            ' still run after a failure.
            blnErrorCarga = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        ' Both connections are closed on success and after a caught error alike.
        cnx1.Close()
        cnx.Close()

        If blnErrorCarga Then
            Exit Sub
        End If

        ' These run after the connections close, only when loading completed, so the formats
        ' reflect the loaded grids and header.
        GeneraFormato()
        ' The results-statement format is generated after GeneraFormato, both from the header and
        ' grids just loaded.
        GeneraFormatoEdoRes()
    End Sub

End Class
