' Fills the quote edit form from SQL Server for the agency in dblAgSel. One routine reads the
' quote header, its change-log rows and its service lines, and writes them into the form's text
' boxes, combos, status controls and grids. The steps run strictly in sequence on one shared
' command and connection: a header reader, a log adapter, a services reader, then a MAX query.
' Each step reuses cmm only after the previous reader is closed. Along the way it sets the form
' fields Clave, dblEveId, bNueva and intConsecutivo, and it calls GeneraFormato only after both
' connections are closed.
Imports C1.Win.C1Editor
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1InputPanel
Imports Syncfusion
Imports Chilkat


Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads the quote dblId of event dblEvId for agency dblAgSel into the form, fills its change
    ''' log and the seven service grids, recalculates the totals, and sets intConsecutivo to the
    ''' highest stored cotserv_id. If any step inside the Try throws, the remaining steps are
    ''' skipped and the error message is shown, but both connections are still closed and GeneraFormato still
    ''' runs.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblEvId As Double, ByVal dblId As Double)
        ' cnn carries every query in this routine, and cmm is reused for all four of them, so its
        ' CommandText and Parameters are replaced before each execution.
        Dim cnn As SqlClient.SqlConnection
        Dim cmm As SqlClient.SqlCommand

        ' NuevaCaptura runs before anything is loaded. Clave and dblEveId are then set from the
        ' arguments before any query, because all later parameters bind these fields rather than
        ' the arguments themselves.
        NuevaCaptura()
        Clave = dblId
        dblEveId = dblEvId
        'Recuperar los datos del evento
        cnn = DbConn()
        ' When DbConn returns Nothing the routine stops here: no message is shown, no field is
        ' loaded and GeneraFormato is not called.
        If Not cnn Is Nothing Then

            Dim cmmBit As SqlClient.SqlCommand
            Dim cnnBit As SqlClient.SqlConnection

            ' cnnBit comes from a second DbConn call and is closed together with cnn after the
            ' Try, whether or not a query failed.
            cnnBit = DbConn()
            cmm = New SqlClient.SqlCommand
            cmm.Connection = cnn
            ' A CommandTimeout of 0 lets each query on cmm wait without limit instead of using the
            ' ADO.NET default of 30 seconds, which matters for the long SELECT lists below.
            cmm.CommandTimeout = 0
            cmmBit = New SqlClient.SqlCommand
            cmmBit.Connection = cnnBit
            cmm.CommandTimeout = 0
            Dim rs As SqlClient.SqlDataReader
            Dim strSQL As String
            ' The header row is matched on agency, event and quote id, and is joined to
            ' agencia_usuario on both agencia_id and ageusr_email. A quote whose ageusr_email has
            ' no user row in that agency therefore returns nothing, and the header fields are not
            ' filled by the loop below.
            strSQL = "SELECT * FROM telrovik_agencia_evento_cotizacion a, agencia_usuario b " & _
                     "WHERE a.agencia_id = b.agencia_id AND a.ageusr_email = b.ageusr_email " & _
                     "AND a.agencia_id = @agencia_id AND evento_id = @evento_id " & _
                     "AND a.cot_id = @cot_id"
            cmm.CommandText = strSQL
            ' Clearing before adding is required because cmm keeps the previous query's
            ' parameters. Adding @agencia_id a second time without clearing would make the command
            ' fail.
            cmm.Parameters.Clear()
            cmm.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmm.Parameters.AddWithValue("@evento_id", dblEveId)
            cmm.Parameters.AddWithValue("@cot_id", Clave)
            Try
                ' If several rows match, the values of the last one win because every row
                ' overwrites the same controls. With no rows, the header fields are skipped but
                ' the log, services and MAX steps still run.
                rs = cmm.ExecuteReader
                While rs.Read
                    'Deshabilitar banderas de cambios para que no marque cambios al estar asignando valores a los campos
                    bNueva = False
                    ' ImportarEvento receives the event id read from the row. Clave is assigned
                    ' dblId again right after that call, so the later queries bind the requested
                    ' quote id whatever ImportarEvento leaves in Clave.
                    ImportarEvento(rs("evento_id"))
                    Clave = dblId
                    txtFileCotizacion.Text = rs("cot_file")
                    ' The inciso is shown with at least two characters: a stored 7 becomes "07",
                    ' while 12 or 123 stay unchanged. CStr on a NULL here raises an exception,
                    ' which sends control to the Catch and skips everything that follows.
                    If CStr(rs("cot_inciso")).Length = 1 Then
                        txtInciso.Text = "0" & CStr(rs("cot_inciso"))
                    Else
                        txtInciso.Text = rs("cot_inciso")
                    End If
                    dtFechaCaptura.Value = rs("cot_fecha")
                    txtSubEvento.Text = rs("cot_nombre_evento")
                    ' cliente_id, evesede_id and sede_id are converted with CInt before being used
                    ' as SelectedValue, so a NULL in any of them raises instead of selecting
                    ' nothing.
                    cmbSubCliente.SelectedValue = CInt(rs("cliente_id"))
                    ' Each of the five additional-data combos is set only when its stored text is
                    ' non-empty. An empty value leaves that combo's current selection untouched
                    ' rather than clearing it.
                    If CStr(rs("cot_datosads_1")).Length > 0 Then
                        cmbDatoAd1.SelectedValue = rs("cot_datosads_1")
                    End If
                    If CStr(rs("cot_datosads_2")).Length > 0 Then
                        cmbDatoAd2.SelectedValue = rs("cot_datosads_2")
                    End If
                    If CStr(rs("cot_datosads_3")).Length > 0 Then
                        cmbDatoAd3.SelectedValue = rs("cot_datosads_3")
                    End If
                    If CStr(rs("cot_datosads_4")).Length > 0 Then
                        cmbDatoAd4.SelectedValue = rs("cot_datosads_4")
                    End If
                    If CStr(rs("cot_datosads_5")).Length > 0 Then
                        cmbDatoAd5.SelectedValue = rs("cot_datosads_5")
                    End If

                    cmbSede.SelectedValue = CInt(rs("evesede_id"))
                    cmbLugar.SelectedValue = CInt(rs("sede_id"))
                    dtFechaInicia.Value = rs("cot_fecha_inicia")
                    dtFechaTermina.Value = rs("cot_fecha_termina")
                    dtFechaLimAprob.Value = rs("cot_fecha_limaprob")
                    ' The three attendance checkboxes, and chbHabilitarECOnline below, take their
                    ' bit columns through implicit conversion to Boolean. A NULL in any of them
                    ' raises and jumps to the Catch.
                    chbInvitados.Checked = rs("cot_asiste_invitados")
                    chbStaffAgencia.Checked = rs("cot_asiste_staffagencia")
                    chbStaffCliente.Checked = rs("cot_asiste_staffcliente")
                    ' cot_orden_compra alone goes through ToString, which turns a NULL into an
                    ' empty string. The neighbouring text assignments convert the value
                    ' implicitly, so a NULL there raises instead.
                    txtOrdenCompra.Text = rs("cot_orden_compra").ToString
                    txtPctMFee.Text = rs("cot_pct_mgnt_fee")
                    txtPctServicio.Text = rs("cot_pct_servicio")
                    txtPctIva.Text = rs("cot_pct_iva")
                    txtPctIsh.Text = rs("cot_pct_ish")
                    txtDK.Text = rs("cot_dk")
                    txtDKGM.Text = rs("cot_dkgm")
                    chbHabilitarECOnline.Checked = rs("cot_econline")
                    txtReferencia.Text = rs("cot_referencia")
                    ' The observations are stored as editor XML. If LoadXml fails, including when
                    ' the column is NULL, the error is swallowed so it does not stop the header
                    ' load, and the editor keeps whatever it held before.
                    Try
                        c1eObservaciones.LoadXml(rs("cot_observaciones"), Nothing)
                    Catch eC1 As Exception

                    End Try
                    txtTituloAnexo.Text = rs("cot_titulo_anexo")
                    ' The status decides which actions remain. Status 1 keeps save and cancel
                    ' visible with approval unchecked and locked. Status 2 keeps them visible with
                    ' approval checked and editable. Statuses 0, 3 and 4 hide both buttons and
                    ' show approval checked and locked. Any other status changes none of these
                    ' controls.
                    Select Case CInt(rs("cot_estatus"))
                        Case 1
                            'Cotización en Captura por Agencia
                            'No aprobada por el cliente
                            biCancelar.Visible = True
                            biGuardar.Visible = True
                            chbAprobada.Checked = False
                            chbAprobada.Enabled = False
                        Case 2
                            ' Cotizacion Aprobada por el cliente
                            biCancelar.Visible = True
                            biGuardar.Visible = True
                            chbAprobada.Checked = True
                            chbAprobada.Enabled = True
                        Case 0, 3, 4
                            biCancelar.Visible = False
                            biGuardar.Visible = False
                            chbAprobada.Checked = True
                            chbAprobada.Enabled = False
                            ' lblCancelado is switched only in this branch, so it is shown for
                            ' status 0 and hidden for 3 and 4. Statuses 1 and 2 leave it as it
                            ' was.
                            If CInt(rs("cot_estatus")) = 0 Then
                                lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                            Else
                                lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                            End If

                    End Select
                End While
                ' The reader must be closed before cmm runs again, because a SQL Server connection
                ' accepts only one open reader unless multiple active result sets are enabled.
                rs.Close()

                ' ConfiguraBitacora is called with True before fgBit's data source is replaced and
                ' with False after the new table is bound, so its two calls bracket the rebinding.
                ConfiguraBitacora(True)
                strSQL = "SELECT "
                ' The date is converted to text on the server, so fgBit receives it as a string.
                ' The expression has no alias, so the DataTable gives that column a generated
                ' name.
                strSQL &= "CONVERT(NVARCHAR(23), a.cotbit_fecha)"
                strSQL &= ",b.ageusr_nombre"
                strSQL &= ",a.cotbit_descripcion "
                strSQL &= "FROM "
                strSQL &= "telrovik_agencia_evento_cotizacion_bitacora a, "
                strSQL &= "agencia_usuario b "
                strSQL &= "WHERE "
                strSQL &= "a.agencia_id = b.agencia_id AND "
                strSQL &= "a.ageusr_email = b.ageusr_email AND "
                strSQL &= "a.agencia_id = @agencia_id AND "
                strSQL &= "a.evento_id = @evento_id AND "
                strSQL &= "a.cot_id = @cot_id "
                ' Ordering uses the original datetime column rather than the converted text, so
                ' entries run newest first regardless of how the text form would sort.
                strSQL &= "ORDER BY "
                strSQL &= "a.cotbit_fecha DESC"

                cmm.CommandText = strSQL
                cmm.Parameters.Clear()
                cmm.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmm.Parameters.AddWithValue("@evento_id", dblEveId)
                cmm.Parameters.AddWithValue("@cot_id", Clave)
                Dim adpSrc As SqlClient.SqlDataAdapter
                Dim dtSrc As DataTable
                Dim cmmSrc As SqlClient.SqlCommand
                ' cmmSrc is the same object as cmm, so the adapter runs the log query with the
                ' parameters just bound. Because cnn is already open, Fill leaves it open for the
                ' services query that follows.
                cmmSrc = cmm
                'Asignar el Data Adapter
                adpSrc = New SqlClient.SqlDataAdapter
                ' A new DataTable is created on each call, so fgBit shows only this quote's log
                ' entries. A quote with no log rows gives an empty grid rather than stale rows.
                dtSrc = New DataTable
                adpSrc.SelectCommand = cmmSrc
                adpSrc.Fill(dtSrc)
                'Seleccionar los datos
                fgBit.DataSource = dtSrc

                ConfiguraBitacora(False)

                ' Columns are sized only after binding so their widths fit the log text just
                ' loaded.
                fgBit.AutoSizeCols()


                ' The inner join to telrovik_agencia_servicio on agencia_id and serv_id drops quoted
                ' services with no matching catalog row. There is no ORDER BY, so row order inside
                ' each grid follows whatever the server returns.
                strSQL = "SELECT "
                strSQL &= "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[tipserv_id]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_id]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_fecha_inicia]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_fecha_termina]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[serv_id]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_concepto]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[mon_id]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_tipo_cambio]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_precio_por_pax]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_num_pax]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_veces_noches]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_precio_unitario]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_subtotal]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_iva]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_iva]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_servicio]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_servicio]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_ish]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_ish]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_aplica_mfee]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_mfee]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_total]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_total_monedacot]"
                strSQL &= ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_observaciones]"
                ' serv_solo_servicio comes from the catalog table rather than the quote, and it is
                ' copied only into the lodging grid.
                strSQL &= ",[dbo].[telrovik_agencia_servicio].[serv_solo_servicio] "
                strSQL &= "FROM "
                strSQL &= "[dbo].[telrovik_agencia_evento_cotizacion_servicio], "
                strSQL &= "[dbo].[telrovik_agencia_servicio] "
                strSQL &= "WHERE "
                strSQL &= "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[agencia_id] =  [dbo].[telrovik_agencia_servicio].[agencia_id] AND "
                strSQL &= "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[serv_id] =  [dbo].[telrovik_agencia_servicio].[serv_id] AND "
                strSQL &= "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[agencia_id] = @agencia_id AND "
                strSQL &= "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[evento_id] = @evento_id AND "
                strSQL &= "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cot_id] = @cot_id"
                cmm.CommandText = strSQL
                cmm.Parameters.Clear()
                cmm.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmm.Parameters.AddWithValue("@evento_id", dblEveId)
                cmm.Parameters.AddWithValue("@cot_id", Clave)
                rs = cmm.ExecuteReader
                Dim dblServ As Double
                While rs.Read
                    ' tipserv_id picks the target grid: 1 goes to fgAlim, 2 to fgHosp, 3 to fgTT,
                    ' 4 to fgTA, 5 to fgSsn, 6 to fgAV and 99 to fgOtr. A row with any other value
                    ' is read but placed in no grid.
                    dblServ = rs("tipserv_id")
                    If dblServ = 1 Then
                        'Alimentos y Bebidas
                        fgAlim.Rows.Add()
                        ' Columns 0 to 22 follow one layout shared by the seven grids. It runs:
                        ' dates, service id, concept, currency, exchange rate, per-person flag,
                        ' pax, times or nights, unit price, subtotal, rate-and-amount pairs for
                        ' IVA, service and ISH, the fee flag, both totals, notes, then cotserv_id
                        ' in 21 and tipserv_id in 22. A NULL in any converted column raises,
                        ' leaving the grid partly filled and skipping the totals.
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 0, CDate(rs("cotserv_fecha_inicia")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 1, CDate(rs("cotserv_fecha_termina")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 2, CDbl(rs("serv_id")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 3, CStr(rs("cotserv_concepto")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 4, CDbl(rs("mon_id")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 5, CDbl(rs("cotserv_tipo_cambio")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 6, CBool(rs("cotserv_precio_por_pax")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 7, CInt(rs("cotserv_num_pax")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 8, CInt(rs("cotserv_veces_noches")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 9, CDbl(rs("cotserv_precio_unitario")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 10, CDbl(rs("cotserv_subtotal")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 11, CDbl(rs("cotserv_pct_iva")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 12, CDbl(rs("cotserv_iva")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 13, CDbl(rs("cotserv_pct_servicio")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 14, CDbl(rs("cotserv_servicio")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 15, CDbl(rs("cotserv_pct_ish")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 16, CDbl(rs("cotserv_ish")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 17, CBool(rs("cotserv_aplica_mfee")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 18, CDbl(rs("cotserv_total")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 19, CDbl(rs("cotserv_total_monedacot")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 20, CStr(rs("cotserv_observaciones")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 21, CDbl(rs("cotserv_id")))
                        fgAlim.SetData(fgAlim.Rows.Count - 1, 22, CDbl(rs("tipserv_id")))

                    ElseIf dblServ = 2 Then
                        'Hospedaje
                        fgHosp.Rows.Add()
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 0, CDate(rs("cotserv_fecha_inicia")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 1, CDate(rs("cotserv_fecha_termina")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 2, CDbl(rs("serv_id")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 3, CStr(rs("cotserv_concepto")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 4, CDbl(rs("mon_id")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 5, CDbl(rs("cotserv_tipo_cambio")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 6, CBool(rs("cotserv_precio_por_pax")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 7, CInt(rs("cotserv_num_pax")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 8, CInt(rs("cotserv_veces_noches")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 9, CDbl(rs("cotserv_precio_unitario")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 10, CDbl(rs("cotserv_subtotal")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 11, CDbl(rs("cotserv_pct_iva")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 12, CDbl(rs("cotserv_iva")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 13, CDbl(rs("cotserv_pct_servicio")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 14, CDbl(rs("cotserv_servicio")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 15, CDbl(rs("cotserv_pct_ish")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 16, CDbl(rs("cotserv_ish")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 17, CBool(rs("cotserv_aplica_mfee")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 18, CDbl(rs("cotserv_total")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 19, CDbl(rs("cotserv_total_monedacot")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 20, CStr(rs("cotserv_observaciones")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 21, CDbl(rs("cotserv_id")))
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 22, CDbl(rs("tipserv_id")))
                        ' Only the lodging grid has column 23, which holds the catalog's
                        ' serv_solo_servicio flag for that row.
                        fgHosp.SetData(fgHosp.Rows.Count - 1, 23, CBool(rs("serv_solo_servicio")))
                    ElseIf dblServ = 3 Then
                        'Transporte Terrestre
                        fgTT.Rows.Add()
                        fgTT.SetData(fgTT.Rows.Count - 1, 0, CDate(rs("cotserv_fecha_inicia")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 1, CDate(rs("cotserv_fecha_termina")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 2, CDbl(rs("serv_id")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 3, CStr(rs("cotserv_concepto")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 4, CDbl(rs("mon_id")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 5, CDbl(rs("cotserv_tipo_cambio")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 6, CBool(rs("cotserv_precio_por_pax")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 7, CInt(rs("cotserv_num_pax")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 8, CInt(rs("cotserv_veces_noches")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 9, CDbl(rs("cotserv_precio_unitario")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 10, CDbl(rs("cotserv_subtotal")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 11, CDbl(rs("cotserv_pct_iva")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 12, CDbl(rs("cotserv_iva")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 13, CDbl(rs("cotserv_pct_servicio")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 14, CDbl(rs("cotserv_servicio")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 15, CDbl(rs("cotserv_pct_ish")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 16, CDbl(rs("cotserv_ish")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 17, CBool(rs("cotserv_aplica_mfee")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 18, CDbl(rs("cotserv_total")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 19, CDbl(rs("cotserv_total_monedacot")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 20, CStr(rs("cotserv_observaciones")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 21, CDbl(rs("cotserv_id")))
                        fgTT.SetData(fgTT.Rows.Count - 1, 22, CDbl(rs("tipserv_id")))

                    ElseIf dblServ = 4 Then
                        'Transporte Aereo
                        fgTA.Rows.Add()
                        ' Air transport rows use the same 0 to 22 layout as the other grids, with
                        ' no extra column.
                        fgTA.SetData(fgTA.Rows.Count - 1, 0, CDate(rs("cotserv_fecha_inicia")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 1, CDate(rs("cotserv_fecha_termina")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 2, CDbl(rs("serv_id")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 3, CStr(rs("cotserv_concepto")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 4, CDbl(rs("mon_id")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 5, CDbl(rs("cotserv_tipo_cambio")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 6, CBool(rs("cotserv_precio_por_pax")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 7, CInt(rs("cotserv_num_pax")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 8, CInt(rs("cotserv_veces_noches")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 9, CDbl(rs("cotserv_precio_unitario")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 10, CDbl(rs("cotserv_subtotal")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 11, CDbl(rs("cotserv_pct_iva")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 12, CDbl(rs("cotserv_iva")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 13, CDbl(rs("cotserv_pct_servicio")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 14, CDbl(rs("cotserv_servicio")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 15, CDbl(rs("cotserv_pct_ish")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 16, CDbl(rs("cotserv_ish")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 17, CBool(rs("cotserv_aplica_mfee")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 18, CDbl(rs("cotserv_total")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 19, CDbl(rs("cotserv_total_monedacot")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 20, CStr(rs("cotserv_observaciones")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 21, CDbl(rs("cotserv_id")))
                        fgTA.SetData(fgTA.Rows.Count - 1, 22, CDbl(rs("tipserv_id")))

                    ElseIf dblServ = 5 Then
                        'Salones y Auditorios
                        fgSsn.Rows.Add()
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 0, CDate(rs("cotserv_fecha_inicia")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 1, CDate(rs("cotserv_fecha_termina")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 2, CDbl(rs("serv_id")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 3, CStr(rs("cotserv_concepto")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 4, CDbl(rs("mon_id")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 5, CDbl(rs("cotserv_tipo_cambio")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 6, CBool(rs("cotserv_precio_por_pax")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 7, CInt(rs("cotserv_num_pax")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 8, CInt(rs("cotserv_veces_noches")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 9, CDbl(rs("cotserv_precio_unitario")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 10, CDbl(rs("cotserv_subtotal")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 11, CDbl(rs("cotserv_pct_iva")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 12, CDbl(rs("cotserv_iva")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 13, CDbl(rs("cotserv_pct_servicio")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 14, CDbl(rs("cotserv_servicio")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 15, CDbl(rs("cotserv_pct_ish")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 16, CDbl(rs("cotserv_ish")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 17, CBool(rs("cotserv_aplica_mfee")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 18, CDbl(rs("cotserv_total")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 19, CDbl(rs("cotserv_total_monedacot")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 20, CStr(rs("cotserv_observaciones")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 21, CDbl(rs("cotserv_id")))
                        fgSsn.SetData(fgSsn.Rows.Count - 1, 22, CDbl(rs("tipserv_id")))

                    ElseIf dblServ = 6 Then
                        'Audiovisuales
                        fgAV.Rows.Add()
                        fgAV.SetData(fgAV.Rows.Count - 1, 0, CDate(rs("cotserv_fecha_inicia")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 1, CDate(rs("cotserv_fecha_termina")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 2, CDbl(rs("serv_id")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 3, CStr(rs("cotserv_concepto")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 4, CDbl(rs("mon_id")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 5, CDbl(rs("cotserv_tipo_cambio")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 6, CBool(rs("cotserv_precio_por_pax")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 7, CInt(rs("cotserv_num_pax")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 8, CInt(rs("cotserv_veces_noches")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 9, CDbl(rs("cotserv_precio_unitario")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 10, CDbl(rs("cotserv_subtotal")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 11, CDbl(rs("cotserv_pct_iva")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 12, CDbl(rs("cotserv_iva")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 13, CDbl(rs("cotserv_pct_servicio")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 14, CDbl(rs("cotserv_servicio")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 15, CDbl(rs("cotserv_pct_ish")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 16, CDbl(rs("cotserv_ish")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 17, CBool(rs("cotserv_aplica_mfee")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 18, CDbl(rs("cotserv_total")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 19, CDbl(rs("cotserv_total_monedacot")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 20, CStr(rs("cotserv_observaciones")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 21, CDbl(rs("cotserv_id")))
                        fgAV.SetData(fgAV.Rows.Count - 1, 22, CDbl(rs("tipserv_id")))

                    ElseIf dblServ = 99 Then
                        'Otros
                        fgOtr.Rows.Add()
                        ' Type 99 rows go to fgOtr. Types 7 to 98, and any value other than those
                        ' listed, have no grid in this loop.
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 0, CDate(rs("cotserv_fecha_inicia")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 1, CDate(rs("cotserv_fecha_termina")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 2, CDbl(rs("serv_id")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 3, CStr(rs("cotserv_concepto")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 4, CDbl(rs("mon_id")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 5, CDbl(rs("cotserv_tipo_cambio")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 6, CBool(rs("cotserv_precio_por_pax")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 7, CInt(rs("cotserv_num_pax")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 8, CInt(rs("cotserv_veces_noches")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 9, CDbl(rs("cotserv_precio_unitario")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 10, CDbl(rs("cotserv_subtotal")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 11, CDbl(rs("cotserv_pct_iva")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 12, CDbl(rs("cotserv_iva")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 13, CDbl(rs("cotserv_pct_servicio")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 14, CDbl(rs("cotserv_servicio")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 15, CDbl(rs("cotserv_pct_ish")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 16, CDbl(rs("cotserv_ish")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 17, CBool(rs("cotserv_aplica_mfee")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 18, CDbl(rs("cotserv_total")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 19, CDbl(rs("cotserv_total_monedacot")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 20, CStr(rs("cotserv_observaciones")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 21, CDbl(rs("cotserv_id")))
                        fgOtr.SetData(fgOtr.Rows.Count - 1, 22, CDbl(rs("tipserv_id")))

                    End If
                End While
                ' The services reader is closed before cmm runs the MAX query on the same
                ' connection.
                rs.Close()
                ' Columns are sized once per grid after all rows are in, so each width reflects
                ' every loaded row rather than only the first.
                fgHosp.AutoSizeCols()
                fgAlim.AutoSizeCols()
                fgSsn.AutoSizeCols()
                fgAV.AutoSizeCols()
                fgTT.AutoSizeCols()
                fgTA.AutoSizeCols()
                fgOtr.AutoSizeCols()

                ' The seven totals routines run only after every grid is fully loaded, so each
                ' works over its complete set of rows. An exception earlier in the Try skips all
                ' of them.
                CalculaTotalesHosp()
                CalculaTotalesAlim()
                CalculaTotalesSsn()
                CalculaTotalesAV()
                CalculaTotalesTT()
                CalculaTotalesTA()
                CalculaTotalesOtros()
                ' intConsecutivo comes straight from the table, so it counts every stored service
                ' of this quote, including rows the loop skipped for an unknown tipserv_id or a
                ' missing telrovik_agencia_servicio entry.
                strSQL = "SELECT MAX(cotserv_id) FROM telrovik_agencia_evento_cotizacion_servicio WHERE agencia_id = @agencia_id" & _
                         " AND evento_id = @evento_id AND cot_id = @cot_id"
                cmm.CommandText = strSQL
                cmm.Parameters.Clear()
                cmm.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmm.Parameters.AddWithValue("@evento_id", dblEveId)
                cmm.Parameters.AddWithValue("@cot_id", Clave)
                ' MAX over no rows yields NULL, which ExecuteScalar returns as DBNull; in that
                ' case intConsecutivo keeps its previous value. With stored ids 1, 2 and 5, it
                ' becomes 5, not the row count 3.
                Dim objConsecutivo As Object = cmm.ExecuteScalar
                If Not IsDBNull(objConsecutivo) Then intConsecutivo = objConsecutivo
            Catch ex As Exception
                ' The form's title is used as the caption. Fields and grids already filled before
                ' the failure are left as they are, and nothing else reports the error.
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Both connections are closed outside the Try, so they are released after a failed
            ' query too. A failure in Close itself would propagate out of the routine.
            cnnBit.Close()
            cnn.Close()
            ' GeneraFormato runs after both success and failure, once the connections are closed,
            ' so it works on whatever state the load reached.
            GeneraFormato()
        End If


    End Sub

End Class
