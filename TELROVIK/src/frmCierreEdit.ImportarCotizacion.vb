' Loads one saved event quotation (selected by agency, event and cot_id) into this form. A first
' query fills the header controls from the event, its client and sub-client, currency, event type,
' attendee type, classification, venue and location. Unless only a consultation is requested, a
' second query then appends each quoted service as a row in the grid for its service type. After
' that the columns are autosized, the per-grid totals are recalculated and the highest service id
' is kept in intConsecutivo. A single SqlCommand with three parameters runs all three queries, and
' each reader is closed before the next command runs.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel.FormatControl

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

#Region "Methods"


    ''' <summary>
    ''' Fills the form from event dblId and quotation dblCId of agency dblAgSel. With
    ''' bConsultaCierre True, only the header controls and the grid configuration are loaded. With
    ''' False, the quoted service rows, the grid totals and intConsecutivo are loaded as well.
    ''' Nothing is returned: if the connection or a query fails, the caller gets no signal, and the
    ''' user sees only the message box from the Catch.
    ''' </summary>
    Private Sub ImportarCotizacion(ByVal dblId As Double, ByVal dblCId As Double, ByVal bConsultaCierre As Boolean)
        ' Runs before the ids are stored and before any control is filled, so nothing it resets
        ' can overwrite the values this method loads afterwards.
        NuevaCaptura()

        ' The ids go into form fields because the query parameters below read these fields, not
        ' the arguments. They are stored even when the connection cannot be opened.
        dblEveId = dblId
        dblCotId = dblCId

        ' When DbConn gives Nothing, the whole import is skipped without any message. The form
        ' keeps whatever NuevaCaptura left, plus the two id fields just set.
        Dim Conn As SqlConnection = modTELROVIK.DbConn()
        If Not Conn Is Nothing Then
            Dim Comm As New SqlCommand
            Comm.Connection = Conn

            Dim Rs As SqlDataReader
            Dim strSQL As String = "SELECT *"
            ' The sub-client is looked up from the quotation's own cliente_id (g.cliente_id),
            ' while txtCliente comes from the event's client through table b. ISNULL turns "no
            ' matching client" into an empty string, so txtSubCliente is blank rather than failing
            ' on NULL.
            strSQL += ",ISNULL((SELECT cliente_razon_social FROM cliente WHERE agencia_id = g.agencia_id AND cliente_id = g.cliente_id),'') AS subcliente "
            strSQL += "FROM "
            ' These are comma joins filtered in the WHERE clause, so they behave as inner joins. A
            ' row comes back only when every one of the twelve tables has a match. For example, an
            ' event whose mon_id has no moneda row yields no rows, and the read loop below never
            ' runs.
            strSQL += "telrovik_agencia_evento a, "
            strSQL += "cliente b, "
            strSQL += "moneda c, "
            strSQL += "telrovik_agencia_tipo_evento d, "
            strSQL += "telrovik_agencia_tipo_asistente e, "
            strSQL += "telrovik_agencia_clasificacion_evento f, "
            strSQL += "telrovik_agencia_evento_cotizacion g, "
            strSQL += "telrovik_agencia_evento_sede h, "
            strSQL += "telrovik_agencia_sede i, "
            strSQL += "pais j, "
            strSQL += "estado k, "
            strSQL += "ciudad l "
            strSQL += "WHERE "
            strSQL += "a.agencia_id = b.agencia_id AND "
            strSQL += "a.cliente_id = b.cliente_id AND "
            strSQL += "a.mon_id = c.mon_id AND "
            strSQL += "a.claeve_id = f.claeve_id AND "
            strSQL += "a.tipeve_id = d.tipeve_id AND "
            strSQL += "a.tipasist_id = e.tipasist_id AND "
            ' The quotation table g is tied to the event by agency and event. It is narrowed to a
            ' single quotation only by the cot_id filter at the end of the clause.
            strSQL += "g.agencia_id = a.agencia_id AND "
            strSQL += "g.evento_id = a.evento_id AND "
            strSQL += "h.agencia_id = a.agencia_id AND "
            strSQL += "h.evento_id = a.evento_id AND "
            ' The event venue h is the one the quotation points to through g.evesede_id, and the
            ' venue master i is the one named by g.sede_id.
            strSQL += "h.evesede_id = g.evesede_id AND "
            strSQL += "i.agencia_id = a.agencia_id AND "
            strSQL += "i.sede_id = g.sede_id AND "
            ' The venue master must sit in the same country, state and city as the event venue.
            ' Together with the ciudad/estado/pais chain that follows, this also provides the
            ' names shown in txtSede.
            strSQL += "i.pais_id = h.pais_id AND "
            strSQL += "i.edo_id = h.edo_id AND "
            strSQL += "i.cd_id = h.cd_id AND "
            strSQL += "k.pais_id = j.pais_id AND "
            strSQL += "l.pais_id = k.pais_id AND "
            strSQL += "l.edo_id = k.edo_id AND "
            strSQL += "i.pais_id = l.pais_id AND "
            strSQL += "i.edo_id = l.edo_id AND "
            strSQL += "i.cd_id = l.cd_id AND "
            ' Only these three conditions depend on the caller. Every other condition in the
            ' clause just links the tables to one another.
            strSQL += "a.agencia_id = @agencia_id AND "
            strSQL += "a.evento_id = @evento_id AND "
            strSQL += "g.cot_id = @cot_id"
            Comm.CommandText = strSQL
            ' The parameters are added once and stay on Comm. The service query and the MAX query
            ' later reuse @agencia_id, @evento_id and @cot_id just by changing CommandText.
            Comm.Parameters.AddWithValue("@agencia_id", dblAgSel)
            Comm.Parameters.AddWithValue("@evento_id", dblEveId)
            Comm.Parameters.AddWithValue("@cot_id", dblCotId)
            ' Any exception from here to Conn.Close is shown to the user by the Catch. The form is
            ' then left filled up to the step that failed.
            Try
                Rs = Comm.ExecuteReader()
                ' The controls are overwritten on every row, so if the joins returned several
                ' rows, the last one read would be what stays on the form. With zero rows, the
                ' controls keep their previous values, but the grids are still configured
                ' afterwards.
                Do While Rs.Read()
                    ' SELECT * puts the evento columns first, and reading by name returns the
                    ' first column with that name. So this cliente_id is the event's client, which
                    ' the join makes equal to b.cliente_id.
                    dblCteId = Rs("cliente_id")
                    ' Each field is converted implicitly to the control's type. A NULL in any of
                    ' these columns cannot be converted, so the assignment throws and control
                    ' jumps to the Catch with the rest of the header unfilled.
                    txtFileEvento.Text = Rs("evento_file")
                    txtFileCotizacion.Text = Rs("cot_file")
                    txtNombreEvento.Text = Rs("evento_nombre")
                    If Rs("claeve_nombre") <> "CONGRESO" Then
                        txtTratamiento.Text = Rs("claeve_nombre")
                    Else
                        txtTratamiento.Text = Rs("claeve_nombre")
                    End If
                    txtCliente.Text = Rs("cliente_razon_social")
                    txtSubCliente.Text = Rs("subcliente")
                    txtTipoEvento.Text = Rs("tipeve_nombre")
                    txtTipoAsistentes.Text = Rs("tipasist_nombre")
                    txtAsistentes.Text = Rs("evento_no_asistentes")
                    txtMoneda.Text = Rs("mon_nombre")
                    dblIdMonEvento = Rs("mon_id")
                    strCodigoMonEvento = Rs("mon_codigo")
                    ' In every grid, columns 4 and 5 receive the service's mon_id and
                    ' cotserv_tipo_cambio (see the SetData calls below). So the multi-currency
                    ' flag controls whether each grid shows a currency and exchange rate per row.
                    chbMultiMoneda.Checked = Rs("evento_multi_moneda")
                    If chbMultiMoneda.Checked = True Then
                        fgHosp.Cols(4).Visible = True
                        fgHosp.Cols(5).Visible = True
                        fgAlim.Cols(4).Visible = True
                        fgAlim.Cols(5).Visible = True
                        fgSsn.Cols(4).Visible = True
                        fgSsn.Cols(5).Visible = True
                        fgAV.Cols(4).Visible = True
                        fgAV.Cols(5).Visible = True
                        fgTT.Cols(4).Visible = True
                        fgTT.Cols(5).Visible = True
                        fgTA.Cols(4).Visible = True
                        fgTA.Cols(5).Visible = True
                        fgOtr.Cols(4).Visible = True
                        fgOtr.Cols(5).Visible = True
                        fgExt.Cols(4).Visible = True
                        fgExt.Cols(5).Visible = True
                    Else
                        fgHosp.Cols(4).Visible = False
                        fgHosp.Cols(5).Visible = False
                        fgAlim.Cols(4).Visible = False
                        fgAlim.Cols(5).Visible = False
                        fgSsn.Cols(4).Visible = False
                        fgSsn.Cols(5).Visible = False
                        fgAV.Cols(4).Visible = False
                        fgAV.Cols(5).Visible = False
                        fgTT.Cols(4).Visible = False
                        fgTT.Cols(5).Visible = False
                        fgTA.Cols(4).Visible = False
                        fgTA.Cols(5).Visible = False
                        fgOtr.Cols(4).Visible = False
                        fgOtr.Cols(5).Visible = False
                        fgExt.Cols(4).Visible = False
                        fgExt.Cols(5).Visible = False
                    End If
                    ' These flags are read from the event row and converted implicitly to Boolean,
                    ' so a NULL here also ends up in the Catch.
                    chbServTerrestres.Checked = Rs("evento_srv_terrestres")
                    chbServAereos.Checked = Rs("evento_srv_aereos")
                    chbPreRegistro.Checked = Rs("evento_preregistro_web")
                    chbRegistroSitio.Checked = Rs("evento_registro_sitio")

                    txtFileCotizacion.Text = Rs("cot_file")
                    txtInciso.Text = Rs("cot_inciso")
                    txtDk.Text = Rs("cot_dk")
                    txtDKGM.Text = Rs("cot_dkgm")
                    txtSubEvento.Text = Rs("cot_nombre_evento")
                    ' Built as country, a dash and a space, then state and city separated by a
                    ' comma. For example, the values P, E and C give "P- E, C".
                    txtSede.Text = Rs("pais_nombre") & "- " & Rs("edo_nombre") & ", " & Rs("cd_nombre")
                    txtLugar.Text = Rs("sede_nombre")
                    ' Both dates come from the quotation rather than the event. A value outside
                    ' the picker's MinDate/MaxDate range makes the assignment throw.
                    dtFechaInicia.Value = Rs("cot_fecha_inicia")
                    dtFechaTermina.Value = Rs("cot_fecha_termina")
                    txtOrdenCompra.Text = Rs("cot_orden_compra")
                    ' The percentages are shown as text exactly as the implicit conversion formats
                    ' them, for example 16 becomes "16". Nothing here validates or rescales them.
                    txtPctMFee.Text = Rs("cot_pct_mgnt_fee")
                    txtPctServicio.Text = Rs("cot_pct_servicio")
                    txtPctIva.Text = Rs("cot_pct_iva")
                    txtPctIsh.Text = Rs("cot_pct_ish")
                Loop
                ' A connection can have only one open reader, so this Close must come before any
                ' later ExecuteReader or ExecuteScalar on Comm.
                Rs.Close()

                ' The grids are configured once the header has been read and before any service
                ' row is appended. The rows added below therefore land in grids as these calls
                ' leave them, and this happens even when bConsultaCierre is True.
                ConfiguraHospedaje(True)
                ConfiguraAlimentos(True)
                ConfiguraSesion(True)
                ConfiguraAudioVideo(True)
                ConfiguraTranspTerrestre(True)
                ConfiguraTranspAereo(True)
                ConfiguraOtros(True)
                ConfiguraExtras(True)
                ConfiguraBitacora(True)

                ' In consultation mode, the service rows, the totals and the consecutive id are
                ' not loaded here. Only the header and the grid configuration set above remain.
                If bConsultaCierre = False Then
                    'Leer tabla de servicios y agregar a las tablas
                    strSQL = "SELECT "
                    strSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[tipserv_id]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_id]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_fecha_inicia]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_fecha_termina]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[serv_id]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_concepto]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[mon_id]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_tipo_cambio]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_precio_por_pax]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_num_pax]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_veces_noches]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_precio_unitario]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_subtotal]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_iva]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_iva]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_servicio]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_servicio]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_ish]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_ish]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_aplica_mfee]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_mfee]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_total]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_total_monedacot]"
                    strSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_observaciones]"
                    ' This is the only column taken from the service catalog rather than the
                    ' quotation. Only the Hospedaje branch copies it into its grid.
                    strSQL += ",[dbo].[telrovik_agencia_servicio].[serv_solo_servicio] "
                    strSQL += "FROM "
                    strSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio], "
                    strSQL += "[dbo].[telrovik_agencia_servicio] "
                    strSQL += "WHERE "
                    ' Because this is an inner join with the catalog, a quoted service whose
                    ' serv_id has no catalog row for the agency is left out of the grids and the
                    ' totals.
                    strSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[agencia_id] =  [dbo].[telrovik_agencia_servicio].[agencia_id] AND "
                    strSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[serv_id] =  [dbo].[telrovik_agencia_servicio].[serv_id] AND "
                    strSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[agencia_id] = @agencia_id AND "
                    strSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[evento_id] = @evento_id AND "
                    strSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cot_id] = @cot_id"

                    ' The command keeps its three parameters from the header query, so only the
                    ' text changes here.
                    Comm.CommandText = strSQL
                    Rs = Comm.ExecuteReader
                    Dim dblTipoSer As Double
                    Do While Rs.Read()
                        ' The service type decides the destination grid: 1 Alimentos, 2 Hospedaje,
                        ' 3 land transport, 4 air transport, 5 session room, 6 audio/video, 99
                        ' others. A row with any other tipserv_id is read but added to no grid.
                        dblTipoSer = Rs("tipserv_id")
                        If dblTipoSer = 1 Then 'Alimentos
                            ' Rows.Add appends at the end, so Rows.Count - 1 is the new row's
                            ' index. For example, with one fixed row and two data rows, Count goes
                            ' from 3 to 4 and the new row is index 3.
                            fgAlim.Rows.Add()
                            ' All seven branches use the same column layout: 0-1 dates, 2 service,
                            ' 3 concept, 4-5 currency and rate, 6-8 pricing flags and quantities,
                            ' 9-19 amounts and percentages, 20 notes, 21 cotserv_id, 22
                            ' tipserv_id. The explicit casts make a NULL in any of them throw into
                            ' the Catch.
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 0, CDate(Rs("cotserv_fecha_inicia")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 1, CDate(Rs("cotserv_fecha_termina")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 2, CDbl(Rs("serv_id")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 3, CStr(Rs("cotserv_concepto")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 4, CDbl(Rs("mon_id")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 5, CDbl(Rs("cotserv_tipo_cambio")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 6, CBool(Rs("cotserv_precio_por_pax")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 7, CInt(Rs("cotserv_num_pax")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 8, CInt(Rs("cotserv_veces_noches")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 9, CDbl(Rs("cotserv_precio_unitario")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 10, CDbl(Rs("cotserv_subtotal")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 11, CDbl(Rs("cotserv_pct_iva")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 12, CDbl(Rs("cotserv_iva")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 13, CDbl(Rs("cotserv_pct_servicio")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 14, CDbl(Rs("cotserv_servicio")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 15, CDbl(Rs("cotserv_pct_ish")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 16, CDbl(Rs("cotserv_ish")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 17, CBool(Rs("cotserv_aplica_mfee")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 18, CDbl(Rs("cotserv_total")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 19, CDbl(Rs("cotserv_total_monedacot")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 20, CStr(Rs("cotserv_observaciones")))
                            ' Columns 21 and 22 keep each row's quotation service id and its type,
                            ' so the row can still be traced back to its database record.
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 21, CDbl(Rs("cotserv_id")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 22, CDbl(Rs("tipserv_id")))
                        ElseIf dblTipoSer = 2 Then 'Hospedaje
                            fgHosp.Rows.Add()
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 0, CDate(Rs("cotserv_fecha_inicia")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 1, CDate(Rs("cotserv_fecha_termina")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 2, CDbl(Rs("serv_id")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 3, CStr(Rs("cotserv_concepto")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 4, CDbl(Rs("mon_id")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 5, CDbl(Rs("cotserv_tipo_cambio")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 6, CBool(Rs("cotserv_precio_por_pax")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 7, CInt(Rs("cotserv_num_pax")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 8, CInt(Rs("cotserv_veces_noches")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 9, CDbl(Rs("cotserv_precio_unitario")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 10, CDbl(Rs("cotserv_subtotal")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 11, CDbl(Rs("cotserv_pct_iva")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 12, CDbl(Rs("cotserv_iva")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 13, CDbl(Rs("cotserv_pct_servicio")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 14, CDbl(Rs("cotserv_servicio")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 15, CDbl(Rs("cotserv_pct_ish")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 16, CDbl(Rs("cotserv_ish")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 17, CBool(Rs("cotserv_aplica_mfee")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 18, CDbl(Rs("cotserv_total")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 19, CDbl(Rs("cotserv_total_monedacot")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 20, CStr(Rs("cotserv_observaciones")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 21, CDbl(Rs("cotserv_id")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 22, CDbl(Rs("tipserv_id")))
                            ' Only the Hospedaje grid gets column 23, filled from
                            ' serv_solo_servicio in the service catalog. The other grids stop at
                            ' column 22.
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 23, CBool(Rs("serv_solo_servicio")))
                        ElseIf dblTipoSer = 3 Then 'Transporte Terrestre
                            fgTT.Rows.Add()
                            fgTT.SetData(fgTT.Rows.Count - 1, 0, CDate(Rs("cotserv_fecha_inicia")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 1, CDate(Rs("cotserv_fecha_termina")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 2, CDbl(Rs("serv_id")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 3, CStr(Rs("cotserv_concepto")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 4, CDbl(Rs("mon_id")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 5, CDbl(Rs("cotserv_tipo_cambio")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 6, CBool(Rs("cotserv_precio_por_pax")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 7, CInt(Rs("cotserv_num_pax")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 8, CInt(Rs("cotserv_veces_noches")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 9, CDbl(Rs("cotserv_precio_unitario")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 10, CDbl(Rs("cotserv_subtotal")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 11, CDbl(Rs("cotserv_pct_iva")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 12, CDbl(Rs("cotserv_iva")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 13, CDbl(Rs("cotserv_pct_servicio")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 14, CDbl(Rs("cotserv_servicio")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 15, CDbl(Rs("cotserv_pct_ish")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 16, CDbl(Rs("cotserv_ish")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 17, CBool(Rs("cotserv_aplica_mfee")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 18, CDbl(Rs("cotserv_total")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 19, CDbl(Rs("cotserv_total_monedacot")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 20, CStr(Rs("cotserv_observaciones")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 21, CDbl(Rs("cotserv_id")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 22, CDbl(Rs("tipserv_id")))
                        ElseIf dblTipoSer = 4 Then 'Transporte Aereo
                            fgTA.Rows.Add()
                            fgTA.SetData(fgTA.Rows.Count - 1, 0, CDate(Rs("cotserv_fecha_inicia")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 1, CDate(Rs("cotserv_fecha_termina")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 2, CDbl(Rs("serv_id")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 3, CStr(Rs("cotserv_concepto")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 4, CDbl(Rs("mon_id")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 5, CDbl(Rs("cotserv_tipo_cambio")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 6, CBool(Rs("cotserv_precio_por_pax")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 7, CInt(Rs("cotserv_num_pax")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 8, CInt(Rs("cotserv_veces_noches")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 9, CDbl(Rs("cotserv_precio_unitario")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 10, CDbl(Rs("cotserv_subtotal")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 11, CDbl(Rs("cotserv_pct_iva")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 12, CDbl(Rs("cotserv_iva")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 13, CDbl(Rs("cotserv_pct_servicio")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 14, CDbl(Rs("cotserv_servicio")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 15, CDbl(Rs("cotserv_pct_ish")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 16, CDbl(Rs("cotserv_ish")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 17, CBool(Rs("cotserv_aplica_mfee")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 18, CDbl(Rs("cotserv_total")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 19, CDbl(Rs("cotserv_total_monedacot")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 20, CStr(Rs("cotserv_observaciones")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 21, CDbl(Rs("cotserv_id")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 22, CDbl(Rs("tipserv_id")))
                        ElseIf dblTipoSer = 5 Then 'Salon Sesion
                            fgSsn.Rows.Add()
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 0, CDate(Rs("cotserv_fecha_inicia")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 1, CDate(Rs("cotserv_fecha_termina")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 2, CDbl(Rs("serv_id")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 3, CStr(Rs("cotserv_concepto")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 4, CDbl(Rs("mon_id")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 5, CDbl(Rs("cotserv_tipo_cambio")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 6, CBool(Rs("cotserv_precio_por_pax")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 7, CInt(Rs("cotserv_num_pax")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 8, CInt(Rs("cotserv_veces_noches")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 9, CDbl(Rs("cotserv_precio_unitario")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 10, CDbl(Rs("cotserv_subtotal")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 11, CDbl(Rs("cotserv_pct_iva")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 12, CDbl(Rs("cotserv_iva")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 13, CDbl(Rs("cotserv_pct_servicio")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 14, CDbl(Rs("cotserv_servicio")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 15, CDbl(Rs("cotserv_pct_ish")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 16, CDbl(Rs("cotserv_ish")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 17, CBool(Rs("cotserv_aplica_mfee")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 18, CDbl(Rs("cotserv_total")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 19, CDbl(Rs("cotserv_total_monedacot")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 20, CStr(Rs("cotserv_observaciones")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 21, CDbl(Rs("cotserv_id")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 22, CDbl(Rs("tipserv_id")))
                        ElseIf dblTipoSer = 6 Then 'Audio y Video
                            fgAV.Rows.Add()
                            fgAV.SetData(fgAV.Rows.Count - 1, 0, CDate(Rs("cotserv_fecha_inicia")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 1, CDate(Rs("cotserv_fecha_termina")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 2, CDbl(Rs("serv_id")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 3, CStr(Rs("cotserv_concepto")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 4, CDbl(Rs("mon_id")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 5, CDbl(Rs("cotserv_tipo_cambio")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 6, CBool(Rs("cotserv_precio_por_pax")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 7, CInt(Rs("cotserv_num_pax")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 8, CInt(Rs("cotserv_veces_noches")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 9, CDbl(Rs("cotserv_precio_unitario")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 10, CDbl(Rs("cotserv_subtotal")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 11, CDbl(Rs("cotserv_pct_iva")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 12, CDbl(Rs("cotserv_iva")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 13, CDbl(Rs("cotserv_pct_servicio")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 14, CDbl(Rs("cotserv_servicio")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 15, CDbl(Rs("cotserv_pct_ish")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 16, CDbl(Rs("cotserv_ish")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 17, CBool(Rs("cotserv_aplica_mfee")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 18, CDbl(Rs("cotserv_total")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 19, CDbl(Rs("cotserv_total_monedacot")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 20, CStr(Rs("cotserv_observaciones")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 21, CDbl(Rs("cotserv_id")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 22, CDbl(Rs("tipserv_id")))
                        ElseIf dblTipoSer = 99 Then 'Otros Servicios
                            fgOtr.Rows.Add()
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 0, CDate(Rs("cotserv_fecha_inicia")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 1, CDate(Rs("cotserv_fecha_termina")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 2, CDbl(Rs("serv_id")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 3, CStr(Rs("cotserv_concepto")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 4, CDbl(Rs("mon_id")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 5, CDbl(Rs("cotserv_tipo_cambio")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 6, CBool(Rs("cotserv_precio_por_pax")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 7, CInt(Rs("cotserv_num_pax")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 8, CInt(Rs("cotserv_veces_noches")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 9, CDbl(Rs("cotserv_precio_unitario")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 10, CDbl(Rs("cotserv_subtotal")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 11, CDbl(Rs("cotserv_pct_iva")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 12, CDbl(Rs("cotserv_iva")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 13, CDbl(Rs("cotserv_pct_servicio")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 14, CDbl(Rs("cotserv_servicio")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 15, CDbl(Rs("cotserv_pct_ish")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 16, CDbl(Rs("cotserv_ish")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 17, CBool(Rs("cotserv_aplica_mfee")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 18, CDbl(Rs("cotserv_total")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 19, CDbl(Rs("cotserv_total_monedacot")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 20, CStr(Rs("cotserv_observaciones")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 21, CDbl(Rs("cotserv_id")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 22, CDbl(Rs("tipserv_id")))
                        End If
                    Loop

                    ' The reader must be closed before ExecuteScalar runs on the same connection.
                    Rs.Close()

                    ' The columns are autosized only after every row is in, so the widths fit the
                    ' longest imported value.
                    fgHosp.AutoSizeCols()
                    fgAlim.AutoSizeCols()
                    fgSsn.AutoSizeCols()
                    fgAV.AutoSizeCols()
                    fgTT.AutoSizeCols()
                    fgTA.AutoSizeCols()
                    fgOtr.AutoSizeCols()

                    ' The totals are recalculated once per grid, after all rows are loaded, so
                    ' each total covers the complete imported set.
                    CalculaTotalesHosp()
                    CalculaTotalesAlim()
                    CalculaTotalesSsn()
                    CalculaTotalesAV()
                    CalculaTotalesTT()
                    CalculaTotalesTA()
                    CalculaTotalesOtros()

                    ' This reads the highest service id already used by this quotation. For
                    ' example, existing ids 3, 7 and 5 give 7.
                    strSQL = "SELECT MAX(cotserv_id) FROM telrovik_agencia_evento_cotizacion_servicio WHERE agencia_id = @agencia_id AND evento_id = @evento_id AND cot_id = @cot_id"
                    Comm.CommandText = strSQL
                    Dim objConsecutivo As Object = Comm.ExecuteScalar
                    ' When the quotation has no service rows, MAX returns NULL, which arrives as
                    ' DBNull, and intConsecutivo keeps its earlier value.
                    If Not IsDBNull(objConsecutivo) Then intConsecutivo = objConsecutivo
                End If

                ' This closes the connection on the normal path. The second Close below also
                ' covers the path where the Catch handled an exception; closing an already
                ' closed SqlConnection does nothing.
                Conn.Close()
            Catch ex As Exception
                ' The form's caption is used as the dialog title. The exception is not rethrown,
                ' so execution continues to the Close below and the method returns normally.
                System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End Try
            Conn.Close()
        End If
    End Sub

#End Region

End Class
