' Loads, fills and recalculates a payment request form against SQL Server. ObtieneInformacion
' reads a saved request, calls ImportarEvento to clear the form and load the event and quotation
' header, then fills the supplier, bank, category, payment method, amount, attached file and log
' controls. Proveedores and DatosProveedor let the user search for an active supplier and copy its
' bank data in. ClasificacionPago, Monedas and Tarjetas bind the lookup combos. The currency and
' amount handlers recalculate totals through CalculaCantidades, using the shared flags
' bConsultando, bNueva and bMonedaNacional. Each database routine opens its own connection through
' modTELROVIK.DbConn and does nothing when that returns Nothing.
Imports System.Data.SqlClient

Imports C1.Win.C1FlexGrid


Partial Public Class frmSolicitudPago
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from the request whose key is the selected agency, event, quotation and
    ''' request id. The combo lookups must already be bound before this runs, because the stored
    ''' tp_id, mon_id and agetc_id are applied through SelectedValue. GeneraFormato runs after the
    ''' connection is closed, so it works from the filled controls.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblEvId As Double, ByVal dblCotEveId As Double, ByVal dblId As Double)

        ' While this flag is True, cmbMoneda_SelectedIndexChanged ignores the currency set further
        ' down. That keeps the stored exchange rate instead of fetching a new one. The flag is
        ' cleared at the end of the connected branch.
        bConsultando = True

        'Limpia los objetos
        NuevaCaptura()

        'Forzamos el número de solicitud
        Me.Clave = dblId
        Me.dblEveId = dblEvId
        Me.dblCotId = dblCotEveId

        'Obtenemos los datos de la solicitud
        Dim cnn As SqlClient.SqlConnection
        cnn = modTELROVIK.DbConn()

        If cnn IsNot Nothing Then
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = cnn
            '10/08/2011
            cmd.CommandTimeout = 0

            Dim dr As SqlClient.SqlDataReader
            Dim StrSql As String = ""

            ' The inner join with agencia_usuario supplies ageusr_nombre for the captured-by
            ' field. A request whose capturing user has no matching row on agency and email
            ' returns nothing, so the form keeps its cleared state.
            StrSql = "SELECT * FROM "
            StrSql += "telrovik_agencia_solicitud_pago a, "
            StrSql += "agencia_usuario b "
            StrSql += "WHERE "
            StrSql += "a.agencia_id = b.agencia_id AND "
            StrSql += "a.ageusr_email = b.ageusr_email AND "
            StrSql += "a.agencia_id = " & modTELROVIK.dblAgSel & " AND "
            StrSql += "a.evento_id = " & dblEveId & " AND "
            StrSql += "a.cot_id = " & dblCotId & " AND "
            StrSql += "a.solpag_id = " & Me.Clave
            cmd.CommandText = StrSql

            Try
                dr = cmd.ExecuteReader

                ' With no matching row the loop body never runs. If several rows matched, each
                ' would overwrite the same controls and the last one would win.
                While dr.Read

                    ' ImportarEvento opens a second connection, so it does not conflict with the
                    ' reader still open on cnn. It runs NuevaCaptura again and loads the header
                    ' fields. If the event's closure was delivered, it hides biGuardar and returns
                    ' early, but this method still goes on filling the rest of the form.
                    ImportarEvento(CDbl(dr("evento_id")), dblCotId)

                    ' Clave is set again because ImportarEvento ran NuevaCaptura once more after
                    ' the first assignment.
                    Me.Clave = dblId
                    biCancelar.Visible = True

                    strProvId = CStr(dr("prov_id"))
                    txtRFCProv.Text = dr("prov_rfc")
                    txtRSProv.Text = dr("prov_razon_social")
                    txtEnviarMailA.Text = dr("prov_enviarmail_a")
                    txtMailProv.Text = CStr(dr("prov_email"))

                    txtBanco.Text = CStr(dr("prov_banco"))
                    txtCuenta.Text = CStr(dr("prov_cuenta"))
                    txtABA.Text = CStr(dr("prov_aba"))
                    txtSWIFT.Text = CStr(dr("prov_swift"))
                    txtIban.Text = CStr(dr("prov_iban"))

                    txtIdSolicitud.Text = Clave
                    dtFechaCaptura.Value = dr("solpag_fecha_captura")

                    ' The seven blocks copy the request's service category flags, such as lodging,
                    ' food and transport, one to one onto their checkboxes.
                    If dr("solpag_hospedaje") Then
                        chbHospedaje.Checked = True
                    Else
                        chbHospedaje.Checked = False
                    End If

                    If dr("solpag_alimento") Then
                        chbAlimentos.Checked = True
                    Else
                        chbAlimentos.Checked = False
                    End If

                    If dr("solpag_sesion") Then
                        chbSesion.Checked = True
                    Else
                        chbSesion.Checked = False
                    End If

                    If dr("solpag_audiovideo") Then
                        chbAudioVideo.Checked = True
                    Else
                        chbAudioVideo.Checked = False
                    End If

                    If dr("solpag_tterrestre") Then
                        chbTTerrestre.Checked = True
                    Else
                        chbTTerrestre.Checked = False
                    End If

                    If dr("solpag_taereo") Then
                        chbTAereo.Checked = True
                    Else
                        chbTAereo.Checked = False
                    End If

                    If dr("solpag_otro") Then
                        chbOtro.Checked = True
                    Else
                        chbOtro.Checked = False
                    End If

                    cmbClasificacionPago.SelectedValue = CInt(dr("tp_id"))

                    ' Payment method codes: 1 transfer, 3 check, 4 cash, 5 credit card. Only the
                    ' card case enables cmbTc and selects the stored card by agetc_id. Any other
                    ' code leaves the radio buttons as NuevaCaptura set them, with the card combo
                    ' unchanged.
                    Select Case CInt(dr("solpag_tipo_pago"))
                        Case 1
                            rbTransferencia.Checked = True
                            cmbTc.Enabled = False
                        Case 3
                            rbCheque.Checked = True
                            cmbTc.Enabled = False
                        Case 4
                            rbEfectivo.Checked = True
                            cmbTc.Enabled = False
                        Case 5
                            rbPagoTC.Checked = True
                            cmbTc.Enabled = True
                            cmbTc.SelectedValue = CDbl(dr("agetc_id"))
                    End Select

                    cmbMoneda.SelectedValue = CDbl(dr("mon_id"))

                    ' The "g" format gives the general form without thousands separators. For
                    ' example, 1234.5 is shown as 1234.5, not 1,234.50.
                    txtTipoCambio.Text = Format(CDbl(dr("solpag_tipo_cambio")), "g")

                    txtSubTotal.Text = Format(CDbl(dr("solpag_subtotal")), "g")
                    txtIva.Text = Format(CDbl(dr("solpag_iva")), "g")
                    txtIsh.Text = Format(CDbl(dr("solpag_ish")), "g")
                    txtServicio.Text = Format(CDbl(dr("solpag_servicio")), "g")
                    txtOtrosImpuestos.Text = Format(CDbl(dr("solpag_oi")), "g")

                    txtCantidadMN.Text = Format(CDbl(dr("solpag_monto_mn")), "g")
                    txtCantidadExt.Text = Format(CDbl(dr("solpag_monto_ext")), "g")

                    txtMontoPago.Text = Format(CDbl(dr("solpag_monto_pagado")), "g")

                    ' The status check below sets chbPagada again. Its final state therefore
                    ' follows solpag_estatus, not the paid amount.
                    If CDbl(dr("solpag_monto_pagado")) > 0 Then
                        chbPagada.Checked = True
                    Else
                        chbPagada.Checked = False
                    End If

                    txtFacturaPagar.Text = CStr(dr("solpag_numero_factura"))
                    dtPagarAntesDe.Value = dr("solpag_pagarantes_de")
                    txtConcepto.Text = dr("solpag_concepto")
                    txtObservaciones.Text = CStr(dr("solpag_observaciones"))

                    txtCapturadaPor.Text = CStr(dr("ageusr_nombre"))

                    ' Status 0 shows the cancelled label. Status 2 means paid, so the stored
                    ' payment date and reference are shown. Any other status, for example 1, gets
                    ' today's date and an empty reference.
                    If CInt(dr("solpag_estatus")) = 0 Then
                        Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                    Else
                        Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                    End If

                    If CInt(dr("solpag_estatus")) = 2 Then
                        chbPagada.Checked = True
                        dtFechaPago.Value = dr("solpag_fecha_pago")
                        txtReferenciaPago.Text = CStr(dr("solpag_referencia_pago"))
                    Else
                        chbPagada.Checked = False
                        dtFechaPago.Value = Now
                        txtReferenciaPago.Text = ""
                    End If

                End While
                dr.Close()

                'Obtenemos los archivos de pago
                StrSql = "SELECT * FROM telrovik_agencia_solicitud_pago_archivo "
                StrSql += "WHERE "
                StrSql += "agencia_id = " & modTELROVIK.dblAgSel & " AND "
                StrSql += "evento_id = " & dblEveId & " AND "
                StrSql += "cot_id = " & dblCotId & " AND "
                StrSql += "solpag_id = " & Me.Clave
                cmd.CommandText = StrSql
                dr = cmd.ExecuteReader
                Dim ndx As TreeNode
                ' Each attached file becomes a node in tvSop. The visible text is the file name,
                ' and the storage path is kept in Tag for later use.
                While dr.Read
                    ndx = tvSop.Nodes.Add(dr("solpagarch_nombre"))
                    ndx.Tag = dr("solpagarch_ruta")
                End While
                dr.Close()

                'Obtenemos bitácora
                ConfiguraBitacora(True)
                ' The log date is converted to NVARCHAR(23) so the grid shows it as fixed text,
                ' with the newest entries first. ConfiguraBitacora is called with True before
                ' binding and with False after, so the grid setup brackets the data source change.
                StrSql = "SELECT "
                StrSql += "CONVERT(NVARCHAR(23), a.solpagbit_fecha)"
                StrSql += ",b.ageusr_nombre"
                StrSql += ",a.solpagbit_descripcion "
                StrSql += "FROM "
                StrSql += "telrovik_agencia_solicitud_pago_bitacora a, "
                StrSql += "agencia_usuario b "
                StrSql += "WHERE "
                StrSql += "a.agencia_id = b.agencia_id AND "
                StrSql += "a.ageusr_email = b.ageusr_email AND "
                StrSql += "a.agencia_id = " & modTELROVIK.dblAgSel & " AND "
                StrSql += "a.evento_id = " & dblEveId & " AND "
                StrSql += "a.cot_id = " & dblCotId & " AND "
                StrSql += "a.solpag_id = " & Me.Clave & " "
                StrSql += "ORDER BY "
                StrSql += "a.solpagbit_fecha DESC"
                cmd.CommandText = StrSql
                Dim dad As New System.Data.SqlClient.SqlDataAdapter
                Dim dtb As New DataTable
                dad.SelectCommand = cmd
                dad.Fill(dtb)

                ' Reuses the same command, now holding the log query, through a data adapter. The
                ' grid gets the whole result as a DataTable.
                Me.fgBit.DataSource = dtb
                ConfiguraBitacora(False)
                Me.fgBit.AutoSizeCols()

            Catch ex As Exception
                ' Any failure in the three queries stops the rest of them, and the user sees only
                ' the message. The controls keep whatever was filled before the failure.
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Query failures are reported with a message. The form keeps whatever was filled before the
            ' failure, and the connection is still closed here.
            cnn.Close()

            'Sacamos la suma 
            Me.GeneraFormato()

            'Terminó de obtener la información de la solicitud existente
            bConsultando = False

        End If

    End Sub

    ''' <summary>
    ''' Clears the form, stores the event and quotation keys, and refuses further capture when the
    ''' event's closure has been delivered. Otherwise it loads the event, quotation and client
    ''' header and enables the capture tabs and buttons. Here dblId is the quotation id, not a
    ''' request id.
    ''' </summary>
    Private Sub ImportarEvento(ByVal dblEvId As Double, ByVal dblId As Double)

        'Limpia los objetos
        NuevaCaptura()

        'Forzamos el número de solicitud
        Me.dblEveId = dblEvId
        Me.dblCotId = dblId

        Dim bCierre As Boolean
        Dim bExiste As Boolean

        Dim cnn As SqlClient.SqlConnection
        cnn = modTELROVIK.DbConn()

        If cnn IsNot Nothing Then
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = cnn

            Dim StrSql As String

            'Verificamos que el evento ya tuviera cierre
            bExiste = False
            bCierre = False

            Dim dr As SqlClient.SqlDataReader

            ' When no closure row exists, ExecuteScalar returns Nothing and CBool(Nothing) is
            ' False, so the event is treated as still open. ISNULL maps a stored NULL to 0 in the
            ' same way.
            StrSql = "SELECT ISNULL(cierre_entregado ,0) FROM telrovik_agencia_evento_cierre WHERE "
            StrSql += "agencia_id = " & modTELROVIK.dblAgSel & " AND "
            StrSql += "evento_id = " & dblEveId & " AND "
            StrSql += "cot_id = " & dblCotId
            cmd.CommandText = StrSql
            bCierre = CBool(cmd.ExecuteScalar)

            If Not IsDBNull(bCierre) Then
                ' When the closure was delivered, the user is warned, saving is hidden and the
                ' connection is closed before leaving. The header fields stay as NuevaCaptura
                ' cleared them.
                If bCierre = True Then
                    MessageBox.Show("El cierre de este evento ya fue entregado. No podrá ingresar nuevas solicitudes de pago o de cobro.", "CIERRE ENTREGADO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    biGuardar.Visible = False
                    cnn.Close()
                    Exit Sub
                End If
            End If

            'Datos generales
            StrSql = "SELECT "
            StrSql += "b.cot_dk"
            StrSql += ",b.cot_dkgm"
            StrSql += ",a.evento_nombre"
            StrSql += ",b.cot_nombre_evento"
            StrSql += ",b.cot_fecha_inicia"
            StrSql += ",b.cot_fecha_termina"
            StrSql += ",c.cliente_razon_social"
            StrSql += ",d.pais_id"
            StrSql += ",d.edo_id"
            StrSql += ",d.cd_id "
            StrSql += "FROM "
            ' The four-table join requires the quotation to have its event, client and venue rows.
            ' If any is missing, no row comes back and bExiste stays False. The venue's pais_id,
            ' edo_id and cd_id are selected but not copied to any control here.
            StrSql += "telrovik_agencia_evento a, "
            StrSql += "telrovik_agencia_evento_cotizacion b, "
            StrSql += "cliente c, "
            StrSql += "telrovik_agencia_sede d "
            StrSql += "WHERE "
            StrSql += "b.agencia_id = a.agencia_id AND "
            StrSql += "b.evento_id = a.evento_id AND "
            StrSql += "b.agencia_id = c.agencia_id AND "
            StrSql += "b.cliente_id = c.cliente_id AND "
            StrSql += "b.agencia_id = d.agencia_id AND "
            StrSql += "b.sede_id = d.sede_id AND "
            StrSql += "b.agencia_id = " & modTELROVIK.dblAgSel & " AND "
            StrSql += "b.evento_id = " & dblEveId & " AND "
            StrSql += "b.cot_id = " & dblCotId
            cmd.CommandText = StrSql

            Try
                dr = cmd.ExecuteReader

                While dr.Read
                    bExiste = True

                    txtDK.Text = CStr(dr("cot_dk"))
                    txtDKGM.Text = CStr(dr("cot_dkgm"))
                    txtNombreEvento.Text = CStr(dr("evento_nombre"))
                    txtSubEvento.Text = CStr(dr("cot_nombre_evento"))

                    ' Dates are shown day first, so the fifth of March appears as 05/03 followed
                    ' by the four-digit year.
                    txtFechaIni.Text = Format(CDate(dr("cot_fecha_inicia")), "dd/MM/yyyy")
                    txtFechaFin.Text = Format(CDate(dr("cot_fecha_termina")), "dd/MM/yyyy")

                    txtCliente.Text = CStr(dr("cliente_razon_social"))

                End While

                dr.Close()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            cnn.Close()

            ' The tabs and the query, new and save buttons are only enabled when the header row
            ' was found. A missing quotation just hides saving and leaves the tabs as they were.
            If bExiste Then

                'Muestra el botón de consultas
                biConsultar.Visible = True

                'Habilita el menú Nuevo
                biNueva.Visible = True

                'Muestra el botón de guardar
                biGuardar.Visible = True

                'Habilitar controles para captura
                Me.tabSolicitudPago.Enabled = True
                'Saca el Tab de Solicitud de Cobro/Pago al frente
                Me.tabSolicitudPago.SelectedTab = tpDatosGenerales

            Else
                biGuardar.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reloads the supplier tree using the current text in txtFiltro.
    ''' </summary>
    Private Sub biFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biFiltrar.Click
        Proveedores()
    End Sub

    ''' <summary>
    ''' Lists the agency's active suppliers (prov_estatus = 1) by trade name in tvProv. Each node
    ''' stores prov_id in Tag, which tvProv_NodeMouseDoubleClick passes to DatosProveedor. The tree
    ''' is cleared first, so a failed query leaves it empty or partly filled.
    ''' </summary>
    Private Sub Proveedores()

        tvProv.Nodes.Clear()

        Dim cnn As SqlClient.SqlConnection
        cnn = modTELROVIK.DbConn()

        If cnn IsNot Nothing Then

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = cnn

            Dim StrSql As String = ""
            StrSql = "SELECT "
            StrSql += "prov_id, "
            StrSql += "prov_nombre_comercial "
            StrSql += "FROM "
            StrSql += "proveedor "
            StrSql += "WHERE "
            StrSql += "agencia_id = " & modTELROVIK.dblAgSel & " AND "
            StrSql += "prov_estatus = 1 "

            'Si ingresan una cadena, entonces la utiliza como filtro, si no devuelve todos los proveedores
            If Me.txtFiltro.TextBoxValue.Length > 0 Then
                ' The filter text is sent as a parameter wrapped in % on both sides. That makes it
                ' a contains match: typing "hotel" matches "Gran Hotel Centro".
                StrSql += " AND " & "prov_nombre_comercial LIKE @filtro "
                cmd.Parameters.AddWithValue("@filtro", "%" & txtFiltro.TextBoxValue & "%")
            End If

            StrSql += "ORDER BY "
            StrSql += "prov_nombre_comercial ASC"

            cmd.CommandText = StrSql

            Try
                Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                Dim ndx As TreeNode
                While dr.Read
                    ndx = tvProv.Nodes.Add(dr("prov_nombre_comercial"))
                    ndx.Tag = dr("prov_id")
                End While
                dr.Close()
            Catch ex As Exception

            End Try

            cnn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a supplier node copies that supplier's data into the request, using the
    ''' prov_id kept in the node's Tag.
    ''' </summary>
    Private Sub tvProv_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvProv.NodeMouseDoubleClick
        If e.Node IsNot Nothing Then
            DatosProveedor(e.Node.Tag)
        End If
    End Sub


    ''' <summary>
    ''' Copies one active supplier's identity, email and bank data into the form, and sets strProvId
    ''' and strProvBOId. Unlike ObtieneInformacion, the send-to field comes from prov_nombre_email,
    ''' and the account number is chosen by the CASE below.
    ''' </summary>
    Private Sub DatosProveedor(ByVal strPId As String)

        Dim cnn As SqlClient.SqlConnection
        cnn = modTELROVIK.DbConn()

        If cnn IsNot Nothing Then

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = cnn

            Dim StrSql As String = ""
            StrSql = "SELECT "
            StrSql += "prov_id, "
            StrSql += "prov_clave_bo, "
            StrSql += "prov_rfc, "
            StrSql += "prov_razon_social, "
            StrSql += "prov_nombre_email, "
            StrSql += "prov_email, "
            StrSql += "prov_banco, "
            ' The CLABE is used when it has at least one character; otherwise prov_cuenta is used.
            ' An empty CLABE gives LEN 0, and a NULL CLABE gives a NULL length that is not > 0, so
            ' both fall back to prov_cuenta.
            StrSql += "(CASE WHEN LEN(prov_clabe) > 0 THEN "
            StrSql += "prov_clabe "
            StrSql += "ELSE "
            StrSql += "prov_cuenta "
            StrSql += "END) AS cuenta, "
            StrSql += "prov_aba, "
            StrSql += "prov_swift, "
            StrSql += "prov_iban "
            StrSql += "FROM "
            StrSql += "proveedor "
            StrSql += "WHERE "
            StrSql += "agencia_id = " & modTELROVIK.dblAgSel & " AND "
            StrSql += "prov_estatus = 1 AND "
            StrSql += "prov_id = @prov_id"
            ' A Nothing id becomes an empty string. That matches no supplier, so the controls are
            ' left unchanged.
            cmd.Parameters.AddWithValue("@prov_id", If(strPId, ""))

            cmd.CommandText = StrSql

            Try
                Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader

                While dr.Read

                    strProvId = CStr(dr("prov_id"))
                    strProvBOId = CStr(dr("prov_clave_bo"))
                    txtRFCProv.Text = dr("prov_rfc")
                    txtRSProv.Text = dr("prov_razon_social")
                    txtEnviarMailA.Text = dr("prov_nombre_email")
                    txtMailProv.Text = CStr(dr("prov_email"))

                    txtBanco.Text = CStr(dr("prov_banco"))
                    txtCuenta.Text = CStr(dr("cuenta"))
                    txtABA.Text = CStr(dr("prov_aba"))
                    txtSWIFT.Text = CStr(dr("prov_swift"))
                    txtIban.Text = CStr(dr("prov_iban"))

                End While

                dr.Close()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            cnn.Close()

        End If

    End Sub

    ''' <summary>
    ''' The card combo is only usable while card payment is selected, which matches what
    ''' ObtieneInformacion sets for payment code 5.
    ''' </summary>
    Private Sub rbPagoTC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPagoTC.CheckedChanged
        If rbPagoTC.Checked Then
            cmbTc.Enabled = True
        Else
            cmbTc.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Binds the payment classification combo to telrovik_tipo_pago, shown by description and
    ''' valued by tp_id. DataSource is cleared before Items.Clear because WinForms does not allow
    ''' editing Items while a list is bound. Text is blanked after binding so no classification
    ''' appears chosen.
    ''' </summary>
    Private Sub ClasificacionPago()

        'Cargar tipos de pago
        cmbClasificacionPago.DataSource = Nothing
        cmbClasificacionPago.Items.Clear()
        cmbClasificacionPago.Text = ""

        Dim cnn As SqlClient.SqlConnection
        cnn = modTELROVIK.DbConn()

        If cnn IsNot Nothing Then

            Dim cmd As New SqlClient.SqlCommand
            Dim dad As SqlClient.SqlDataAdapter
            Dim ds As DataSet
            cmd.Connection = cnn

            Dim StrSql As String = ""
            StrSql = "SELECT tp_id, tp_descripcion FROM telrovik_tipo_pago ORDER BY tp_descripcion ASC"
            cmd.CommandText = StrSql
            dad = New SqlClient.SqlDataAdapter
            dad.SelectCommand = cmd
            ds = New DataSet
            dad.Fill(ds, "TipoPago")
            cmbClasificacionPago.ValueMember = "tp_id"
            cmbClasificacionPago.DisplayMember = "tp_descripcion"
            cmbClasificacionPago.DataSource = ds.Tables("TipoPago")
            cmbClasificacionPago.Text = ""

            'Cerramos la conexión
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Binds the currency combo, with each entry shown as name plus code, for example "Dólar, USD".
    ''' The agency's currency is preselected when modTELROVIK.dblAgMoneda is not zero.
    ''' </summary>
    Private Sub Monedas()

        'Cargar monedas
        cmbMoneda.DataSource = Nothing
        cmbMoneda.Items.Clear()
        cmbMoneda.Text = ""

        Dim cnn As SqlClient.SqlConnection
        cnn = modTELROVIK.DbConn()

        If cnn IsNot Nothing Then

            Dim cmd As New SqlClient.SqlCommand
            Dim dad As SqlClient.SqlDataAdapter
            Dim ds As DataSet
            cmd.Connection = cnn

            Dim StrSql As String = ""
            StrSql = "SELECT mon_id, (mon_nombre + ', ' + mon_codigo) AS mon_nombre FROM moneda ORDER BY mon_nombre ASC"
            cmd.CommandText = StrSql
            dad = New SqlClient.SqlDataAdapter
            dad.SelectCommand = cmd
            ds = New DataSet
            dad.Fill(ds, "Moneda")
            cmbMoneda.ValueMember = "mon_id"
            cmbMoneda.DisplayMember = "mon_nombre"
            cmbMoneda.DataSource = ds.Tables("Moneda")

            'Dejar seleccionada la moneda de la agencia
            If modTELROVIK.dblAgMoneda <> 0 Then
                cmbMoneda.SelectedValue = modTELROVIK.dblAgMoneda
            End If


            'Cerramos la conexión
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when a currency is selected and the form is neither loading a saved request nor
    ''' flagged as new. This keeps the bindings in Monedas and ObtieneInformacion from replacing a
    ''' stored exchange rate. The handler sets bMonedaNacional, which every LostFocus recalculation
    ''' below reuses.
    ''' </summary>
    Private Sub cmbMoneda_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMoneda.SelectedIndexChanged

        If Not cmbMoneda.SelectedValue Is Nothing And bConsultando = False And bNueva = False Then

            Dim cnn As SqlClient.SqlConnection
            cnn = modTELROVIK.DbConn()

            If cnn IsNot Nothing Then
                Dim cmd As New SqlClient.SqlCommand
                cmd.Connection = cnn
                Dim strSQL As String = ""

                'Primero verificamos que la moneda seleccionada no sea nacional
                strSQL = "SELECT COUNT(*) FROM moneda WHERE mon_id = " & cmbMoneda.SelectedValue & " AND mon_nacional = 1 "
                cmd.CommandText = strSQL
                ' A count of 0 means the selected currency is not marked national. In that case
                ' the rate is fetched using its code and the agency currency's code.
                If CInt(cmd.ExecuteScalar) = 0 Then
                    'No seleccionó la moneda nacional
                    'Calculamos el tipo de cambio
                    bMonedaNacional = False

                    Dim MonedaBase As String = ""
                    Dim MonedaConv As String = ""

                    'Obtenemos el tipo de cambio
                    strSQL = "SELECT mon_codigo FROM moneda WHERE mon_id = " & CStr(cmbMoneda.SelectedValue)
                    cmd.CommandText = strSQL
                    MonedaBase = CStr(cmd.ExecuteScalar)
                    strSQL = "SELECT mon_codigo FROM moneda WHERE mon_id = " & CStr(modTELROVIK.dblAgMoneda)
                    cmd.CommandText = strSQL
                    MonedaConv = CStr(cmd.ExecuteScalar)
                    ' The selected currency's code is passed first and the agency currency's code
                    ' second. The returned rate goes straight into the text box before the amounts
                    ' are recalculated.
                    txtTipoCambio.Text = modTELROVIK.TipoCambioXe(MonedaBase, MonedaConv)

                    'Calculamos las cantidades
                    Me.CalculaCantidades(bMonedaNacional)

                Else
                    'Seleccionó la moneda nacional

                    'Calcular la información
                    bMonedaNacional = True

                    'Obtenemos el tipo de cambio
                    txtTipoCambio.Text = CStr(modTELROVIK.dblTipoCambio)

                    'Calculamos las cantidades
                    Me.CalculaCantidades(bMonedaNacional)

                End If

                'Cerramos la conexión
                cnn.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Binds the agency's credit cards by cardholder name, with agetc_id as the value. That is the
    ''' key ObtieneInformacion selects for card payments.
    ''' </summary>
    Private Sub Tarjetas()

        'Cargar tarjetas de crédito
        cmbTc.DataSource = Nothing
        cmbTc.Items.Clear()
        cmbTc.Text = ""

        Dim cnn As SqlClient.SqlConnection
        cnn = modTELROVIK.DbConn()

        If cnn IsNot Nothing Then

            Dim cmd As New SqlClient.SqlCommand
            Dim dad As SqlClient.SqlDataAdapter
            Dim ds As DataSet
            cmd.Connection = cnn

            Dim StrSql As String = ""
            StrSql = "SELECT agetc_id, agetc_tarjetahabiente FROM agencia_tarjeta_credito WHERE agencia_id = " & modTELROVIK.dblAgSel & " ORDER BY agetc_tarjetahabiente ASC"
            cmd.CommandText = StrSql
            dad = New SqlClient.SqlDataAdapter
            dad.SelectCommand = cmd
            ds = New DataSet
            dad.Fill(ds, "TC")
            cmbTc.ValueMember = "agetc_id"
            cmbTc.DisplayMember = "agetc_tarjetahabiente"
            cmbTc.DataSource = ds.Tables("TC")

            'Cerramos la conexión
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each amount field recalculates the totals when it loses focus, using the currency kind last
    ''' set by the currency handler.
    ''' </summary>
    Private Sub txtTipoCambio_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTipoCambio.LostFocus
        CalculaCantidades(bMonedaNacional)
    End Sub

    ''' <summary>
    ''' Despite its name, this handles chbNoDesglosaIVA. Checking it forces VAT to 0.00 and locks
    ''' the field. Unchecking it re-enables the field without restoring the earlier value. Totals
    ''' are only recalculated on a later LostFocus.
    ''' </summary>
    Private Sub chbTrasladista_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbNoDesglosaIVA.CheckedChanged
        If chbNoDesglosaIVA.Checked Then
            txtIva.Text = "0.00"
            txtIva.Enabled = False
        Else
            txtIva.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Recalculates after a subtotal edit, like the other amount fields.
    ''' </summary>
    Private Sub txtSubTotal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTotal.LostFocus
        CalculaCantidades(bMonedaNacional)
    End Sub

    Private Sub txtIva_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIva.LostFocus
        CalculaCantidades(bMonedaNacional)
    End Sub

    Private Sub txtIsh_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIsh.LostFocus
        CalculaCantidades(bMonedaNacional)
    End Sub

    Private Sub txtServicio_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServicio.LostFocus
        CalculaCantidades(bMonedaNacional)
    End Sub

    Private Sub txtOtrosImpuestos_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtrosImpuestos.LostFocus
        CalculaCantidades(bMonedaNacional)
    End Sub

End Class
