' Fills the quotation edit form with a copy of an existing quotation: its header fields, and its
' service lines distributed over seven flex grids. Capture date, Clave, txtInciso, txtSubEvento
' and approval are reset rather than copied. The method runs three queries in order on one command
' and connection, all sharing the same agency, event and quotation parameters. The header query
' fills the controls. The line query routes each line by its type into a grid with a shared column
' layout, after which every grid is resized and totalled. A final query stores the highest line id
' of the source quotation in intConsecutivo.
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "Funciones"

    ''' <summary>
    ''' Takes the event id and the source quotation id; the agency comes from dblAgSel, so every
    ''' query reads the quotation of the currently selected agency. Nothing is returned: results
    ''' land in form controls, the seven grids, bNueva, Clave and intConsecutivo, and failures
    ''' surface only as a message box.
    ''' </summary>
    Private Sub ObtieneInformacionClonar(ByVal dblEvId As Double, ByVal dblId As Double)

        ' Runs before the connection check, so the form is reset even when no connection can be
        ' obtained and the rest of the method is skipped.
        NuevaCaptura()

        ' Stored in the form field before the queries, so the @evento_id parameter below and any
        ' later code reading dblEveId refer to the same event.
        dblEveId = dblEvId
        ' No command here calls Open, so ExecuteReader and ExecuteScalar only succeed if DbConn
        ' returns an already open connection; a Nothing result skips the whole load without any
        ' message.
        Dim cnConn As SqlConnection = DbConn()
        If Not cnConn Is Nothing Then
            Dim cnConn2 As SqlConnection = DbConn()
            Dim cmdComm As New SqlClient.SqlCommand
            cmdComm.Connection = cnConn
            ' A timeout of zero lets each query wait without limit instead of failing after the
            ' ADO.NET default of 30 seconds.
            cmdComm.CommandTimeout = 0
            Dim cmdComm2 As New SqlClient.SqlCommand
            cmdComm2.Connection = cnConn2
            cmdComm.CommandTimeout = 0

            Dim sSQL As String
            Dim rData As SqlDataReader
            ' Added once and kept on cmdComm for all three queries; only CommandText changes
            ' between them, so every statement must keep using exactly these three parameter
            ' names.
            cmdComm.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmdComm.Parameters.AddWithValue("@evento_id", dblEveId)
            cmdComm.Parameters.AddWithValue("@cot_id", dblId)
            ' The inner join with agencia_usuario on agency and e-mail means a quotation whose
            ' ageusr_email has no matching user row returns nothing here, leaving the header
            ' fields as the reset left them while its service lines still load below.
            sSQL = "SELECT * FROM telrovik_agencia_evento_cotizacion a, agencia_usuario b WHERE a.agencia_id = b.agencia_id AND a.ageusr_email = b.ageusr_email AND a.agencia_id = @agencia_id AND evento_id = @evento_id AND a.cot_id = @cot_id"
            cmdComm.CommandText() = sSQL
            ' An exception anywhere in this block stops the load at that point, is shown to the user
            ' and hides the save button. The connections after End Try are still closed.
            Try
                rData = cmdComm.ExecuteReader
                ' Normally one row; if the join yields several, each pass overwrites the same
                ' controls and the last row wins.
                Do While rData.Read
                    'Definir Nueva = False
                    bNueva = False
                    ' Runs before the combo boxes below are assigned, so whatever it sets up for
                    ' the event is in place when their SelectedValue is set; keep this order.
                    ImportarEvento(rData("evento_id"))
                    ' Clave, txtInciso, txtSubEvento, txtDK and txtDKGM are reset rather than
                    ' copied, and the capture date becomes the current moment, so the copy does
                    ' not carry these values from the source quotation.
                    Clave = 0
                    txtInciso.Text = ""
                    dtFechaCaptura.Value = Now()
                    txtSubEvento.Text = ""
                    ' CInt on a DBNull cliente_id throws an InvalidCastException, which ends the
                    ' load through the Catch; the same holds for evesede_id and sede_id below.
                    cmbSubCliente.SelectedValue = CInt(rData("cliente_id"))
                    ' DBNull gives an empty string through ToString, so a null or empty extra-data
                    ' value leaves that combo as it was instead of clearing it; the same test
                    ' guards all five combos.
                    If (rData("cot_datosads_1")).ToString.Length > 0 Then
                        cmbDatoAd1.SelectedValue = rData("cot_datosads_1")
                    End If
                    If (rData("cot_datosads_2")).ToString.Length > 0 Then
                        cmbDatoAd2.SelectedValue = rData("cot_datosads_2")
                    End If
                    If (rData("cot_datosads_3")).ToString.Length > 0 Then
                        cmbDatoAd3.SelectedValue = rData("cot_datosads_3")
                    End If
                    If (rData("cot_datosads_4")).ToString.Length > 0 Then
                        cmbDatoAd4.SelectedValue = rData("cot_datosads_4")
                    End If
                    If (rData("cot_datosads_5")).ToString.Length > 0 Then
                        cmbDatoAd5.SelectedValue = rData("cot_datosads_5")
                    End If
                    cmbSede.SelectedValue = CInt(rData("evesede_id"))
                    cmbLugar.SelectedValue = CInt(rData("sede_id"))
                    ' Dates and checkboxes take the column values through implicit conversion, so
                    ' a null in any of these columns throws and stops the load at that field, with
                    ' earlier fields already set.
                    dtFechaInicia.Value = rData("cot_fecha_inicia")
                    dtFechaTermina.Value = rData("cot_fecha_termina")
                    dtFechaLimAprob.Value = rData("cot_fecha_limaprob")
                    chbInvitados.Checked = rData("cot_asiste_invitados")
                    chbStaffAgencia.Checked = rData("cot_asiste_staffagencia")
                    chbStaffCliente.Checked = rData("cot_asiste_staffcliente")
                    txtOrdenCompra.Text = rData("cot_orden_compra").ToString
                    ' The four percentages are written into text boxes as text, converted from the
                    ' stored number, so whatever reads them back must parse the text again.
                    txtPctMFee.Text = rData("cot_pct_mgnt_fee")
                    txtPctServicio.Text = rData("cot_pct_servicio")
                    txtPctIva.Text = rData("cot_pct_iva")
                    txtPctIsh.Text = rData("cot_pct_ish")
                    txtDK.Text = ""
                    txtDKGM.Text = ""
                    ' The observations column goes to the editor through LoadXml, so it must hold
                    ' content that the editor accepts as XML, or the load stops here.
                    c1eObservaciones.LoadXml(rData("cot_observaciones"), Nothing)
                    ' Cancel and save are shown only when at least one header row is read; the
                    ' Catch hides save again if any later step fails.
                    biCancelar.Visible = True
                    biGuardar.Visible = True
                    ' Whenever a header row loads, the copy starts unapproved, and the approval
                    ' box is locked so it cannot be ticked in this state.
                    chbAprobada.Checked = False
                    chbAprobada.Enabled = False
                Loop
                ' Must be closed before the next ExecuteReader on the same command and connection;
                ' a reader left open would make that call throw unless the connection allows
                ' multiple active result sets.
                rData.Close()

                ' Runs after the header loop has set bNueva and before any grid row is added.
                ConfiguraBitacora(True)

                ' Columns are listed one by one; every name the loop below reads through rData
                ' must appear in this list, or that read throws IndexOutOfRangeException.
                sSQL = "SELECT "
                sSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[tipserv_id]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_id]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_fecha_inicia]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_fecha_termina]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[serv_id]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_concepto]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[mon_id]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_tipo_cambio]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_precio_por_pax]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_num_pax]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_veces_noches]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_precio_unitario]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_subtotal]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_iva]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_iva]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_servicio]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_servicio]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_pct_ish]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_ish]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_aplica_mfee]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_mfee]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_total]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_total_monedacot]"
                sSQL += ",[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cotserv_observaciones]"
                sSQL += ",[dbo].[telrovik_agencia_servicio].[serv_solo_servicio] "
                sSQL += "FROM "
                sSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio], "
                sSQL += "[dbo].[telrovik_agencia_servicio] "
                sSQL += "WHERE "
                ' Inner join on agency and service id: a line whose serv_id has no catalog row for
                ' the same agency is left out of the copy without notice.
                sSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[agencia_id] =  [dbo].[telrovik_agencia_servicio].[agencia_id] AND "
                sSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[serv_id] =  [dbo].[telrovik_agencia_servicio].[serv_id] AND "
                ' Same three parameters as the header query, still attached to cmdComm.
                sSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[agencia_id] = @agencia_id AND "
                sSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[evento_id] = @evento_id AND "
                sSQL += "[dbo].[telrovik_agencia_evento_cotizacion_servicio].[cot_id] = @cot_id"
                cmdComm.CommandText() = sSQL
                rData = cmdComm.ExecuteReader
                ' There is no ORDER BY, so the order of rows within each grid is whatever order
                ' SQL Server returns, which is not guaranteed.
                Do While rData.Read
                    ' tipserv_id selects the grid: 1 fgAlim, 2 fgHosp, 3 fgTT, 4 fgTA, 5 fgSsn, 6
                    ' fgAV, 99 fgOtr. Any other value matches no Case, so the line is skipped,
                    ' though it still counts toward the MAX read at the end.
                    Select Case CDbl(rData("tipserv_id"))
                        Case 1
                            ' Rows.Add appends at the bottom, so Rows.Count - 1 is the new row's
                            ' index, with fixed header rows counted. For example, a grid with one
                            ' fixed row and two data rows goes from Count 3 to 4, and the line is
                            ' written to row 3.
                            fgAlim.Rows.Add()
                            ' Every grid shares columns 0 to 22 in this order: dates, service,
                            ' concept, currency and rate, per-pax flag, pax, times or nights, unit
                            ' price, subtotal, IVA, service and ISH as percentage and amount
                            ' pairs, management-fee flag, both totals, observations, line id and
                            ' type.
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 0, CDate(rData("cotserv_fecha_inicia")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 1, CDate(rData("cotserv_fecha_termina")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 2, CDbl(rData("serv_id")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 3, CStr(rData("cotserv_concepto")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 4, CDbl(rData("mon_id")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 5, CDbl(rData("cotserv_tipo_cambio")))
                            ' CBool, CInt and CDbl throw on DBNull, so a null in any of these line
                            ' columns stops the load in the middle of a grid, leaving the earlier
                            ' lines and a partly filled last row.
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 6, CBool(rData("cotserv_precio_por_pax")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 7, CInt(rData("cotserv_num_pax")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 8, CInt(rData("cotserv_veces_noches")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 9, CDbl(rData("cotserv_precio_unitario")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 10, CDbl(rData("cotserv_subtotal")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 11, CDbl(rData("cotserv_pct_iva")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 12, CDbl(rData("cotserv_iva")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 13, CDbl(rData("cotserv_pct_servicio")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 14, CDbl(rData("cotserv_servicio")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 15, CDbl(rData("cotserv_pct_ish")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 16, CDbl(rData("cotserv_ish")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 17, CBool(rData("cotserv_aplica_mfee")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 18, CDbl(rData("cotserv_total")))
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 19, CDbl(rData("cotserv_total_monedacot")))
                            ' CStr also throws on DBNull, so an observations value of NULL aborts
                            ' the load; an empty string is accepted.
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 20, CStr(rData("cotserv_observaciones")))
                            ' The source line id is kept in column 21, so the copied rows carry
                            ' the ids of the quotation they came from.
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 21, CDbl(rData("cotserv_id")))
                            ' Column 22 repeats the type that chose this grid, so a row's type can
                            ' be read back from the grid itself.
                            fgAlim.SetData(fgAlim.Rows.Count - 1, 22, CDbl(rData("tipserv_id")))
                        Case 2
                            fgHosp.Rows.Add()
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 0, CDate(rData("cotserv_fecha_inicia")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 1, CDate(rData("cotserv_fecha_termina")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 2, CDbl(rData("serv_id")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 3, CStr(rData("cotserv_concepto")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 4, CDbl(rData("mon_id")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 5, CDbl(rData("cotserv_tipo_cambio")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 6, CBool(rData("cotserv_precio_por_pax")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 7, CInt(rData("cotserv_num_pax")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 8, CInt(rData("cotserv_veces_noches")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 9, CDbl(rData("cotserv_precio_unitario")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 10, CDbl(rData("cotserv_subtotal")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 11, CDbl(rData("cotserv_pct_iva")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 12, CDbl(rData("cotserv_iva")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 13, CDbl(rData("cotserv_pct_servicio")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 14, CDbl(rData("cotserv_servicio")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 15, CDbl(rData("cotserv_pct_ish")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 16, CDbl(rData("cotserv_ish")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 17, CBool(rData("cotserv_aplica_mfee")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 18, CDbl(rData("cotserv_total")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 19, CDbl(rData("cotserv_total_monedacot")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 20, CStr(rData("cotserv_observaciones")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 21, CDbl(rData("cotserv_id")))
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 22, CDbl(rData("tipserv_id")))
                            ' Only the lodging grid gets column 23, filled from the catalog's
                            ' serv_solo_servicio through the join; no other case writes that
                            ' column.
                            fgHosp.SetData(fgHosp.Rows.Count - 1, 23, CBool(rData("serv_solo_servicio")))
                        ' Cases 3 to 99 repeat the 23-column pattern of case 1 against their own
                        ' grids; a column change has to be made in every case to keep the grids
                        ' aligned with each other.
                        Case 3
                            fgTT.Rows.Add()
                            fgTT.SetData(fgTT.Rows.Count - 1, 0, CDate(rData("cotserv_fecha_inicia")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 1, CDate(rData("cotserv_fecha_termina")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 2, CDbl(rData("serv_id")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 3, CStr(rData("cotserv_concepto")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 4, CDbl(rData("mon_id")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 5, CDbl(rData("cotserv_tipo_cambio")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 6, CBool(rData("cotserv_precio_por_pax")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 7, CInt(rData("cotserv_num_pax")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 8, CInt(rData("cotserv_veces_noches")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 9, CDbl(rData("cotserv_precio_unitario")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 10, CDbl(rData("cotserv_subtotal")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 11, CDbl(rData("cotserv_pct_iva")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 12, CDbl(rData("cotserv_iva")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 13, CDbl(rData("cotserv_pct_servicio")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 14, CDbl(rData("cotserv_servicio")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 15, CDbl(rData("cotserv_pct_ish")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 16, CDbl(rData("cotserv_ish")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 17, CBool(rData("cotserv_aplica_mfee")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 18, CDbl(rData("cotserv_total")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 19, CDbl(rData("cotserv_total_monedacot")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 20, CStr(rData("cotserv_observaciones")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 21, CDbl(rData("cotserv_id")))
                            fgTT.SetData(fgTT.Rows.Count - 1, 22, CDbl(rData("tipserv_id")))
                        Case 4
                            fgTA.Rows.Add()
                            fgTA.SetData(fgTA.Rows.Count - 1, 0, CDate(rData("cotserv_fecha_inicia")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 1, CDate(rData("cotserv_fecha_termina")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 2, CDbl(rData("serv_id")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 3, CStr(rData("cotserv_concepto")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 4, CDbl(rData("mon_id")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 5, CDbl(rData("cotserv_tipo_cambio")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 6, CBool(rData("cotserv_precio_por_pax")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 7, CInt(rData("cotserv_num_pax")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 8, CInt(rData("cotserv_veces_noches")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 9, CDbl(rData("cotserv_precio_unitario")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 10, CDbl(rData("cotserv_subtotal")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 11, CDbl(rData("cotserv_pct_iva")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 12, CDbl(rData("cotserv_iva")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 13, CDbl(rData("cotserv_pct_servicio")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 14, CDbl(rData("cotserv_servicio")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 15, CDbl(rData("cotserv_pct_ish")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 16, CDbl(rData("cotserv_ish")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 17, CBool(rData("cotserv_aplica_mfee")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 18, CDbl(rData("cotserv_total")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 19, CDbl(rData("cotserv_total_monedacot")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 20, CStr(rData("cotserv_observaciones")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 21, CDbl(rData("cotserv_id")))
                            fgTA.SetData(fgTA.Rows.Count - 1, 22, CDbl(rData("tipserv_id")))
                        Case 5
                            fgSsn.Rows.Add()
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 0, CDate(rData("cotserv_fecha_inicia")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 1, CDate(rData("cotserv_fecha_termina")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 2, CDbl(rData("serv_id")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 3, CStr(rData("cotserv_concepto")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 4, CDbl(rData("mon_id")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 5, CDbl(rData("cotserv_tipo_cambio")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 6, CBool(rData("cotserv_precio_por_pax")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 7, CInt(rData("cotserv_num_pax")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 8, CInt(rData("cotserv_veces_noches")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 9, CDbl(rData("cotserv_precio_unitario")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 10, CDbl(rData("cotserv_subtotal")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 11, CDbl(rData("cotserv_pct_iva")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 12, CDbl(rData("cotserv_iva")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 13, CDbl(rData("cotserv_pct_servicio")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 14, CDbl(rData("cotserv_servicio")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 15, CDbl(rData("cotserv_pct_ish")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 16, CDbl(rData("cotserv_ish")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 17, CBool(rData("cotserv_aplica_mfee")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 18, CDbl(rData("cotserv_total")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 19, CDbl(rData("cotserv_total_monedacot")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 20, CStr(rData("cotserv_observaciones")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 21, CDbl(rData("cotserv_id")))
                            fgSsn.SetData(fgSsn.Rows.Count - 1, 22, CDbl(rData("tipserv_id")))
                        Case 6
                            fgAV.Rows.Add()
                            fgAV.SetData(fgAV.Rows.Count - 1, 0, CDate(rData("cotserv_fecha_inicia")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 1, CDate(rData("cotserv_fecha_termina")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 2, CDbl(rData("serv_id")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 3, CStr(rData("cotserv_concepto")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 4, CDbl(rData("mon_id")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 5, CDbl(rData("cotserv_tipo_cambio")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 6, CBool(rData("cotserv_precio_por_pax")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 7, CInt(rData("cotserv_num_pax")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 8, CInt(rData("cotserv_veces_noches")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 9, CDbl(rData("cotserv_precio_unitario")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 10, CDbl(rData("cotserv_subtotal")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 11, CDbl(rData("cotserv_pct_iva")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 12, CDbl(rData("cotserv_iva")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 13, CDbl(rData("cotserv_pct_servicio")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 14, CDbl(rData("cotserv_servicio")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 15, CDbl(rData("cotserv_pct_ish")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 16, CDbl(rData("cotserv_ish")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 17, CBool(rData("cotserv_aplica_mfee")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 18, CDbl(rData("cotserv_total")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 19, CDbl(rData("cotserv_total_monedacot")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 20, CStr(rData("cotserv_observaciones")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 21, CDbl(rData("cotserv_id")))
                            fgAV.SetData(fgAV.Rows.Count - 1, 22, CDbl(rData("tipserv_id")))
                        Case 99
                            fgOtr.Rows.Add()
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 0, CDate(rData("cotserv_fecha_inicia")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 1, CDate(rData("cotserv_fecha_termina")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 2, CDbl(rData("serv_id")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 3, CStr(rData("cotserv_concepto")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 4, CDbl(rData("mon_id")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 5, CDbl(rData("cotserv_tipo_cambio")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 6, CBool(rData("cotserv_precio_por_pax")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 7, CInt(rData("cotserv_num_pax")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 8, CInt(rData("cotserv_veces_noches")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 9, CDbl(rData("cotserv_precio_unitario")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 10, CDbl(rData("cotserv_subtotal")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 11, CDbl(rData("cotserv_pct_iva")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 12, CDbl(rData("cotserv_iva")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 13, CDbl(rData("cotserv_pct_servicio")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 14, CDbl(rData("cotserv_servicio")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 15, CDbl(rData("cotserv_pct_ish")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 16, CDbl(rData("cotserv_ish")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 17, CBool(rData("cotserv_aplica_mfee")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 18, CDbl(rData("cotserv_total")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 19, CDbl(rData("cotserv_total_monedacot")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 20, CStr(rData("cotserv_observaciones")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 21, CDbl(rData("cotserv_id")))
                            fgOtr.SetData(fgOtr.Rows.Count - 1, 22, CDbl(rData("tipserv_id")))
                    End Select
                Loop
                ' Closed before the ExecuteScalar below, for the same reason as the first reader.
                rData.Close()
                ' Each grid is sized once after all lines are in, rather than per row, so the
                ' columns are measured over the complete contents.
                fgHosp.AutoSizeCols()
                fgAlim.AutoSizeCols()
                fgSsn.AutoSizeCols()
                fgAV.AutoSizeCols()
                fgTT.AutoSizeCols()
                fgTA.AutoSizeCols()
                fgOtr.AutoSizeCols()

                ' The totals routines run only after every grid has been filled and sized, and
                ' each one runs even when its grid received no lines.
                CalculaTotalesHosp()
                CalculaTotalesAlim()
                CalculaTotalesSsn()
                CalculaTotalesAV()
                CalculaTotalesTT()
                CalculaTotalesTA()
                CalculaTotalesOtros()

                'OBTENER CONSECUTIVO
                sSQL = "SELECT MAX(cotserv_id) FROM telrovik_agencia_evento_cotizacion_servicio WHERE agencia_id = @agencia_id AND evento_id = @evento_id AND cot_id = @cot_id"
                ' MAX over the source quotation's lines by agency, event and quotation, without
                ' the catalog join, so lines dropped by the join or by an unknown type still
                ' count.
                cmdComm.CommandText() = sSQL
                ' MAX returns one row even when nothing matches, with a NULL value in it, so the
                ' result here is either a number or DBNull.
                Dim objConsecutivo As Object = cmdComm.ExecuteScalar
                ' On DBNull, intConsecutivo keeps its earlier value; otherwise the number is
                ' converted implicitly. For example, source lines with ids 1, 2 and 5 give 5, not
                ' the line count 3.
                If Not IsDBNull(objConsecutivo) Then intConsecutivo = objConsecutivo
            Catch ex As Exception
                ' Save is hidden so that a partly loaded copy, such as one stopped by a null
                ' column, is not offered for saving; cancel stays as the header loop left it.
                biGuardar.Visible = False
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try
            cnConn2.Close()
            cnConn.Close()
        End If
    End Sub

#End Region

End Class
