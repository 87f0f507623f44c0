' Runs the form for charge requests. It binds the customer and charge-type combos, resets the
' capture fields for a new request, rebuilds a saved request with its breakdown and log, and
' imports event and quote data from a chosen quote. Load and the toolbar clicks lead into three
' routines: NuevaCaptura clears state, ImportarEvento fills the event fields and decides whether
' Save stays visible, and ObtieneInformacion rebuilds a saved request on top of both. The shared
' state is Clave, dblEveId, dblCotId, bNueva and strCteId, plus the ids the listing dialogs leave
' in modTELROVIK. Queries open their own connection through DbConn, and all but the charge-type
' list filter by modTELROVIK.dblAgSel.
Imports System.Data.SqlClient
Imports TELROVIK.modTELROVIK
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmSolicitudCobro
    Inherits System.Windows.Forms.Form

#Region ""

    '/----------------------------------------------------------------------------------------
    Public Property CatId() As Double
        Get
            ' Holds the category id that biConsultar_Click passes on to the request listing
            ' dialog.
            Return dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Public Property Clave() As Double
        Get
            ' Zero means an unsaved request, and NuevaCaptura sets it to zero. A loaded request
            ' holds its solcob_id, which every request query sends as @solcob_id and which
            ' biCancelar_Click requires before it offers cancellation.
            Return dblClave
        End Get
        Set(ByVal Value As Double)
            dblClave = Value
        End Set
    End Property
    '/----------------------------------------------------------------------------------------

#End Region

#Region "Eventos Forma"
    '/----------------------------------------------------------------------------------------
    Private Sub frmSolicitudCobro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The wait cursor covers the customer load, the reset and any import, and is restored at
        ' the end of Load.
        Me.Cursor = Cursors.WaitCursor
        WindowState = FormWindowState.Maximized

        ' The customer combo is filled first so that NuevaCaptura can then show the data of
        ' whichever customer the binding selected.
        Clientes()

        ' The capture reset runs only when the form opens with a zero Clave.
        If Me.Clave <> 0 Then

        Else

            NuevaCaptura()

        End If

        ' An import at startup needs both module ids to be nonzero. If either is zero, the form
        ' stays on the blank capture.
        If Not (modTELROVIK.dblSelEveId = 0) And Not (modTELROVIK.dblSelCotId = 0) Then

            ImportarEvento(modTELROVIK.dblSelEveId, modTELROVIK.dblSelCotId)

        End If

        Me.Cursor = Cursors.Default

    End Sub
    '/----------------------------------------------------------------------------------------

#End Region

#Region "Click Botones"
    '/----------------------------------------------------------------------------------------
    Private Sub biImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biImportar.Click

        Dim fr As New frmCotizacionListado
        fr.CatId = 13
        ' Only approved quotes are offered. After OK, the chosen ids are read from
        ' modTELROVIK.dblConEveId and modTELROVIK.dblConCotId rather than from the dialog.
        fr.SoloAprobadas = True
        fr.ShowDialog()

        ' On Cancel nothing changes, and the current capture is kept.
        If fr.DialogResult = Windows.Forms.DialogResult.OK Then

            ImportarEvento(modTELROVIK.dblConEveId, modTELROVIK.dblConCotId)

        End If

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub biConsultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biConsultar.Click

        Dim fr As New frmSolicitudCobroListado
        ' The listing receives the current event and quote ids. After OK, the request is loaded
        ' from the three modTELROVIK.dblCon ids.
        fr.CatId = CatId
        fr.EveId = Me.dblEveId
        fr.CotId = Me.dblCotId

        fr.ShowDialog()

        If fr.DialogResult = Windows.Forms.DialogResult.OK Then

            ' This loads the saved request identified by the event, quote and request ids that the
            ' listing left in the module.
            ObtieneInformacion(modTELROVIK.dblConEveId, modTELROVIK.dblConCotId, modTELROVIK.dblConSolCobId)

        End If

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub biNueva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biNueva.Click
        NuevaCaptura()
    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click

        Dim dresult As Windows.Forms.DialogResult

        ' Saving takes one general confirmation. The two invoice document types then ask a second
        ' question, and a No at either step saves nothing.
        dresult = MessageBox.Show("Guardar la información?", "CONFIRMACION", _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If dresult = Windows.Forms.DialogResult.Yes Then

            If rbFactura.Checked Then

                dresult = MessageBox.Show("Estás seguro que vas a realizar una factura de cobro?", "TIPO FACTURA", _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If dresult = Windows.Forms.DialogResult.Yes Then

                    Guardar()

                End If

            ElseIf rbFacturaCom.Checked Then

                dresult = MessageBox.Show("Estás seguro que vas a realizar una factura de comisión?", "TIPO FACTURA", _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If dresult = Windows.Forms.DialogResult.Yes Then

                    Guardar()

                End If

            Else

                ' Service document and credit note skip the second confirmation and save after the
                ' first Yes.
                Guardar()

            End If

        End If

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub biCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCancelar.Click

        Dim dresult As Windows.Forms.DialogResult

        ' Cancelling applies only to a request that has been loaded or saved, which is one with a
        ' nonzero Clave. For a new capture the click does nothing.
        If Me.Clave <> 0 Then

            dresult = MessageBox.Show("Está seguro que quiere cancelar la solicitud de cobro?", "CANCELAR SOLICITUD COBRO", _
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If dresult = Windows.Forms.DialogResult.Yes Then

                Cancelar()

            End If

        End If

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub
    '/----------------------------------------------------------------------------------------

#End Region

#Region "Funciones"
    '/----------------------------------------------------------------------------------------
    Private Sub NuevaCaptura()

        ' This resets the form to a blank new request. It zeroes Clave, marks bNueva, clears or
        ' defaults every input panel item and reloads the charge-type and currency lists. Both
        ' ObtieneInformacion and ImportarEvento call it first, so anything they set before calling
        ' it is lost.
        Dim cont As Object
        Dim cont_textbox As C1.Win.C1InputPanel.InputTextBox
        Dim cont_datepicker As C1.Win.C1InputPanel.InputDatePicker
        Dim cont_checkbox As C1.Win.C1InputPanel.InputCheckBox

        ' Zeroing Clave makes biCancelar_Click ignore clicks until a saved request is loaded
        ' again.
        Me.Clave = 0
        bNueva = True

        For Each cont In ipDatosGenerales.Items

            ' Matching is by the exact runtime type name. Items of any other type, such as combos
            ' or labels, keep their current values.
            Select Case cont.GetType().Name

                Case "InputTextBox"

                    cont_textbox = cont
                    cont_textbox.Text = ""

                Case "InputDatePicker"

                    cont_datepicker = cont
                    cont_datepicker.Value = Now

                Case "InputCheckBox"

                    cont_checkbox = cont
                    ' Every checkbox starts out checked here. The checkboxes set to False further
                    ' down then override this default for those specific options.
                    cont_checkbox.Checked = True

            End Select

        Next

        ClasificacionCobro()
        Monedas()

        ConfiguraDesglose(True)
        ConfiguraBitacora(True)

        ''-- Documentos

        rbFactura.Checked = True
        txtTipoCambio.Text = dblTipoCambio
        txtCapturadaPor.Text = modTELROVIK.strUsrNombre

        '-- Prefactura
        chbFacturada.Checked = False

        '-- Cliente
        If Me.cmbCliente.SelectedValue IsNot Nothing Then
            ' The customer fields are refreshed from the currently selected customer. With no
            ' selection they stay as cleared above.
            DatosCliente(Me.cmbCliente.SelectedValue)
        End If

        '-- Descuento por pago
        chbConDescPago.Checked = False

        '-- Hospedaje
        chbHospedaje.Checked = False

        '-- Alimentos
        chbAlimentos.Checked = False

        '-- Sesion
        chbSesion.Checked = False

        '-- Audio y video
        chbAudioVideo.Checked = False

        '-- Traslado terrestre
        chbTTerrestre.Checked = False

        '-- Traslado aereo
        chbTAereo.Checked = False

        '-- Otro
        chbOtro.Checked = False

        ' A new request has nothing to cancel and no cancelled status, so the cancel button and
        ' the cancelled label are hidden.
        Me.biCancelar.Visible = False

        Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub ObtieneInformacion(ByVal dblEvId As Double, ByVal dblCotEveId As Double, ByVal dblId As Double)
        ' This rebuilds a saved request. It resets the capture, imports its event data, fills the
        ' header fields from the request row, then binds the service breakdown and the log grids.
        ' All three queries share one command and connection and are keyed by agency, event, quote
        ' and request id.
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String

        Me.NuevaCaptura()

        ''-- Asigna valor a variable publica para uso global (Clave)
        Me.Clave = dblId
        Me.dblEveId = dblEvId
        Me.dblCotId = dblCotEveId

        cnn = DbConn()
        If cnn IsNot Nothing Then

            cmd = New SqlCommand
            With cmd
                .Connection = cnn
                ' A CommandTimeout of zero removes the time limit for the three queries run on
                ' this command.
                .CommandTimeout = 0
            End With


            '-- Datos de la solicitud principal

            strSQL = "SELECT * FROM "
            strSQL = strSQL & "telrovik_agencia_solicitud_cobro a, "
            strSQL = strSQL & "agencia_usuario b "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "a.agencia_id = b.agencia_id AND "
            strSQL = strSQL & "a.ageusr_email = b.ageusr_email AND "
            strSQL = strSQL & "a.agencia_id = @agencia_id AND "
            strSQL = strSQL & "a.evento_id = @evento_id AND "
            strSQL = strSQL & "a.cot_id = @cot_id AND "
            strSQL = strSQL & "a.solcob_id = @solcob_id"

            cmd.CommandText = strSQL
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@agencia_id", modTELROVIK.dblAgSel)
            cmd.Parameters.AddWithValue("@evento_id", dblEveId)
            cmd.Parameters.AddWithValue("@cot_id", dblCotId)
            cmd.Parameters.AddWithValue("@solcob_id", Me.Clave)

            Try

                dr = cmd.ExecuteReader()

                While dr.Read()

                    ' ImportarEvento runs NuevaCaptura again, which zeroes Clave and hides the
                    ' cancel button. That is why both are restored right after the import. For
                    ' example, with dblId = 57, Clave goes 0 → 57 → 0 inside the import → 57, so
                    ' the breakdown and log queries send @solcob_id 57.
                    bNueva = False
                    ImportarEvento(dr.Item("evento_id"), dblCotId)
                    Me.Clave = dblId
                    Me.biCancelar.Visible = True

                    ' Setting SelectedValue may raise SelectedIndexChanged and run DatosCliente.
                    ' The values read from the request row then overwrite what that handler
                    ' filled.
                    Me.cmbCliente.SelectedValue = CDbl(dr.Item("cliente_id"))
                    strCteId = dr.Item("cliente_id")
                    Me.txtCteRS.Text = dr.Item("cliente_razon_social")
                    Me.txtRFCCte.Text = dr.Item("cliente_rfc")
                    Me.txtCteCalle.Text = dr.Item("cliente_calle")
                    Me.txtCteNoExt.Text = dr.Item("cliente_no_ext")
                    Me.txtCteNoInt.Text = dr.Item("cliente_no_int")
                    Me.txtCteCol.Text = dr.Item("cliente_colonia")
                    Me.txtCteMun.Text = dr.Item("cliente_municipio")
                    Me.txtCteCP.Text = dr.Item("cliente_cp")
                    Me.txtContacto.Text = dr.Item("solcob_cliente_enviarmail_a")
                    Me.txtMailContacto.Text = dr.Item("solcob_cliente_mail")

                    Me.txtIdSolicitud.Text = Me.Clave
                    Me.dtFechaCaptura.Value = dr.Item("solcob_fecha_captura")

                    '-- Servicios
                    If dr.Item("solcob_hospedaje") Then

                        Me.chbHospedaje.Checked = True

                    Else

                        Me.chbHospedaje.Checked = False

                    End If

                    If dr.Item("solcob_alimento") Then

                        Me.chbAlimentos.Checked = True

                    Else

                        Me.chbAlimentos.Checked = False

                    End If

                    If dr.Item("solcob_sesion") Then

                        Me.chbSesion.Checked = True

                    Else

                        Me.chbSesion.Checked = False

                    End If

                    If dr.Item("solcob_audiovideo") Then

                        Me.chbAudioVideo.Checked = True

                    Else

                        Me.chbAudioVideo.Checked = False

                    End If

                    If dr.Item("solcob_tterrestre") Then

                        Me.chbTTerrestre.Checked = True

                    Else

                        Me.chbTTerrestre.Checked = False

                    End If

                    If dr.Item("solcob_taereo") Then

                        Me.chbTAereo.Checked = True

                    Else

                        Me.chbTAereo.Checked = False

                    End If

                    If dr.Item("solcob_otro") Then

                        Me.chbOtro.Checked = True

                    Else

                        Me.chbOtro.Checked = False

                    End If

                    '-- Clasificacion
                    cmbClasificacionCobro.SelectedValue = CInt(dr.Item("tc_id"))

                    '-- Tipo Documento
                    Select Case CInt(dr.Item("solcob_tipo_documento"))

                        Case 1

                            Me.rbFactura.Checked = True

                        Case 2

                            Me.rbDocumentoServicio.Checked = True

                        Case 3

                            Me.rbNotaCredito.Checked = True

                        Case 4

                            Me.rbFacturaCom.Checked = True

                    End Select

                    '-- Moneda
                    Me.cmbMoneda.SelectedValue = CDbl(dr.Item("mon_id"))
                    ' The exchange rate is shown in general numeric format, which drops trailing
                    ' zeros. For example, 17.5 prints as "17.5".
                    Me.txtTipoCambio.Text = Format(CDbl(dr.Item("solcob_tipo_cambio")), "g")

                    '-- Observaciones
                    txtObservaciones.Text = dr.Item("solcob_observaciones")

                    '-- Capturada por
                    txtCapturadaPor.Text = dr.Item("ageusr_nombre")

                    ''-- Estatus de la solicitud

                    If CInt(dr.Item("solcob_estatus")) = 0 Then

                        Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible

                    Else

                        Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

                    End If

                    Me.chbConDescPago.Checked = dr.Item("solcob_comdesc_pago")

                    '-- Prefactura
                    If CInt(dr.Item("solcob_estatus")) = 2 Then

                        ' Status 2 marks the request as invoiced and loads the invoice
                        ' reference. Any other status clears the reference.
                        Me.chbFacturada.Checked = True
                        Me.dtFechaCaptura.Value = dr.Item("solcob_fecha_captura")
                        Me.txtReferenciaFactura.Text = dr.Item("solcob_referencia_factura")

                    Else

                        Me.chbFacturada.Checked = False
                        Me.dtFechaCaptura.Value = dr.Item("solcob_fecha_captura")
                        Me.txtReferenciaFactura.Text = ""

                    End If

                End While

                ' The reader is closed before the command is reused, because the same connection
                ' runs the breakdown and log queries next.
                dr.Close()

                '-- Desglose de servicios

                ConfiguraDesglose(True)

                strSQL = "SELECT "
                strSQL = strSQL & "solcobdes_concepto, "
                strSQL = strSQL & "solcobdes_tarifa, "
                strSQL = strSQL & "solcobdes_pct_iva, "
                strSQL = strSQL & "solcobdes_iva, "
                strSQL = strSQL & "solcobdes_pct_serv, "
                strSQL = strSQL & "solcobdes_servicio, "
                strSQL = strSQL & "solcobdes_pct_ish, "
                strSQL = strSQL & "solcobdes_ish, "
                strSQL = strSQL & "solcobdes_otros_impuestos, "
                strSQL = strSQL & "solcobdes_total "
                strSQL = strSQL & "FROM telrovik_agencia_solicitud_cobro_desglose "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "agencia_id = @agencia_id AND "
                strSQL = strSQL & "evento_id = @evento_id AND "
                strSQL = strSQL & "cot_id = @cot_id AND "
                strSQL = strSQL & "solcob_id = @solcob_id"

                cmd.CommandText = strSQL
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@agencia_id", modTELROVIK.dblAgSel)
                cmd.Parameters.AddWithValue("@evento_id", Me.dblEveId)
                cmd.Parameters.AddWithValue("@cot_id", Me.dblCotId)
                cmd.Parameters.AddWithValue("@solcob_id", Me.Clave)

                Dim da As New SqlDataAdapter, dt As New DataTable

                da.SelectCommand = cmd
                da.Fill(dt)

                Me.fgServ.DataSource = dt

                ConfiguraDesglose(False)

                Me.fgServ.AutoSizeCols()

                ''-- Bitacora

                ConfiguraBitacora(True)

                strSQL = "SELECT "
                ' The log date comes back as NVARCHAR(23) text, while the ordering still uses the
                ' original datetime column, so the newest entry comes first.
                strSQL = strSQL & "CONVERT(NVARCHAR(23), a.solcobbit_fecha)"
                strSQL = strSQL & ",b.ageusr_nombre"
                strSQL = strSQL & ",a.solcobbit_descripcion "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "telrovik_agencia_solicitud_cobro_bitacora a, "
                strSQL = strSQL & "agencia_usuario b "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "a.agencia_id = b.agencia_id AND "
                strSQL = strSQL & "a.ageusr_email = b.ageusr_email AND "
                strSQL = strSQL & "a.agencia_id = @agencia_id AND "
                strSQL = strSQL & "a.evento_id = @evento_id AND "
                strSQL = strSQL & "a.cot_id = @cot_id AND "
                strSQL = strSQL & "a.solcob_id = @solcob_id "
                strSQL = strSQL & "ORDER BY "
                strSQL = strSQL & "a.solcobbit_fecha DESC"

                cmd.CommandText = strSQL
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@agencia_id", modTELROVIK.dblAgSel)
                cmd.Parameters.AddWithValue("@evento_id", Me.dblEveId)
                cmd.Parameters.AddWithValue("@cot_id", Me.dblCotId)
                cmd.Parameters.AddWithValue("@solcob_id", Me.Clave)

                Dim dap As New SqlDataAdapter, dtp As New DataTable

                dap.SelectCommand = cmd
                dap.Fill(dtp)

                Me.fgBit.DataSource = dtp

                ConfiguraBitacora(False)

                Me.fgBit.AutoSizeCols()

            Catch ex As Exception

                ' An error in any of the three queries skips the remaining steps in the Try.
                ' Whatever was filled before the error stays on screen.
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

            cnn.Close()

            ' GeneraFormato runs after the connection is closed, whether or not a query failed.
            GeneraFormato()

        End If

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub ImportarEvento(ByVal dblEvId As Double, ByVal dblId As Double)
        ' This fills the event and quote fields for an agency, event and quote. It refuses when
        ' the event's close is already delivered, and otherwise shows the toolbar buttons and
        ' enables the tabs only when the joined row exists.
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String
        Dim bEncontrado As Boolean
        Dim bCierreEntregado As Boolean
        Dim dblTransId As Double

        ' The reset comes first, so an import always starts from a blank capture. The event and
        ' quote ids are stored even when the import is refused below.
        Me.NuevaCaptura()
        Me.dblEveId = dblEvId
        Me.dblCotId = dblId

        cnn = DbConn()
        If cnn IsNot Nothing Then

            cmd = New SqlCommand
            cmd.Connection = cnn
            dblTransId = 0
            bEncontrado = False
            bCierreEntregado = False

            strSQL = "SELECT ISNULL(cierre_entregado ,0) FROM telrovik_agencia_evento_cierre WHERE "
            strSQL = strSQL & "agencia_id = @agencia_id AND "
            strSQL = strSQL & "evento_id = @evento_id AND "
            strSQL = strSQL & "cot_id = @cot_id"

            cmd.CommandText = strSQL
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@agencia_id", modTELROVIK.dblAgSel)
            cmd.Parameters.AddWithValue("@evento_id", dblEvId)
            cmd.Parameters.AddWithValue("@cot_id", dblId)
            ' When no close row exists, ExecuteScalar returns Nothing and CBool turns it into
            ' False, so the import continues. ISNULL makes a null flag read as 0, which also gives
            ' False.
            bCierreEntregado = CBool(cmd.ExecuteScalar())

            If (IsDBNull(bCierreEntregado) = False) Then

                If bCierreEntregado = True Then

                    MessageBox.Show("El cierre de este evento ya fue entregado. No podrá ingresar nuevas solicitudes de pago o de cobro.", "CIERRE ENTREGADO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' A delivered close hides Save and leaves the form blank from NuevaCaptura.
                    ' The early exit also closes the connection, because the normal close further
                    ' down is skipped.
                    Me.biGuardar.Visible = False
                    cnn.Close()
                    Exit Sub

                End If

            End If

            ' The quote is joined to its event, its customer and its venue on the agency id plus
            ' each key. A missing customer or venue row therefore yields no result, and Save is
            ' hidden.
            strSQL = "SELECT "
            strSQL = strSQL & "b.cot_dk"
            strSQL = strSQL & ",b.cot_dkgm"
            strSQL = strSQL & ",a.evento_nombre"
            strSQL = strSQL & ",b.cot_nombre_evento"
            strSQL = strSQL & ",b.cot_fecha_inicia"
            strSQL = strSQL & ",b.cot_fecha_termina"
            strSQL = strSQL & ",c.cliente_razon_social"
            strSQL = strSQL & ",d.pais_id"
            strSQL = strSQL & ",d.edo_id"
            strSQL = strSQL & ",d.cd_id "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "telrovik_agencia_evento a, "
            strSQL = strSQL & "telrovik_agencia_evento_cotizacion b, "
            strSQL = strSQL & "cliente c, "
            strSQL = strSQL & "telrovik_agencia_sede d "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "b.agencia_id = a.agencia_id AND "
            strSQL = strSQL & "b.evento_id = a.evento_id AND "
            strSQL = strSQL & "b.agencia_id = c.agencia_id AND "
            strSQL = strSQL & "b.cliente_id = c.cliente_id AND "
            strSQL = strSQL & "b.agencia_id = d.agencia_id AND "
            strSQL = strSQL & "b.sede_id = d.sede_id AND "
            strSQL = strSQL & "b.agencia_id = @agencia_id AND "
            strSQL = strSQL & "b.evento_id = @evento_id AND "
            strSQL = strSQL & "b.cot_id = @cot_id"

            cmd.CommandText = strSQL
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@agencia_id", modTELROVIK.dblAgSel)
            cmd.Parameters.AddWithValue("@evento_id", dblEvId)
            cmd.Parameters.AddWithValue("@cot_id", dblId)

            Try

                dr = cmd.ExecuteReader()

                ' If more than one row came back, the last row read would fill the fields.
                While dr.Read()

                    bEncontrado = True

                    Me.txtDK.Text = dr.Item("cot_dk")
                    Me.txtDKGM.Text = dr.Item("cot_dkgm")
                    Me.txtNombreEvento.Text = dr.Item("evento_nombre")
                    Me.txtSubEvento.Text = dr.Item("cot_nombre_evento")
                    ' Start and end dates are shown as text in day/month/year form. For example, 5
                    ' March 2024 shows as 05/03/2024.
                    Me.txtFechaIni.Text = Format(CDate(dr.Item("cot_fecha_inicia")), "dd/MM/yyyy")
                    Me.txtFechaFin.Text = Format(CDate(dr.Item("cot_fecha_termina")), "dd/MM/yyyy")
                    Me.txtCliente.Text = dr.Item("cliente_razon_social")

                End While

                dr.Close()

            Catch ex As Exception

                ' A failure while reading counts as not found, so Save is hidden even if some
                ' fields were already filled.
                bEncontrado = False
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

            cnn.Close()

            ' Only a found quote makes Consultar, Nueva and Guardar visible and enables the tab
            ' control, opened on the general data page.
            If bEncontrado = True Then

                Me.biConsultar.Visible = True
                Me.biNueva.Visible = True
                Me.biGuardar.Visible = True

                Me.tabSolicitudCobro.Enabled = True
                Me.tabSolicitudCobro.SelectedTab = tpDatosGenerales

            Else

                Me.biGuardar.Visible = False

            End If

        End If

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub Clientes()

        ' This binds the customer combo to the selected agency's customers, sorted by company
        ' name. The cliente_id is the value and the company name is the displayed text.
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim strSQL As String

        ' The data source is detached before Items.Clear, and the text is cleared, so the combo
        ' starts empty before rebinding.
        cmbCliente.DataSource = Nothing
        cmbCliente.Items.Clear()
        cmbCliente.Text = ""

        cnn = DbConn()
        If cnn IsNot Nothing Then

            strSQL = "SELECT "
            strSQL = strSQL & "cliente_id, "
            strSQL = strSQL & "cliente_razon_social "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "cliente "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "agencia_id = @agencia_id "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "cliente_razon_social ASC"

            cmd = New SqlCommand(strSQL, cnn)
            cmd.Parameters.AddWithValue("@agencia_id", modTELROVIK.dblAgSel)

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet

            da.SelectCommand = cmd
            da.Fill(ds, "Cliente")

            ' ValueMember and DisplayMember are set before DataSource so the binding uses them
            ' from the start. Binding may select the first customer and raise
            ' SelectedIndexChanged.
            Me.cmbCliente.ValueMember = "cliente_id"
            Me.cmbCliente.DisplayMember = "cliente_razon_social"
            Me.cmbCliente.DataSource = ds.Tables("Cliente")

            cnn.Close()

        End If

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub cmbCliente_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCliente.SelectedIndexChanged
        ' A customer's fields reload only while the combo has a selection. Selecting an item
        ' reruns DatosCliente, which replaces the customer fields.
        If Me.cmbCliente.SelectedValue IsNot Nothing Then
            DatosCliente(CDbl(Me.cmbCliente.SelectedValue))
        End If
    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub DatosCliente(ByVal dblCteId As Double)
        ' The guard checks the combo's selection, not the argument. With no selection nothing is
        ' queried, even if a valid id is passed.
        If Me.cmbCliente.SelectedValue IsNot Nothing Then
            Dim cnn As SqlConnection
            Dim cmd As SqlCommand
            Dim dr As SqlDataReader
            Dim strSQL As String

            cnn = DbConn()
            If cnn IsNot Nothing Then

                cmd = New SqlCommand
                cmd.Connection = cnn
                strSQL = ""

                strSQL = "SELECT "
                strSQL = strSQL & "cliente_id, "
                strSQL = strSQL & "cliente_razon_social, "
                strSQL = strSQL & "cliente_rfc, "
                strSQL = strSQL & "cliente_calle, "
                strSQL = strSQL & "cliente_no_ext, "
                strSQL = strSQL & "cliente_no_int, "
                strSQL = strSQL & "cliente_colonia, "
                strSQL = strSQL & "cliente_municipio, "
                strSQL = strSQL & "cliente_cp "
                strSQL = strSQL & "FROM cliente WHERE agencia_id = @agencia_id"
                strSQL = strSQL & " AND cliente_id = @cliente_id"

                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@agencia_id", modTELROVIK.dblAgSel)
                cmd.Parameters.AddWithValue("@cliente_id", dblCteId)

                Try

                    dr = cmd.ExecuteReader()

                    While dr.Read()

                        ' strCteId keeps the customer id as read from the database, and
                        ' ObtieneInformacion sets it the same way.
                        strCteId = dr.Item("cliente_id")
                        Me.txtCteRS.Text = dr.Item("cliente_razon_social")
                        Me.txtRFCCte.Text = dr.Item("cliente_rfc")
                        Me.txtCteCalle.Text = dr.Item("cliente_calle")
                        Me.txtCteNoExt.Text = dr.Item("cliente_no_ext")
                        Me.txtCteNoInt.Text = dr.Item("cliente_no_int")
                        Me.txtCteCol.Text = dr.Item("cliente_colonia")
                        Me.txtCteMun.Text = dr.Item("cliente_municipio")
                        Me.txtCteCP.Text = dr.Item("cliente_cp")

                    End While

                    dr.Close()

                Catch ex As Exception

                End Try

                cnn.Close()

            End If
        End If

    End Sub
    '/----------------------------------------------------------------------------------------

    '/----------------------------------------------------------------------------------------
    Private Sub ClasificacionCobro()

        ' This reloads the charge-type combo from telrovik_tipo_cobro, which is not filtered by
        ' agency and is sorted by description. The tc_id is the value, which is what
        ' ObtieneInformacion selects through SelectedValue.
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim strSQL As String

        ' The data source is detached and the items and text are cleared before the list is
        ' reloaded, so the combo starts empty each time NuevaCaptura runs.
        cmbClasificacionCobro.DataSource = Nothing
        cmbClasificacionCobro.Items.Clear()
        cmbClasificacionCobro.Text = ""

        cnn = DbConn()
        If cnn IsNot Nothing Then

            cmd = New SqlCommand
            cmd.Connection = cnn
            strSQL = ""

            strSQL = "SELECT tc_id, tc_descripcion FROM telrovik_tipo_cobro ORDER BY tc_descripcion ASC"

            cmd.CommandText = strSQL

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet

            da.SelectCommand = cmd
            da.Fill(ds, "TipoCobro")

            Me.cmbClasificacionCobro.ValueMember = "tc_id"
            Me.cmbClasificacionCobro.DisplayMember = "tc_descripcion"
            Me.cmbClasificacionCobro.DataSource = ds.Tables("TipoCobro")
            ' The text is cleared after binding, so a reset form shows no charge type until one is
            ' chosen or loaded.
            Me.cmbClasificacionCobro.Text = ""

            cnn.Close()

        End If

    End Sub
    '/----------------------------------------------------------------------------------------

#End Region

End Class
