Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System.Math

Imports System.Net.Mail
Imports System.Security.Permissions
Imports System.Drawing.Printing
Partial Public Class frmSolicitudCobro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a quoted SQL literal; for example a'b
    ''' becomes a''b. Guardar wraps most of the typed text fields with it before placing them in a
    ''' statement.
    ''' </summary>
    Private Function SqlTexto(ByVal strValor As String) As String
        Return Replace(strValor, "'", "''")
    End Function

    ''' <summary>
    ''' Saves the request inside one transaction on the main connection. When Clave is 0 it picks a
    ''' new id and inserts the header; otherwise it updates the header. In both cases it then
    ''' replaces the breakdown lines from fgServ and adds a log entry. A new request for a linked
    ''' agency whose client has a back-office key is also copied to the back office under a second
    ''' transaction, committed only after the main one. Any error caught before the final commit
    ''' shows its message and returns without committing.
    ''' </summary>
    Private Sub Guardar()
        ' At least one category (rubro) checkbox must be checked. The check runs before any
        ' connection is opened, so a rejected save touches nothing in the database.
        If chbHospedaje.Checked = False And chbAlimentos.Checked = False And chbSesion.Checked = False And _
            chbAudioVideo.Checked = False And chbTTerrestre.Checked = False And chbTAereo.Checked = False And chbOtro.Checked = False Then
            MessageBox.Show("Falta especificar el rubro.", "Falta Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Only the text is checked here. The selected value of this combo is later written as
        ' tc_id.
        If cmbClasificacionCobro.Text.Length = 0 Then
            MessageBox.Show("Falta especificar la clasificación del cobro.", "Falta Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cmbClasificacionCobro.Focus()
            Exit Sub
        End If
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim sSQL As String
        ' If DbConn returns Nothing, the save ends with no message. BeginTransaction is called on
        ' the result right away, so the connection must come back already open.
        cnn = DbConn()
        If cnn Is Nothing Then
            Exit Sub
        End If
        ' Arranca la transacción
        Dim trn As SqlTransaction = cnn.BeginTransaction
        ' Abre el comando
        cmd = New SqlCommand
        ' A command on a connection with a pending transaction must carry that transaction or
        ' ADO.NET refuses to run it. For that reason cmd is bound to trn once and reused, with its
        ' text and parameters replaced for each statement.
        cmd.Connection = cnn
        cmd.Transaction = trn
        sSQL = ""
        ' Tells the failure paths whether Clave was set by this call. For a new request they put
        ' Clave back to 0, so the next attempt is again treated as an insert.
        Dim bEsNuevo As Boolean = True
        Dim intConta As Integer
        Dim i As Integer
        Dim strMonedaUni As String = ""
        Dim strClaveBO As String = ""
        Dim strCteClave As String = ""
        Dim strActividad As String = ""
        Dim strCteCiudad As String = ""
        Dim strCteEstado As String = ""
        Dim strCtePais As String = ""
        ' Declared outside the Try so the outer Catch and the final commit can reach them. They
        ' stay Nothing unless the back-office copy is started.
        Dim cnnBOt As SqlConnection = Nothing
        Dim trnBO As SqlTransaction = Nothing

        ' Each inner Catch cleans up and exits on its own. This outer Try therefore only handles
        ' errors raised between them, such as a failed conversion of a combo value or of a grid
        ' cell.
        Try
        If bAgLigarBO = True Then
            ' The currency code read here is later matched against mon_id_universal to find the
            ' same currency in the back office.
            sSQL = "SELECT mon_codigo FROM moneda WHERE mon_id = " & CStr(cmbMoneda.SelectedValue)
            cmd.CommandText = sSQL
            Try
                strMonedaUni = cmd.ExecuteScalar
            Catch ex As Exception
                trn.Rollback()
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' Reads the client's back-office key. When it comes back empty, Len gives 0 and the
            ' back-office copy below is skipped, while the save in the main database goes on.
            sSQL = "SELECT cliente_clave_bo FROM cliente WHERE agencia_id = " & dblAgSel & " AND cliente_id = @cliente_id"
            cmd.CommandText = sSQL
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@cliente_id", strCteId)
            Try
                strClaveBO = cmd.ExecuteScalar
            Catch ex As Exception
                trn.Rollback()
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        Dim cnnBO As SqlConnection
        Dim cmdBO As SqlCommand

        ' Clave 0 marks a request that has not been saved yet.
        If Clave = 0 Then
            bEsNuevo = True
            strActividad = "CREACION DE LA SOLICITUD"

            If bAgLigarBO = True Then
                ' For a linked agency the id comes from the back office, so both databases store
                ' the request under the same solcob_id. It is the highest id in the whole
                ' back-office table plus one: 41 gives 42, and an empty table gives ISNULL(0) + 1
                ' = 1. This read runs on its own connection outside any transaction. That
                ' connection is closed again, and the copy below opens a fresh one.
                cnnBO = DbBO()
                If Not cnnBO Is Nothing Then
                    cmdBO = New SqlCommand
                    cmdBO.Connection = cnnBO

                    ' Conseguir el dato de Backoffice
                    sSQL = "SELECT "
                    sSQL &= "ISNULL(MAX(solcob_id), 0) + 1 AS solcobId "
                    sSQL &= "FROM "
                    sSQL &= "solicitud_cobro "
                    cmdBO.CommandText = sSQL
                    Try
                        ' Nothing has been written yet at this point, so the rollback on failure
                        ' only ends the empty main transaction.
                        Clave = cmdBO.ExecuteScalar
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBO.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    cnnBO.Close()
                Else
                    ' Without a back-office connection a linked agency cannot get an id, so the
                    ' save stops here without a message.
                    trn.Rollback()
                    cnn.Close()
                    Exit Sub
                End If
            Else
                ' Conseguir el dato para la solicitud en e-CO
                sSQL = "SELECT ISNULL(MAX(solcob_id),0) + 1 FROM [corponline].[dbo].[telrovik_agencia_solicitud_cobro] " & _
                    "WHERE agencia_id = " & dblAgSel & _
                    " AND evento_id = " & dblEveId & _
                    " AND cot_id = " & dblCotId
                ' Without the link, the id is counted separately for each agencia_id, evento_id
                ' and cot_id: it is the highest solcob_id for that triple plus one, read inside
                ' the main transaction.
                cmd.CommandText = sSQL

                Try
                    Clave = cmd.ExecuteScalar
                Catch ex As Exception
                    trn.Rollback()
                    cnn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If

            ' On this path cliente_pais, cliente_estado and cliente_ciudad are inserted as empty
            ' strings.
            sSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_solicitud_cobro]"
            sSQL &= "([agencia_id]"
            sSQL &= ",[evento_id]"
            sSQL &= ",[cot_id]"
            sSQL &= ",[solcob_id]"
            sSQL &= ",[cot_dk]"
            sSQL &= ",[solcob_fecha_captura]"
            sSQL &= ",[cliente_id]"
            sSQL &= ",[cliente_razon_social]"
            sSQL &= ",[cliente_rfc]"
            sSQL &= ",[cliente_calle]"
            sSQL &= ",[cliente_no_ext]"
            sSQL &= ",[cliente_no_int]"
            sSQL &= ",[cliente_colonia]"
            sSQL &= ",[cliente_municipio]"
            sSQL &= ",[cliente_cp]"
            sSQL &= ",[cliente_pais]"
            sSQL &= ",[cliente_estado]"
            sSQL &= ",[cliente_ciudad]"
            sSQL &= ",[solcob_tipo_documento]"
            sSQL &= ",[mon_id]"
            sSQL &= ",[solcob_tipo_cambio]"
            sSQL &= ",[solcob_observaciones]"
            sSQL &= ",[ageusr_email]"
            sSQL &= ",[solcob_estatus]"
            sSQL &= ",[solcob_cliente_enviarmail_a]"
            sSQL &= ",[solcob_cliente_mail]"
            sSQL &= ",[solcob_comdesc_pago]"
            sSQL &= ",[tc_id]"
            sSQL &= ",[solcob_hospedaje]"
            sSQL &= ",[solcob_alimento]"
            sSQL &= ",[solcob_sesion]"
            sSQL &= ",[solcob_audiovideo]"
            sSQL &= ",[solcob_tterrestre]"
            sSQL &= ",[solcob_taereo]"
            sSQL &= ",[solcob_otro]) "
            sSQL &= "VALUES("
            sSQL &= dblAgSel
            sSQL &= "," & dblEveId
            sSQL &= "," & dblCotId
            sSQL &= "," & Clave
            sSQL &= ",'" & SqlTexto(txtDK.Text) & "'"
            ' SQL Server reads the yyyyMMdd form the same way whatever the session date settings.
            sSQL &= ",'" & Format(dtFechaCaptura.Value, "yyyyMMdd") & "'"
            sSQL &= "," & CStr(cmbCliente.SelectedValue)
            sSQL &= ",'" & SqlTexto(txtCteRS.Text) & "'"
            sSQL &= ",'" & SqlTexto(txtRFCCte.Text) & "'"
            sSQL &= ",'" & SqlTexto(txtCteCalle.Text) & "'"
            sSQL &= ",'" & SqlTexto(txtCteNoExt.Text) & "'"
            sSQL &= ",'" & SqlTexto(txtCteNoInt.Text) & "'"
            sSQL &= ",'" & SqlTexto(txtCteCol.Text) & "'"
            sSQL &= ",'" & SqlTexto(txtCteMun.Text) & "'"
            sSQL &= ",'" & SqlTexto(txtCteCP.Text) & "'"
            sSQL &= ",''"
            sSQL &= ",''"
            sSQL &= ",''"
            ' The document type is stored as 1 for Factura, 2 for DocumentoServicio, 3 for
            ' NotaCredito and 4 for FacturaCom. The back-office copy uses a different mapping.
            If rbFactura.Checked = True Then
                sSQL &= ",1"
            ElseIf rbDocumentoServicio.Checked = True Then
                sSQL &= ",2"
            ElseIf rbNotaCredito.Checked = True Then
                sSQL &= ",3"
            ElseIf rbFacturaCom.Checked = True Then
                sSQL &= ",4"
            End If
            sSQL &= "," & CStr(cmbMoneda.SelectedValue)
            ' An exchange rate that is not numeric is stored as 1.
            If IsNumeric(txtTipoCambio.Text) = True Then
                sSQL &= "," & CDbl(txtTipoCambio.Text)
            Else
                sSQL &= ",1"
            End If
            ' Observations and the contact fields replace single quotes with an acute accent
            ' instead of doubling them. The stored text therefore differs from what was typed.
            sSQL &= ",'" & Replace(txtObservaciones.Text, "'", "´") & "'"
            sSQL &= ",@ageusr_email"
            ' Every new request is written with estatus 1.
            sSQL &= ",1"
            sSQL &= ",'" & Replace(txtContacto.Text, "'", "´") & "'"
            sSQL &= ",'" & Replace(txtMailContacto.Text, "'", "´") & "'"
            ' CInt of a Boolean gives -1 for True and 0 for False, and that number is what goes
            ' into the SQL.
            sSQL &= "," & CInt(chbConDescPago.Checked)
            ' SelectedValue must not be Nothing here. Otherwise ToString raises an error that ends
            ' up in the outer Catch.
            sSQL &= "," & cmbClasificacionCobro.SelectedValue.ToString
            If chbHospedaje.Checked = True Then
                sSQL &= ",1"
            Else
                sSQL &= ",0"
            End If
            If chbAlimentos.Checked = True Then
                sSQL &= ",1"
            Else
                sSQL &= ",0"
            End If
            If chbSesion.Checked = True Then
                sSQL &= ",1"
            Else
                sSQL &= ",0"
            End If
            If chbAudioVideo.Checked = True Then
                sSQL &= ",1"
            Else
                sSQL &= ",0"
            End If
            If chbTTerrestre.Checked = True Then
                sSQL &= ",1"
            Else
                sSQL &= ",0"
            End If
            If chbTAereo.Checked = True Then
                sSQL &= ",1"
            Else
                sSQL &= ",0"
            End If
            If chbOtro.Checked = True Then
                sSQL &= ",1)"
            Else
                sSQL &= ",0)"
            End If

            cmd.CommandText = sSQL
            cmd.Parameters.Clear()
            ' Appending "" turns a Nothing e-mail into an empty string, so the parameter always
            ' has a value.
            cmd.Parameters.AddWithValue("@ageusr_email", strUsrEmail & "")
            Try
                ' ExecuteScalar also runs statements that return no rows; its result is ignored
                ' here and in the other writes.
                cmd.ExecuteScalar()
            Catch ex As Exception
                ' Releases the id so the form still treats the request as new.
                Clave = 0
                trn.Rollback()
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' The back-office copy is made only when the request is new, the agency is linked and
            ' the client has a back-office key. If DbBO returns Nothing here, the copy is skipped
            ' and the main save still commits.
            If bAgLigarBO = True And Len(strClaveBO) > 0 Then
                Dim cmdBOt As SqlCommand

                cnnBOt = DbBO()
                If Not cnnBOt Is Nothing Then
                    cmdBOt = New SqlCommand
                    cmdBOt.Connection = cnnBOt
                    ' The back-office copy stays uncommitted until the main transaction commits.
                    trnBO = cnnBOt.BeginTransaction
                    cmdBOt.Transaction = trnBO

                    Dim strMonedaBO As String = ""
                    Dim strProvId As String = ""
                    Dim strServId As String = ""

                    ' The default supplier and the first service flagged serv_cxs are read once
                    ' and then used on every line copied below.
                    sSQL = "SELECT TOP 1 prov_id FROM proveedor WHERE prov_default = 1"
                    cmdBOt.CommandText = sSQL
                    Try
                        strProvId = cmdBOt.ExecuteScalar
                    Catch ex As Exception
                        ' Closing cnnBOt rolls back its pending transaction, so anything already
                        ' sent to the back office is discarded along with the main work.
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    sSQL = "SELECT TOP 1 serv_id FROM servicio WHERE serv_cxs = 1"
                    cmdBOt.CommandText = sSQL
                    Try
                        strServId = cmdBOt.ExecuteScalar
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Conseguimos el ID de moneda de Backoffice
                    sSQL = "SELECT mon_id FROM moneda WHERE mon_id_universal = @mon_id_universal"
                    cmdBOt.CommandText = sSQL
                    cmdBOt.Parameters.Clear()
                    cmdBOt.Parameters.AddWithValue("@mon_id_universal", strMonedaUni & "")
                    Try
                        strMonedaBO = cmdBOt.ExecuteScalar
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Conseguimos el valor de clave de reservacion de backoffice
                    sSQL = "SELECT cte_clave_reservacion FROM cliente WHERE cte_id = @cte_id"
                    cmdBOt.CommandText = sSQL
                    cmdBOt.Parameters.Clear()
                    cmdBOt.Parameters.AddWithValue("@cte_id", strClaveBO & "")
                    Try
                        strCteClave = cmdBOt.ExecuteScalar
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Conseguimos el pais del cliente
                    sSQL = "SELECT cliente_pais FROM cliente WHERE cliente_id = @cliente_id"
                    ' These three lookups run on cmd, against the main database inside trn, while
                    ' the other reads in this block go to the back office. Each one re-adds
                    ' @cliente_id after Clear, because the shared command cannot hold the same
                    ' parameter name twice.
                    cmd.CommandText = sSQL
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@cliente_id", strCteId)
                    Try
                        strCtePais = cmd.ExecuteScalar
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Conseguimos el estado del cliente
                    sSQL = "SELECT cliente_estado FROM cliente WHERE cliente_id = @cliente_id"
                    cmd.CommandText = sSQL
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@cliente_id", strCteId)
                    Try
                        strCteEstado = cmd.ExecuteScalar
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Conseguimos la ciudad del cliente
                    sSQL = "SELECT cliente_ciudad FROM cliente WHERE cliente_id = @cliente_id"
                    cmd.CommandText = sSQL
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@cliente_id", strCteId)
                    Try
                        strCteCiudad = cmd.ExecuteScalar
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try


                    ' Si hay informacion que sincronizar a BackOffice
                    ' 1-. Sincronizo el encabezado de la solicitud de cobro
                    sSQL = "INSERT INTO [ant].[dbo].[solicitud_cobro]"
                    sSQL &= "([solcob_id] "
                    sSQL &= ",[suc_id] "
                    sSQL &= ",[solcob_fecha_captura] "
                    sSQL &= ",[solcob_dk] "
                    sSQL &= ",[solcob_evento] "
                    sSQL &= ",[mon_id] "
                    sSQL &= ",[solcob_tipo_cambio] "
                    sSQL &= ",[cte_id] "
                    sSQL &= ",[solcob_cte_razon_social] "
                    sSQL &= ",[solcob_cte_rfc] "
                    sSQL &= ",[solcob_cte_direccion] "
                    sSQL &= ",[solcob_solicitado_por] "
                    sSQL &= ",[usr_id] "
                    sSQL &= ",[solcob_motivo_cancelacion] "
                    sSQL &= ",[solcob_fecha_cancelacion] "
                    sSQL &= ",[solcob_usr_id_cancelacion] "
                    sSQL &= ",[solcob_fecha_actualizacion] "
                    sSQL &= ",[solcob_usr_id_actualizacion] "
                    sSQL &= ",[solcob_estatus] "
                    sSQL &= ",[solcob_motivo_rechazo] "
                    sSQL &= ",[cte_clave_reservacion] "
                    sSQL &= ",[con_id_titular] "
                    sSQL &= ",[con_id_auxiliar] "
                    sSQL &= ",[solcob_pctcom_tit] "
                    sSQL &= ",[solcob_pctcom_aux] "
                    sSQL &= ",[solpag_id] "
                    sSQL &= ",[solcob_no_facturar] "
                    sSQL &= ",[solcob_motivo_no_facturar] "
                    sSQL &= ",[solcob_orden_compra] "
                    sSQL &= ",[solcob_tipo_doc] "
                    sSQL &= ",[solcob_cte_calle] "
                    sSQL &= ",[solcob_cte_colonia] "
                    sSQL &= ",[solcob_cte_cp] "
                    sSQL &= ",[solcob_cte_delegacion] "
                    sSQL &= ",[solcob_cte_no_exterior] "
                    sSQL &= ",[solcob_cte_no_interior] "
                    sSQL &= ",[solcob_record] "
                    sSQL &= ",[cencos_id] "
                    sSQL &= ",[solcob_email] "
                    sSQL &= ",[solcob_pais] "
                    sSQL &= ",[solcob_estado] "
                    sSQL &= ",[solcob_ciudad]) "
                    sSQL &= "VALUES("
                    sSQL &= Clave
                    sSQL &= ",'1'" ' suc_id
                    sSQL &= ",'" & Format(dtFechaCaptura.Value, "yyyyMMdd") & "'"
                    sSQL &= ",'" & SqlTexto(txtDK.Text) & "'"
                    sSQL &= ",'" & SqlTexto(txtNombreEvento.Text) & "'"
                    ' Values from the lookups go in as parameters, and & "" turns a missing result
                    ' into an empty string.
                    sSQL &= ",@mon_id"
                    If IsNumeric(txtTipoCambio.Text) = True Then
                        sSQL &= "," & CDbl(txtTipoCambio.Text)
                    Else
                        sSQL &= ",1"
                    End If
                    sSQL &= ",@cte_id"
                    sSQL &= ",'" & SqlTexto(txtCteRS.Text) & "'"
                    sSQL &= ",'" & SqlTexto(txtRFCCte.Text) & "'"
                    sSQL &= ",''"
                    sSQL &= ",'" & SqlTexto(txtCapturadaPor.Text) & "'"
                    sSQL &= ",@usr_id"
                    sSQL &= ",''"
                    sSQL &= ",NULL"
                    sSQL &= ",NULL"
                    sSQL &= ",'" & Format(Now(), "yyyyMMdd") & "'"
                    sSQL &= ",@usr_id"
                    sSQL &= ",1"
                    sSQL &= ",''"
                    sSQL &= ",@cte_clave_reservacion"
                    sSQL &= ",''"
                    sSQL &= ",''"
                    sSQL &= ",0"
                    sSQL &= ",0"
                    sSQL &= ",0"
                    sSQL &= ",0"
                    sSQL &= ",''"
                    sSQL &= ",''"
                    ' The back-office type codes differ from the main ones: Factura and
                    ' DocumentoServicio both map to 1, NotaCredito to 2 and FacturaCom to 3.
                    If rbFactura.Checked = True Then
                        sSQL &= ",1"
                    ElseIf rbDocumentoServicio.Checked = True Then
                        sSQL &= ",1"
                    ElseIf rbNotaCredito.Checked = True Then
                        sSQL &= ",2"
                    ElseIf rbFacturaCom.Checked = True Then
                        sSQL &= ",3"
                    End If
                    sSQL &= ",'" & SqlTexto(txtCteCalle.Text) & "'"
                    sSQL &= ",'" & SqlTexto(txtCteCol.Text) & "'"
                    sSQL &= ",'" & SqlTexto(txtCteCP.Text) & "'"
                    sSQL &= ",'" & SqlTexto(txtCteMun.Text) & "'"
                    sSQL &= ",'" & SqlTexto(txtCteNoExt.Text) & "'"
                    sSQL &= ",'" & SqlTexto(txtCteNoInt.Text) & "'"
                    sSQL &= ",''"
                    sSQL &= ",@cencos_id"
                    sSQL &= ",''"
                    ' Country, state and city come from the main client record read above.
                    sSQL &= ",'" & SqlTexto(strCtePais) & "'"
                    sSQL &= ",'" & SqlTexto(strCteEstado) & "'"
                    sSQL &= ",'" & SqlTexto(strCteCiudad) & "')"
                    cmdBOt.CommandText = sSQL
                    cmdBOt.Parameters.Clear()
                    cmdBOt.Parameters.AddWithValue("@mon_id", strMonedaBO & "")
                    cmdBOt.Parameters.AddWithValue("@cte_id", strClaveBO & "")
                    ' The back-office user id and cost center come from form-level values, each
                    ' with & "" so an unset one is sent as an empty string.
                    cmdBOt.Parameters.AddWithValue("@usr_id", strUsrIdBO & "")
                    cmdBOt.Parameters.AddWithValue("@cte_clave_reservacion", strCteClave & "")
                    cmdBOt.Parameters.AddWithValue("@cencos_id", strUsrCentroCostoId & "")
                    Try
                        cmdBOt.ExecuteScalar()
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Primero que nada, borro lo que se tenga en BO de esta solicitud
                    sSQL = "DELETE FROM solicitud_cobro_impuesto WHERE solcob_id = " & Clave
                    cmdBOt.CommandText = sSQL
                    Try
                        cmdBOt.ExecuteScalar()
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    sSQL = "DELETE FROM solicitud_cobro_servicio WHERE solcob_id = " & Clave
                    cmdBOt.CommandText = sSQL
                    Try
                        cmdBOt.ExecuteScalar()
                    Catch ex As Exception
                        trn.Rollback()
                        cnnBOt.Close()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Ahora sí, los servicios y los impuestos
                    Dim intFilas As Integer
                    ' Amounts in the other currency are divided by this rate. A missing,
                    ' non-numeric or zero rate becomes 1, so the division never fails and those
                    ' amounts equal the originals.
                    Dim dblTipoCambio As Double = 1
                    If IsNumeric(txtTipoCambio.Text) = True AndAlso CDbl(txtTipoCambio.Text) <> 0 Then
                        dblTipoCambio = CDbl(txtTipoCambio.Text)
                    End If
                    intFilas = 0
                    intConta = 0
                    ' Row 0 is the header. Rows with an empty Concepto are skipped, and intFilas
                    ' counts only the rows kept, so line ids stay consecutive: with rows 1 to 3
                    ' and row 2 blank, the lines are numbered 1 and 2.
                    For i = 1 To fgServ.Rows.Count - 1
                        If Len(fgServ.GetDataDisplay(i, 0) & "") > 0 Then
                            intFilas = intFilas + 1
                            sSQL = "INSERT INTO [ant].[dbo].[solicitud_cobro_servicio] "
                            sSQL &= "([solcob_id] "
                            sSQL &= ",[solcobserv_id] "
                            sSQL &= ",[prov_id] "
                            sSQL &= ",[serv_id] "
                            sSQL &= ",[solcobserv_pasajero] "
                            sSQL &= ",[solcobserv_concepto] "
                            sSQL &= ",[fv_numero] "
                            sSQL &= ",[solcobserv_incluir_fecha] "
                            sSQL &= ",[solcobserv_entrada] "
                            sSQL &= ",[solcobserv_salida] "
                            sSQL &= ",[solcobserv_tarifa] "
                            sSQL &= ",[solcobserv_tarifa_extranjero] "
                            sSQL &= ",[solcobserv_impuestos] "
                            sSQL &= ",[solcobserv_impuestos_extranjero] "
                            sSQL &= ",[solcobserv_costo] "
                            sSQL &= ",[mon_id_costo] "
                            sSQL &= ",[solcobserv_intnal]) "
                            sSQL &= "VALUES("
                            sSQL &= Clave
                            sSQL &= "," & intFilas
                            sSQL &= ",@prov_id"
                            sSQL &= ",@serv_id"
                            sSQL &= ",''"
                            sSQL &= ",'" & SqlTexto(fgServ.GetDataDisplay(i, 0)) & "'"
                            sSQL &= ",0"
                            sSQL &= ",0"
                            ' Entry and exit dates are both set to today.
                            sSQL &= ",'" & Format(Now(), "yyyyMMdd") & "'"
                            sSQL &= ",'" & Format(Now(), "yyyyMMdd") & "'"
                            sSQL &= ",@tarifa"
                            ' Tarifa is also sent divided by the rate; Tarifa 1000 at rate 20
                            ' gives 50. @tarifa keeps the undivided grid value.
                            sSQL &= "," & CDbl(fgServ.GetData(i, 1)) / dblTipoCambio
                            ' The taxes of a line are I.V.A. plus Otros; Servicio and I.S.H. are
                            ' not sent. With I.V.A. 160, Otros 5 and rate 20, this gives 165, and
                            ' 8.25 in the converted column.
                            sSQL &= "," & (CDbl(fgServ.GetData(i, 3)) + CDbl(fgServ.GetData(i, 8)))
                            sSQL &= "," & (CDbl(fgServ.GetData(i, 3)) + CDbl(fgServ.GetData(i, 8))) / dblTipoCambio
                            sSQL &= ",0"
                            sSQL &= ",@mon_id"
                            sSQL &= ",'N')"
                            cmdBOt.CommandText = sSQL
                            cmdBOt.Parameters.Clear()
                            cmdBOt.Parameters.AddWithValue("@prov_id", strProvId & "")
                            cmdBOt.Parameters.AddWithValue("@serv_id", strServId & "")
                            cmdBOt.Parameters.AddWithValue("@tarifa", fgServ.GetData(i, 1))
                            cmdBOt.Parameters.AddWithValue("@mon_id", strMonedaBO & "")
                            Try
                                cmdBOt.ExecuteScalar()
                            Catch ex As Exception
                                trn.Rollback()
                                cnnBOt.Close()
                                cnn.Close()
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End Try
                            ' Aquí van los impuestos que vienen de cada renglon (IVA y otros impuestos)
                            Dim strIVA_BO As String = ""
                            Dim strOtrosImp_BO As String = ""

                            ' Sacamos los dos impuestos
                            sSQL = "SELECT eribo_iva FROM telrovik_relacion_impuesto_backoffice"
                            cmd.CommandText = sSQL
                            Try
                                strIVA_BO = cmd.ExecuteScalar
                            Catch ex As Exception
                                trn.Rollback()
                                cnnBOt.Close()
                                cnn.Close()
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End Try

                            sSQL = "SELECT eribo_oi FROM telrovik_relacion_impuesto_backoffice"
                            cmd.CommandText = sSQL
                            Try
                                strOtrosImp_BO = cmd.ExecuteScalar
                            Catch ex As Exception
                                trn.Rollback()
                                cnnBOt.Close()
                                cnn.Close()
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End Try

                            ' Generamos la sentencia para insertar el IVA de este servicio
                            sSQL = "INSERT INTO [ant].[dbo].[solicitud_cobro_impuesto] "
                            sSQL &= "([solcob_id] "
                            sSQL &= ",[solcobserv_id] "
                            sSQL &= ",[solcobimp_id] "
                            sSQL &= ",[imp_id] "
                            sSQL &= ",[solcobimp_monto] "
                            sSQL &= ",[solcobimp_monto_extranjero]) "
                            sSQL &= "VALUES("
                            sSQL &= Clave
                            sSQL &= "," & intFilas
                            sSQL &= ",1"
                            sSQL &= ",@imp_id"
                            sSQL &= ",@monto"
                            sSQL &= "," & CDbl(fgServ.GetData(i, 3)) / dblTipoCambio
                            sSQL &= ")"
                            cmdBOt.CommandText = sSQL
                            cmdBOt.Parameters.Clear()
                            cmdBOt.Parameters.AddWithValue("@imp_id", strIVA_BO & "")
                            cmdBOt.Parameters.AddWithValue("@monto", fgServ.GetData(i, 3))
                            Try
                                cmdBOt.ExecuteScalar()
                            Catch ex As Exception
                                trn.Rollback()
                                cnnBOt.Close()
                                cnn.Close()
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End Try

                            ' y ahora creamos los otros impuestos
                            sSQL = "INSERT INTO [ant].[dbo].[solicitud_cobro_impuesto] "
                            sSQL &= "([solcob_id] "
                            sSQL &= ",[solcobserv_id] "
                            sSQL &= ",[solcobimp_id] "
                            sSQL &= ",[imp_id] "
                            sSQL &= ",[solcobimp_monto] "
                            sSQL &= ",[solcobimp_monto_extranjero]) "
                            sSQL &= "VALUES("
                            sSQL &= Clave
                            sSQL &= "," & intFilas
                            sSQL &= ",2"
                            sSQL &= ",@imp_id"
                            sSQL &= ",@monto"
                            sSQL &= "," & CDbl(fgServ.GetData(i, 8)) / dblTipoCambio
                            sSQL &= ")"
                            cmdBOt.CommandText = sSQL
                            cmdBOt.Parameters.Clear()
                            cmdBOt.Parameters.AddWithValue("@imp_id", strOtrosImp_BO & "")
                            cmdBOt.Parameters.AddWithValue("@monto", fgServ.GetData(i, 8))
                            Try
                                cmdBOt.ExecuteScalar()
                            Catch ex As Exception
                                trn.Rollback()
                                cnnBOt.Close()
                                cnn.Close()
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End Try
                        End If
                    Next
                End If
            End If      ' termina la vinculación
        Else
            ' An existing request keeps its id. Only its header is updated here, and nothing is
            ' sent to the back office on this path.
            bEsNuevo = False
            strActividad = "ACTUALIZACION DE LA SOLICITUD"

            sSQL = "UPDATE [corponline].[dbo].[telrovik_agencia_solicitud_cobro] "
            sSQL &= "SET "
            sSQL &= "[cliente_id] = " & CStr(cmbCliente.SelectedValue)
            sSQL &= ",[cliente_razon_social] = '" & SqlTexto(txtCteRS.Text) & "'"
            sSQL &= ",[cliente_rfc] = '" & SqlTexto(txtRFCCte.Text) & "'"
            sSQL &= ",[cliente_calle] = '" & SqlTexto(txtCteCalle.Text) & "'"
            sSQL &= ",[cliente_no_ext] = '" & SqlTexto(txtCteNoExt.Text) & "'"
            sSQL &= ",[cliente_no_int] = '" & SqlTexto(txtCteNoInt.Text) & "'"
            sSQL &= ",[cliente_colonia] = '" & SqlTexto(txtCteCol.Text) & "'"
            sSQL &= ",[cliente_municipio] = '" & SqlTexto(txtCteMun.Text) & "'"
            sSQL &= ",[cliente_cp] = '" & SqlTexto(txtCteCP.Text) & "'"
            If rbFactura.Checked = True Then
                sSQL &= ",[solcob_tipo_documento] = 1"
            ElseIf rbDocumentoServicio.Checked = True Then
                sSQL &= ",[solcob_tipo_documento] = 2"
            ElseIf rbNotaCredito.Checked = True Then
                sSQL &= ",[solcob_tipo_documento] = 3"
            ElseIf rbFacturaCom.Checked = True Then
                sSQL &= ",[solcob_tipo_documento] = 4"
            End If
            sSQL &= ",[mon_id] = " & CStr(cmbMoneda.SelectedValue)
            If IsNumeric(txtTipoCambio.Text) = True Then
                sSQL &= ",[solcob_tipo_cambio] = " & CDbl(txtTipoCambio.Text)
            Else
                sSQL &= ",[solcob_tipo_cambio] = 1"
            End If
            ' On this path observations are quoted with SqlTexto, while the contact fields still
            ' replace quotes with an acute accent.
            sSQL &= ",[solcob_observaciones] = '" & SqlTexto(txtObservaciones.Text) & "' "
            sSQL &= ",[solcob_cliente_enviarmail_a] = '" & Replace(txtContacto.Text, "'", "´") & "'"
            sSQL &= ",[solcob_cliente_mail] = '" & Replace(txtMailContacto.Text, "'", "´") & "'"
            sSQL &= ",[solcob_comdesc_pago] = " & CInt(chbConDescPago.Checked)
            sSQL &= ",[tc_id] = " & cmbClasificacionCobro.SelectedValue.ToString
            If chbHospedaje.Checked = True Then
                sSQL &= ",[solcob_hospedaje] = 1"
            Else
                sSQL &= ",[solcob_hospedaje] = 0"
            End If
            If chbAlimentos.Checked = True Then
                sSQL &= ",[solcob_alimento] = 1"
            Else
                sSQL &= ",[solcob_alimento] = 0"
            End If
            If chbSesion.Checked = True Then
                sSQL &= ",[solcob_sesion] = 1"
            Else
                sSQL &= ",[solcob_sesion] = 0"
            End If
            If chbAudioVideo.Checked = True Then
                sSQL &= ",[solcob_audiovideo] = 1"
            Else
                sSQL &= ",[solcob_audiovideo] = 0"
            End If
            If chbTTerrestre.Checked = True Then
                sSQL &= ",[solcob_tterrestre] = 1"
            Else
                sSQL &= ",[solcob_tterrestre] = 0"
            End If
            If chbTAereo.Checked = True Then
                sSQL &= ",[solcob_taereo] = 1"
            Else
                sSQL &= ",[solcob_taereo] = 0"
            End If
            If chbOtro.Checked = True Then
                sSQL &= ",[solcob_otro] = 1 "
            Else
                sSQL &= ",[solcob_otro] = 0 "
            End If
            sSQL &= "WHERE "
            sSQL &= "[agencia_id] = " & dblAgSel & " AND "
            sSQL &= "[evento_id] = " & dblEveId & " AND "
            sSQL &= "[cot_id] = " & dblCotId & " AND "
            ' The WHERE uses the same four keys the insert wrote, so it targets the row for this
            ' request.
            sSQL &= "[solcob_id] = " & Clave
            cmd.CommandText = sSQL
            Try
                cmd.ExecuteScalar()
            Catch ex As Exception
                trn.Rollback()
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' borra desglose de servicios e impuestos
        sSQL = "DELETE FROM telrovik_agencia_solicitud_cobro_desglose WHERE "
        sSQL &= "[agencia_id] = " & dblAgSel & " AND "
        sSQL &= "[evento_id] = " & dblEveId & " AND "
        sSQL &= "[cot_id] = " & dblCotId & " AND "
        sSQL &= "[solcob_id] = " & Clave
        cmd.CommandText = sSQL
        Try
            cmd.ExecuteScalar()
        Catch ex As Exception
            ' On failure the back-office connection, if one was opened, is closed as well, which
            ' discards its uncommitted copy.
            If bEsNuevo = True Then Clave = 0
            If Not cnnBOt Is Nothing Then cnnBOt.Close()
            trn.Rollback()
            cnn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        intConta = 0
        Dim intFilas2 As Integer
        intFilas2 = 0
        ' Uses the same numbering rule as the back-office lines: blank Concepto rows are skipped,
        ' and solcobdes_id counts from 1 over the rest.
        For i = 1 To fgServ.Rows.Count - 1
            If Len(fgServ.GetDataDisplay(i, 0) & "") > 0 Then
                intFilas2 = intFilas2 + 1
                sSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_solicitud_cobro_desglose]"
                sSQL &= "([agencia_id]"
                sSQL &= ",[evento_id]"
                sSQL &= ",[cot_id]"
                sSQL &= ",[solcob_id]"
                sSQL &= ",[solcobdes_id]"
                sSQL &= ",[solcobdes_concepto]"
                sSQL &= ",[solcobdes_tarifa]"
                sSQL &= ",[solcobdes_pct_iva]"
                sSQL &= ",[solcobdes_iva]"
                sSQL &= ",[solcobdes_pct_serv]"
                sSQL &= ",[solcobdes_servicio]"
                sSQL &= ",[solcobdes_pct_ish]"
                sSQL &= ",[solcobdes_ish]"
                sSQL &= ",[solcobdes_otros_impuestos]"
                sSQL &= ",[solcobdes_total]) "
                sSQL &= "VALUES("
                sSQL &= dblAgSel
                sSQL &= "," & dblEveId
                sSQL &= "," & dblCotId
                sSQL &= "," & Clave
                sSQL &= "," & intFilas2
                ' Appending "" turns an empty cell into an empty string before it is quoted.
                sSQL &= ",'" & SqlTexto(fgServ.GetData(i, 0) & "") & "'"
                sSQL &= ",@tarifa"
                sSQL &= ",@pct_iva"
                sSQL &= ",@iva"
                sSQL &= ",@pct_serv"
                sSQL &= ",@servicio"
                sSQL &= ",@pct_ish"
                sSQL &= ",@ish"
                sSQL &= ",@otros_impuestos"
                sSQL &= ",@total"
                sSQL &= ")"
                cmd.CommandText = sSQL
                cmd.Parameters.Clear()
                ' Cell values go in as parameters just as the grid holds them. ConfiguraDesglose
                ' types columns 1 to 9 as Double, and AddServ, InsServ and CalculaTotal fill them
                ' with numbers.
                cmd.Parameters.AddWithValue("@tarifa", fgServ.GetData(i, 1))
                cmd.Parameters.AddWithValue("@pct_iva", fgServ.GetData(i, 2))
                cmd.Parameters.AddWithValue("@iva", fgServ.GetData(i, 3))
                cmd.Parameters.AddWithValue("@pct_serv", fgServ.GetData(i, 4))
                cmd.Parameters.AddWithValue("@servicio", fgServ.GetData(i, 5))
                cmd.Parameters.AddWithValue("@pct_ish", fgServ.GetData(i, 6))
                cmd.Parameters.AddWithValue("@ish", fgServ.GetData(i, 7))
                cmd.Parameters.AddWithValue("@otros_impuestos", fgServ.GetData(i, 8))
                cmd.Parameters.AddWithValue("@total", fgServ.GetData(i, 9))
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    If bEsNuevo = True Then Clave = 0
                    If Not cnnBOt Is Nothing Then cnnBOt.Close()
                    trn.Rollback()
                    cnn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If
        Next

        ' Adds one log entry per save, with the creation or update text chosen above.
        ' ActualizaBitacora later lists these entries newest first.
        sSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_solicitud_cobro_bitacora]"
        sSQL &= "([agencia_id]"
        sSQL &= ",[evento_id]"
        sSQL &= ",[cot_id]"
        sSQL &= ",[solcob_id]"
        sSQL &= ",[ageusr_email]"
        sSQL &= ",[solcobbit_fecha]"
        sSQL &= ",[solcobbit_descripcion]) "
        sSQL &= "VALUES("
        sSQL &= dblAgSel
        sSQL &= "," & dblEveId
        sSQL &= "," & dblCotId
        sSQL &= "," & Clave
        sSQL &= ",@ageusr_email"
        ' The timestamp uses the yyyyMMdd HH:mm:ss form, which SQL Server parses the same way
        ' whatever the date settings.
        sSQL &= ",'" & Format(Now(), "yyyyMMdd HH:mm:ss") & "'"
        sSQL &= ",'" & strActividad & "')"
        cmd.CommandText = sSQL
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@ageusr_email", strUsrEmail & "")
        Try
            cmd.ExecuteScalar()
        Catch ex As Exception
            If bEsNuevo = True Then Clave = 0
            If Not cnnBOt Is Nothing Then cnnBOt.Close()
            trn.Rollback()
            cnn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        Catch ex As Exception
            ' Last-resort handler for errors that no inner Catch took.
            If bEsNuevo = True Then Clave = 0
            ' A SqlTransaction's Connection becomes Nothing once it has been committed or rolled
            ' back, so this avoids a second rollback.
            If Not trn.Connection Is Nothing Then trn.Rollback()
            cnn.Close()
            If Not cnnBOt Is Nothing Then cnnBOt.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Commitear y salir
        trn.Commit()
        cnn.Close()
        If Not trnBO Is Nothing Then
            trnBO.Commit()
            cnnBOt.Close()
        End If

        If bEsNuevo = True Then
            ' Only a new request needs its id shown.
            txtIdSolicitud.Text = Clave
        End If

        ' The report is rebuilt with the saved Clave, so the printable request shows what was just
        ' stored.
        GeneraFormato()

        MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
End Class
