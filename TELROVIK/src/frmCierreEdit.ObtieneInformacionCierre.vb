' Loads one stored event closure into the edit form through a fixed sequence of queries on a
' single open connection. The sequence reads the closure header, its change log, its service
' lines, its attached files and the highest service line id. Each query is filtered by the same
' keys (dblAgSel, dblEveId, dblCotId and Clave), and each reader is closed before the shared
' SqlCommand runs its next text. Service lines are split across eight grids, and the total
' routines run after that. The connections are closed and the two format routines called only when
' every step succeeds; any exception stops the sequence part-way.
Partial Public Class frmCierreEdit
    Inherits Form

    ''' <summary>
    ''' Takes the event id, the quote id and the closure id. NuevaCaptura runs first, and then the
    ''' ids are copied into the form fields that every later query and the rest of the form read. If
    ''' DbConn returns Nothing, the method ends after these assignments without any message, and the
    ''' form keeps only what NuevaCaptura left.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblEvId As Double, ByVal dblCId As Double, ByVal dblId As Double) 'Pasar parÃ¡metros y declararlos como locales

        Dim dblTotal As Double
        ' sqlComm is the one command reused for every query below; its CommandText is replaced
        ' before each run.
        Dim sqlComm As SqlClient.SqlCommand 'DeclaraciÃ³n objeto tipo SQL
        Dim sqlComm2 As SqlClient.SqlCommand 'DeclaraciÃ³n objeto tipo SQL
        Dim sqlConn As SqlClient.SqlConnection

        NuevaCaptura()
        ' Clave is the closure id used by every WHERE clause below; it is set here and set again
        ' inside the header loop.
        Clave = dblId
        dblEveId = dblEvId
        dblCotId = dblCId

        sqlConn = DbConn()

        If sqlConn IsNot Nothing Then
            Dim sqlConn2 As SqlClient.SqlConnection
            sqlConn2 = DbConn()
            sqlComm = New SqlClient.SqlCommand
            sqlComm.Connection = sqlConn
            ' A CommandTimeout of 0 lets each command wait with no limit, so a slow query keeps
            ' the form waiting instead of raising a timeout.
            sqlComm.CommandTimeout = 0

            sqlComm2 = New SqlClient.SqlCommand
            sqlComm2.Connection = sqlConn2
            sqlComm2.CommandTimeout = 0
            dblTotal = 0

            Dim dr As SqlClient.SqlDataReader
            Dim strSQL As String
            Dim dap As SqlClient.SqlDataAdapter 'DeclaraciÃ³n objeto tipo SQL
            Dim dt As DataTable

            ' The numbers are joined into the text, so with dblAgSel 3, event 10, quote 2 and
            ' closure 1 the filter ends in "a.agencia_id = 3 AND a.evento_id = 10 AND cot_id = 2
            ' AND a.cierre_id = 1". Because of the join, a header whose ageusr_email has no user
            ' row for the same agency returns nothing.
            strSQL = "SELECT * FROM telrovik_agencia_evento_cierre a, agencia_usuario b WHERE a.agencia_id = b.agencia_id AND a.ageusr_email = b.ageusr_email AND a.agencia_id = " & dblAgSel & " AND a.evento_id = " & dblEveId & " AND cot_id = " & dblCotId & " AND a.cierre_id = " & Clave
            sqlComm.CommandText = strSQL
            'Llenado de Grid:
            Try
                ' Any exception from here to the end of the Try jumps straight to the Catch and
                ' skips every later step. The Catch reports the error, closes the connections and
                ' leaves without generating the formats.
                dr = sqlComm.ExecuteReader
                ' Each row read overwrites the same controls, so if several rows matched, the last
                ' one's values would remain. With no row, the header controls keep what
                ' NuevaCaptura left and ImportarCotizacion is not called, but all the later
                ' queries still run.
                While dr.Read
                    ' ImportarCotizacion gets the row's event and quote with True and runs before
                    ' any closure field is written, so the closure's own values are written after
                    ' whatever it places on the form.
                    ImportarCotizacion(dr("evento_id"), dr("cot_id"), True)
                    ' Clave is restored from the parameter right after that call, so each later
                    ' query filters by the requested closure id whatever the call leaves in Clave.
                    Clave = dblId
                    ' These columns are assigned with no DBNull check; a NULL in any of them fails
                    ' the implicit conversion and sends control to the Catch.
                    dtFechaCaptura.Value = dr("cierre_fecha")
                    txtAsistentes.Text = dr("cierre_no_asistentes")
                    txtOrdenCompra.Text = dr("cierre_orden_compra")
                    ' The observations column is passed to LoadXml as markup for the editor; the
                    ' second argument is Nothing.
                    c1eObservaciones.LoadXml(dr("cierre_observaciones"), Nothing)
                    chbHabilitarECOnline.Checked = dr("cierre_econline")
                    chbCorteEntregado.Checked = dr("cierre_entregado")
                    ' Only a status of exactly 0 shows lblCancelado. Any other value, e.g. 1,
                    ' hides it, so a form reused for another closure does not keep the label from
                    ' before.
                    If CInt(dr("cierre_estatus")) = 0 Then
                        lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                    Else
                        lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                    End If
                    txtTituloAnexo.Text = dr("cierre_titulo_anexo")
                End While
                ' The reader must be closed before the connection runs another command, because a
                ' SqlConnection allows one open DataReader at a time unless MARS is enabled, and
                ' the adapter below reuses sqlComm on this connection.
                dr.Close()

                'Grid de BitÃ¡cora:
                ConfiguraBitacora(True)
                ' ConfiguraBitacora is called with True before the new data is bound to fgBit and
                ' with False after it; the log query is built on this line.
                strSQL = "SELECT "
                ' The date is converted to NVARCHAR(23) on the server, so the grid column holds
                ' text. ORDER BY still sorts on the real date column, newest first.
                strSQL += "CONVERT(NVARCHAR(23), a.cierrebit_fecha)"
                strSQL += ",b.ageusr_nombre"
                strSQL += ",a.cierrebit_descripcion "
                strSQL += "FROM "
                strSQL += "telrovik_agencia_evento_cierre_bitacora a, "
                strSQL += "agencia_usuario b "
                strSQL += "WHERE "
                strSQL += "a.agencia_id = b.agencia_id AND "
                strSQL += "a.ageusr_email = b.ageusr_email AND "
                strSQL += "a.agencia_id = " & dblAgSel & " AND "
                strSQL += "a.evento_id = " & dblEveId & " AND "
                strSQL += "a.cot_id = " & dblCotId & " AND "
                strSQL += "a.cierre_id = " & Clave & " "
                strSQL += "ORDER BY "
                strSQL += "a.cierrebit_fecha DESC"
                ' The same command now carries the log query and is handed to the adapter as its
                ' SelectCommand.
                sqlComm.CommandText = strSQL
                dap = New SqlClient.SqlDataAdapter
                dt = New DataTable
                dap.SelectCommand = sqlComm
                ' The connection is already open, so Fill runs on it and leaves it open for the
                ' queries that follow.
                dap.Fill(dt)
                ' Binding dt replaces whatever fgBit showed before; the log rows are not added to
                ' earlier ones.
                fgBit.DataSource = dt
                ConfiguraBitacora(False)
                fgBit.AutoSizeCols()

                ' Reads the closed service lines. The join to telrovik_agencia_servicio supplies
                ' serv_solo_servicio. A line whose serv_id has no catalogue row for the same
                ' agency is not returned and so never appears in any grid. There is no ORDER BY,
                ' so row order inside each grid is the order the server returns.
                strSQL = "SELECT "
                strSQL += "[dbo].[telrovik_agencia_evento_cierre_servicio].[tipserv_id]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_id]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_fecha_inicia]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_fecha_termina]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[serv_id]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_concepto]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[mon_id]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_tipo_cambio]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_precio_por_pax]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_num_pax]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_veces_noches]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_precio_unitario]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_subtotal]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_pct_iva]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_iva]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_pct_servicio]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_servicio]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_pct_ish]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_ish]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_aplica_mfee]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_mfee]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_total]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_total_monedacot]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_observaciones]"
                strSQL += ",[dbo].[telrovik_agencia_servicio].[serv_solo_servicio]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[cierreserv_extra]"
                strSQL += ",[dbo].[telrovik_agencia_evento_cierre_servicio].[ctedep_id] "
                strSQL += "FROM "
                strSQL += "[dbo].[telrovik_agencia_evento_cierre_servicio], "
                strSQL += "[dbo].[telrovik_agencia_servicio] "
                strSQL += "WHERE "
                strSQL += "[dbo].[telrovik_agencia_evento_cierre_servicio].[agencia_id] =  [dbo].[telrovik_agencia_servicio].[agencia_id] AND "
                strSQL += "[dbo].[telrovik_agencia_evento_cierre_servicio].[serv_id] =  [dbo].[telrovik_agencia_servicio].[serv_id] AND "
                strSQL += "[dbo].[telrovik_agencia_evento_cierre_servicio].[agencia_id] = " & dblAgSel & " AND "
                strSQL += "[dbo].[telrovik_agencia_evento_cierre_servicio].[evento_id] = " & dblEveId & " AND "
                strSQL += "[dbo].[telrovik_agencia_evento_cierre_servicio].[cot_id] = " & dblCotId & " AND "
                strSQL += "[dbo].[telrovik_agencia_evento_cierre_servicio].[cierre_id] = " & Clave


                sqlComm.CommandText = strSQL
                ' This reader stays open while the loop writes into the grids, and it is closed
                ' before the attachment query reuses the connection.
                dr = sqlComm.ExecuteReader

                While dr.Read


                    ' Extra lines go to fgExt whatever their tipserv_id; only non-extra lines are
                    ' routed by type. A NULL cierreserv_extra cannot become a Boolean and ends in
                    ' the Catch.
                    If dr("cierreserv_extra") Then
                        ' Rows.Add appends a row, so Rows.Count - 1 in each SetData addresses that
                        ' new last row; columns 0 to 22 carry the same fields in every grid filled
                        ' here.
                        fgExt.Rows.Add()
                        ' Each value is cast with CDate, CDbl, CInt or CBool before it is stored,
                        ' so cells hold typed values. A NULL in any column throws and leaves the
                        ' grids filled only up to the failing line.
                        fgExt.SetData(fgExt.Rows.Count - 1, 0, CDate(dr("cierreserv_fecha_inicia")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 1, CDate(dr("cierreserv_fecha_termina")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 2, CDbl(dr("serv_id")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 3, CStr(dr("cierreserv_concepto")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 4, CDbl(dr("mon_id")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 5, CDbl(dr("cierreserv_tipo_cambio")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 6, CBool(dr("cierreserv_precio_por_pax")))
                        ' Passenger count and nights are stored as Integer. CInt rounds a fraction
                        ' to the nearest integer with halves to even, so 2.5 becomes 2 and 3.5
                        ' becomes 4.
                        fgExt.SetData(fgExt.Rows.Count - 1, 7, CInt(dr("cierreserv_num_pax")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 8, CInt(dr("cierreserv_veces_noches")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 9, CDbl(dr("cierreserv_precio_unitario")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 10, CDbl(dr("cierreserv_subtotal")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 11, CDbl(dr("cierreserv_pct_iva")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 12, CDbl(dr("cierreserv_iva")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 13, CDbl(dr("cierreserv_pct_servicio")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 14, CDbl(dr("cierreserv_servicio")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 15, CDbl(dr("cierreserv_pct_ish")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 16, CDbl(dr("cierreserv_ish")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 17, CBool(dr("cierreserv_aplica_mfee")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 18, CDbl(dr("cierreserv_total")))
                        ' Columns 18 and 19 take cierreserv_total and cierreserv_total_monedacot
                        ' as stored; no amount is recalculated while loading, so each grid shows
                        ' exactly the saved figures.
                        fgExt.SetData(fgExt.Rows.Count - 1, 19, CDbl(dr("cierreserv_total_monedacot")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 20, CStr(dr("cierreserv_observaciones")))
                        ' Column 21 keeps cierreserv_id, which ties each grid row back to its
                        ' stored line.
                        fgExt.SetData(fgExt.Rows.Count - 1, 21, CDbl(dr("cierreserv_id")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 22, CDbl(dr("tipserv_id")))
                        ' In fgExt, as in fgHosp, column 23 holds serv_solo_servicio and ctedep_id
                        ' moves to column 24. The other six grids put ctedep_id at 23 and have no
                        ' serv_solo_servicio, so code reading these columns must know which grid
                        ' it is in.
                        fgExt.SetData(fgExt.Rows.Count - 1, 23, CBool(dr("serv_solo_servicio")))
                        fgExt.SetData(fgExt.Rows.Count - 1, 24, CDbl(dr("ctedep_id")))

                    Else

                        ' tipserv_id picks the grid: 1 fgAlim, 2 fgHosp, 3 fgTT, 4 fgTA, 5 fgSsn,
                        ' 6 fgAV and 99 fgOtr. Any other value, such as 7, matches no Case, so
                        ' that line is read but appears in no grid.
                        Select Case CDbl(dr("tipserv_id"))
                            Case 1
                                fgAlim.Rows.Add()
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 0, CDate(dr("cierreserv_fecha_inicia")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 1, CDate(dr("cierreserv_fecha_termina")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 2, CDbl(dr("serv_id")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 3, CStr(dr("cierreserv_concepto")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 4, CDbl(dr("mon_id")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 5, CDbl(dr("cierreserv_tipo_cambio")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 6, CBool(dr("cierreserv_precio_por_pax")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 7, CInt(dr("cierreserv_num_pax")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 8, CInt(dr("cierreserv_veces_noches")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 9, CDbl(dr("cierreserv_precio_unitario")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 10, CDbl(dr("cierreserv_subtotal")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 11, CDbl(dr("cierreserv_pct_iva")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 12, CDbl(dr("cierreserv_iva")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 13, CDbl(dr("cierreserv_pct_servicio")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 14, CDbl(dr("cierreserv_servicio")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 15, CDbl(dr("cierreserv_pct_ish")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 16, CDbl(dr("cierreserv_ish")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 17, CBool(dr("cierreserv_aplica_mfee")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 18, CDbl(dr("cierreserv_total")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 19, CDbl(dr("cierreserv_total_monedacot")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 20, CStr(dr("cierreserv_observaciones")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 21, CDbl(dr("cierreserv_id")))
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 22, CDbl(dr("tipserv_id")))
                                ' In fgAlim column 23 is ctedep_id, the last column written for
                                ' this grid.
                                fgAlim.SetData(fgAlim.Rows.Count - 1, 23, CDbl(dr("ctedep_id")))
                            Case 2
                                fgHosp.Rows.Add()
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 0, CDate(dr("cierreserv_fecha_inicia")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 1, CDate(dr("cierreserv_fecha_termina")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 2, CDbl(dr("serv_id")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 3, CStr(dr("cierreserv_concepto")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 4, CDbl(dr("mon_id")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 5, CDbl(dr("cierreserv_tipo_cambio")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 6, CBool(dr("cierreserv_precio_por_pax")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 7, CInt(dr("cierreserv_num_pax")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 8, CInt(dr("cierreserv_veces_noches")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 9, CDbl(dr("cierreserv_precio_unitario")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 10, CDbl(dr("cierreserv_subtotal")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 11, CDbl(dr("cierreserv_pct_iva")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 12, CDbl(dr("cierreserv_iva")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 13, CDbl(dr("cierreserv_pct_servicio")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 14, CDbl(dr("cierreserv_servicio")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 15, CDbl(dr("cierreserv_pct_ish")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 16, CDbl(dr("cierreserv_ish")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 17, CBool(dr("cierreserv_aplica_mfee")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 18, CDbl(dr("cierreserv_total")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 19, CDbl(dr("cierreserv_total_monedacot")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 20, CStr(dr("cierreserv_observaciones")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 21, CDbl(dr("cierreserv_id")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 22, CDbl(dr("tipserv_id")))
                                ' fgHosp is the only type-routed grid that also stores
                                ' serv_solo_servicio, at column 23, which pushes ctedep_id to 24.
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 23, CBool(dr("serv_solo_servicio")))
                                fgHosp.SetData(fgHosp.Rows.Count - 1, 24, CDbl(dr("ctedep_id")))

                            Case 3
                                fgTT.Rows.Add()
                                fgTT.SetData(fgTT.Rows.Count - 1, 0, CDate(dr("cierreserv_fecha_inicia")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 1, CDate(dr("cierreserv_fecha_termina")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 2, CDbl(dr("serv_id")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 3, CStr(dr("cierreserv_concepto")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 4, CDbl(dr("mon_id")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 5, CDbl(dr("cierreserv_tipo_cambio")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 6, CBool(dr("cierreserv_precio_por_pax")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 7, CInt(dr("cierreserv_num_pax")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 8, CInt(dr("cierreserv_veces_noches")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 9, CDbl(dr("cierreserv_precio_unitario")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 10, CDbl(dr("cierreserv_subtotal")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 11, CDbl(dr("cierreserv_pct_iva")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 12, CDbl(dr("cierreserv_iva")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 13, CDbl(dr("cierreserv_pct_servicio")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 14, CDbl(dr("cierreserv_servicio")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 15, CDbl(dr("cierreserv_pct_ish")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 16, CDbl(dr("cierreserv_ish")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 17, CBool(dr("cierreserv_aplica_mfee")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 18, CDbl(dr("cierreserv_total")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 19, CDbl(dr("cierreserv_total_monedacot")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 20, CStr(dr("cierreserv_observaciones")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 21, CDbl(dr("cierreserv_id")))
                                fgTT.SetData(fgTT.Rows.Count - 1, 22, CDbl(dr("tipserv_id")))
                                ' fgTT follows the short layout, with ctedep_id at column 23.
                                fgTT.SetData(fgTT.Rows.Count - 1, 23, CDbl(dr("ctedep_id")))
                            Case 4
                                fgTA.Rows.Add()
                                fgTA.SetData(fgTA.Rows.Count - 1, 0, CDate(dr("cierreserv_fecha_inicia")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 1, CDate(dr("cierreserv_fecha_termina")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 2, CDbl(dr("serv_id")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 3, CStr(dr("cierreserv_concepto")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 4, CDbl(dr("mon_id")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 5, CDbl(dr("cierreserv_tipo_cambio")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 6, CBool(dr("cierreserv_precio_por_pax")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 7, CInt(dr("cierreserv_num_pax")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 8, CInt(dr("cierreserv_veces_noches")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 9, CDbl(dr("cierreserv_precio_unitario")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 10, CDbl(dr("cierreserv_subtotal")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 11, CDbl(dr("cierreserv_pct_iva")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 12, CDbl(dr("cierreserv_iva")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 13, CDbl(dr("cierreserv_pct_servicio")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 14, CDbl(dr("cierreserv_servicio")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 15, CDbl(dr("cierreserv_pct_ish")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 16, CDbl(dr("cierreserv_ish")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 17, CBool(dr("cierreserv_aplica_mfee")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 18, CDbl(dr("cierreserv_total")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 19, CDbl(dr("cierreserv_total_monedacot")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 20, CStr(dr("cierreserv_observaciones")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 21, CDbl(dr("cierreserv_id")))
                                fgTA.SetData(fgTA.Rows.Count - 1, 22, CDbl(dr("tipserv_id")))
                                ' fgTA follows the short layout, with ctedep_id at column 23.
                                fgTA.SetData(fgTA.Rows.Count - 1, 23, CDbl(dr("ctedep_id")))
                            Case 5
                                fgSsn.Rows.Add()
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 0, CDate(dr("cierreserv_fecha_inicia")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 1, CDate(dr("cierreserv_fecha_termina")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 2, CDbl(dr("serv_id")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 3, CStr(dr("cierreserv_concepto")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 4, CDbl(dr("mon_id")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 5, CDbl(dr("cierreserv_tipo_cambio")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 6, CBool(dr("cierreserv_precio_por_pax")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 7, CInt(dr("cierreserv_num_pax")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 8, CInt(dr("cierreserv_veces_noches")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 9, CDbl(dr("cierreserv_precio_unitario")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 10, CDbl(dr("cierreserv_subtotal")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 11, CDbl(dr("cierreserv_pct_iva")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 12, CDbl(dr("cierreserv_iva")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 13, CDbl(dr("cierreserv_pct_servicio")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 14, CDbl(dr("cierreserv_servicio")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 15, CDbl(dr("cierreserv_pct_ish")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 16, CDbl(dr("cierreserv_ish")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 17, CBool(dr("cierreserv_aplica_mfee")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 18, CDbl(dr("cierreserv_total")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 19, CDbl(dr("cierreserv_total_monedacot")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 20, CStr(dr("cierreserv_observaciones")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 21, CDbl(dr("cierreserv_id")))
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 22, CDbl(dr("tipserv_id")))
                                ' fgSsn follows the short layout, with ctedep_id at column 23.
                                fgSsn.SetData(fgSsn.Rows.Count - 1, 23, CDbl(dr("ctedep_id")))
                            Case 6 'Caso: 20141029
                                fgAV.Rows.Add()
                                fgAV.SetData(fgAV.Rows.Count - 1, 0, CDate(dr("cierreserv_fecha_inicia")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 1, CDate(dr("cierreserv_fecha_termina")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 2, CDbl(dr("serv_id")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 3, CStr(dr("cierreserv_concepto")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 4, CDbl(dr("mon_id")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 5, CDbl(dr("cierreserv_tipo_cambio")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 6, CBool(dr("cierreserv_precio_por_pax")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 7, CInt(dr("cierreserv_num_pax")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 8, CInt(dr("cierreserv_veces_noches")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 9, CDbl(dr("cierreserv_precio_unitario")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 10, CDbl(dr("cierreserv_subtotal")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 11, CDbl(dr("cierreserv_pct_iva")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 12, CDbl(dr("cierreserv_iva")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 13, CDbl(dr("cierreserv_pct_servicio")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 14, CDbl(dr("cierreserv_servicio")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 15, CDbl(dr("cierreserv_pct_ish")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 16, CDbl(dr("cierreserv_ish")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 17, CBool(dr("cierreserv_aplica_mfee")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 18, CDbl(dr("cierreserv_total")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 19, CDbl(dr("cierreserv_total_monedacot")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 20, CStr(dr("cierreserv_observaciones")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 21, CDbl(dr("cierreserv_id")))
                                fgAV.SetData(fgAV.Rows.Count - 1, 22, CDbl(dr("tipserv_id")))
                                ' fgAV follows the short layout, with ctedep_id at column 23.
                                fgAV.SetData(fgAV.Rows.Count - 1, 23, CDbl(dr("ctedep_id")))
                            ' Code 99, not 7, selects fgOtr, so the type numbers handled jump from
                            ' 6 to 99.
                            Case 99
                                fgOtr.Rows.Add()
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 0, CDate(dr("cierreserv_fecha_inicia")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 1, CDate(dr("cierreserv_fecha_termina")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 2, CDbl(dr("serv_id")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 3, CStr(dr("cierreserv_concepto")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 4, CDbl(dr("mon_id")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 5, CDbl(dr("cierreserv_tipo_cambio")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 6, CBool(dr("cierreserv_precio_por_pax")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 7, CInt(dr("cierreserv_num_pax")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 8, CInt(dr("cierreserv_veces_noches")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 9, CDbl(dr("cierreserv_precio_unitario")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 10, CDbl(dr("cierreserv_subtotal")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 11, CDbl(dr("cierreserv_pct_iva")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 12, CDbl(dr("cierreserv_iva")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 13, CDbl(dr("cierreserv_pct_servicio")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 14, CDbl(dr("cierreserv_servicio")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 15, CDbl(dr("cierreserv_pct_ish")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 16, CDbl(dr("cierreserv_ish")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 17, CBool(dr("cierreserv_aplica_mfee")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 18, CDbl(dr("cierreserv_total")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 19, CDbl(dr("cierreserv_total_monedacot")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 20, CStr(dr("cierreserv_observaciones")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 21, CDbl(dr("cierreserv_id")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 22, CDbl(dr("tipserv_id")))
                                fgOtr.SetData(fgOtr.Rows.Count - 1, 23, CDbl(dr("ctedep_id")))
                        End Select
                    End If
                End While
                ' Closing here frees the connection for the attachment query below.
                dr.Close()

                ' Column widths are fitted once, after all rows are in, so each grid sizes to its
                ' full content.
                fgHosp.AutoSizeCols()
                fgAlim.AutoSizeCols()
                fgSsn.AutoSizeCols()
                fgAV.AutoSizeCols()
                fgTT.AutoSizeCols()
                fgTA.AutoSizeCols()
                fgOtr.AutoSizeCols()
                fgExt.AutoSizeCols()

                ' The eight total routines run only after every grid is filled and sized; calling
                ' one earlier would see only the rows added so far.
                CalculaTotalesHosp()
                CalculaTotalesAlim()
                CalculaTotalesSsn()
                CalculaTotalesAV()
                CalculaTotalesTT()
                CalculaTotalesTA()
                CalculaTotalesOtros()
                CalculaTotalesExtras()

                ' The closure's own attachments are combined with those of
                ' telrovik_agencia_solicitud_pago_archivo. That second SELECT filters only by
                ' agency, event and quote, so its files show for every closure of the same quote,
                ' and UNION ALL keeps duplicate name and path pairs as separate nodes.
                strSQL = "SELECT cierrearch_nombre, cierrearch_ruta FROM telrovik_agencia_evento_cierre_archivo "
                strSQL += "WHERE "
                strSQL += "agencia_id = " & dblAgSel & " AND "
                strSQL += "evento_id = " & dblEveId & " AND "
                strSQL += "cot_id = " & dblCotId & " AND "
                strSQL += "cierre_id = " & Clave & " "
                strSQL += "UNION ALL "
                strSQL += "SELECT solpagarch_nombre, solpagarch_ruta FROM telrovik_agencia_solicitud_pago_archivo "
                strSQL += "WHERE "
                strSQL += "agencia_id = " & dblAgSel & " AND "
                strSQL += "evento_id = " & dblEveId & " AND "
                strSQL += "cot_id = " & dblCotId

                sqlComm.CommandText = strSQL
                dr = sqlComm.ExecuteReader
                Dim tn As TreeNode
                While dr.Read
                    ' A UNION takes its column names from its first SELECT, so cierrearch_nombre
                    ' and cierrearch_ruta also read solpagarch_nombre and solpagarch_ruta from the
                    ' second part. Each node shows the name and carries the path in Tag.
                    tn = tvSop.Nodes.Add(dr("cierrearch_nombre"))
                    tn.Tag = dr("cierrearch_ruta")
                End While
                dr.Close()

                ' MAX covers every service line of this closure, including lines the catalogue
                ' join above left out, so it can exceed every id shown in the grids; ids 1, 2 and
                ' 5 give 5.
                strSQL = "SELECT MAX(cierreserv_id) FROM telrovik_agencia_evento_cierre_servicio WHERE agencia_id = " & dblAgSel & " AND evento_id = " & dblEveId & " AND cot_id = " & dblCotId & " AND cierre_id = " & Clave
                sqlComm.CommandText = strSQL
                Dim objConsecutivo As Object = sqlComm.ExecuteScalar
                ' With no service lines MAX yields NULL, which ExecuteScalar returns as DBNull;
                ' intConsecutivo then keeps its previous value instead of becoming zero.
                If Not IsDBNull(objConsecutivo) Then intConsecutivo = objConsecutivo

            Catch ex As Exception
                ' The error text is shown with the form title as caption; controls and grids keep
                ' whatever had already been filled before the failure.
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                sqlConn2.Close()
                sqlConn.Close()
                Exit Sub
            End Try

            ' Reached only when the Try finished, since the Catch leaves the method.
            sqlConn2.Close()
            sqlConn.Close()
            ' Runs after the connections are closed and after the grids and totals are filled.
            GeneraFormato()
            ' GeneraFormatoEdoRes runs right after GeneraFormato, on the same fully loaded
            ' closure.
            GeneraFormatoEdoRes()


        End If

    End Sub

End Class
