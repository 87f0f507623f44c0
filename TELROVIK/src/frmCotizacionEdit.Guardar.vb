Imports C1.Win.C1InputPanel
Imports System.Data.SqlClient

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the form, then writes the quote header, one log row and every service row in a
    ''' single transaction, committing only after the last insert succeeds. When the quote already
    ''' exists and no rows in the payment-request or charge-request tables point to it, the user may
    ''' save it under the next inciso. That path inserts a new quote row with a fresh cot_id instead
    ''' of updating the old one. Any failed statement rolls everything back, closes the connection
    ''' and, on most paths, restores Clave to the value it had on entry.
    ''' </summary>
    Private Sub Guardar()
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim strCons As String
        Dim dblId As Double
        Dim i As Integer
        Dim intInciso As Integer
        Dim strBitacora As String
        Dim trn As SqlTransaction
        Dim InciAnt As Integer
        Dim InciSig As Integer
        Dim bCambioInc As Boolean

        ' A location is required before anything else runs, because its SelectedValue is written
        ' to sede_id in both the insert and the update below; focus returns to the combo so the
        ' user can pick one.
        If cmbLugar.SelectedValue Is Nothing Then
            MessageBox.Show("Necesita especificar el lugar donde se llevará acabo el evento.", "FALTA ESPECIFICAR LUGAR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cmbLugar.Focus()
            Exit Sub
        End If

        ' All seven service grids are checked for a service in column 2 before a connection is
        ' opened, so a missing service never leaves a half-built transaction. Each loop starts at
        ' 1, so row 0 is never read, and the row number in the message is that same index.
        For i = 1 To fgHosp.Rows.Count - 1
            If fgHosp.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de hospedaje en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next
        ' Same check for the food grid; the first empty row found in any grid stops the save, and
        ' later grids are not examined.
        For i = 1 To fgAlim.Rows.Count - 1
            If fgAlim.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de alimentos en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next
        ' Same service check for the session grid.
        For i = 1 To fgSsn.Rows.Count - 1
            If fgSsn.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de sesión en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next
        ' Same service check for the audio/video grid.
        For i = 1 To fgAV.Rows.Count - 1
            If fgAV.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de audio/video en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next
        ' Same service check for the ground transport grid.
        For i = 1 To fgTT.Rows.Count - 1
            If fgTT.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de trasnporte terrestre en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next
        ' Same service check for the air transport grid.
        For i = 1 To fgTA.Rows.Count - 1
            If fgTA.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de trasnporte aéreo en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next
        ' Same service check for the "other" grid, the last one checked before any database work
        ' begins.
        For i = 1 To fgOtr.Rows.Count - 1
            If fgOtr.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de otros en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next

        ' When the helper returns Nothing, the whole save is skipped without a message, and
        ' nothing after this test runs.
        cn = modTELROVIK.DbConn()
        If cn IsNot Nothing Then
            ' Every statement from here to the commit runs inside this transaction, so the quote,
            ' its log row and all its services are stored together or not at all.
            trn = cn.BeginTransaction

            ' One command object is reused for every statement. It must carry the transaction,
            ' because SqlClient refuses to run a command on a connection that has a pending local
            ' transaction unless the command is enlisted in it.
            cmd = New SqlCommand
            cmd.Connection = cn
            cmd.Transaction = trn
            strCons = ""
            ' dblId keeps the quote key as it was on entry. Later branches set Clave to 0 or to a
            ' newly generated key, and each error handler copies dblId back so the form still
            ' points at the original quote after a rollback.
            dblId = Clave
            strBitacora = ""

            ' bCambioInc becomes True only when an approved quote is moved to a new inciso; the
            ' insert below then copies txtDK into the new row instead of leaving cot_dk empty.
            bCambioInc = False
            ' A nonzero Clave means the quote already exists, and this branch decides between
            ' updating it in place and saving it as the next inciso. Zero means a brand-new quote.
            If Clave <> 0 Then

                ' The text box value is converted implicitly, so "03" becomes 3; this number is
                ' incremented when a new inciso is generated.
                intInciso = txtInciso.Text

                ' Counts the rows in the payment-request table tied to this agency, event and
                ' quote. A nonzero count blocks the offer to create a new inciso.
                strCons = "SELECT COUNT(*) FROM telrovik_agencia_solicitud_pago WHERE "
                strCons &= "agencia_id = " & dblAgSel & " AND "
                strCons &= "evento_id = " & dblEveId & " AND "
                strCons &= "cot_id = " & Clave
                cmd.CommandText = strCons
                ' COUNT(*) always returns one number, so the result can be assigned directly; the
                ' checks that follow only reset it to 0.
                InciAnt = cmd.ExecuteScalar
                If IsDBNull(InciAnt) Then
                    InciAnt = 0
                ElseIf IsNothing(InciAnt) Then
                    InciAnt = 0
                End If

                ' Same count against the charge-request table; the new-inciso offer appears only
                ' when both counts are zero.
                strCons = "SELECT COUNT(*) FROM telrovik_agencia_solicitud_cobro WHERE "
                strCons &= "agencia_id = " & dblAgSel & " AND "
                strCons &= "evento_id = " & dblEveId & " AND "
                strCons &= "cot_id = " & Clave
                cmd.CommandText = strCons
                InciSig = cmd.ExecuteScalar
                If IsDBNull(InciSig) Then
                    InciSig = 0
                ElseIf IsNothing(InciSig) Then
                    InciSig = 0
                End If

                ' Both counts are zero here: for example, a quote with no payment or charge
                ' requests reaches the prompt, while a single payment request skips straight to an
                ' in-place update.
                If InciAnt = 0 And InciSig = 0 Then
                    If MessageBox.Show("Desea guardar la cotización con el inciso siguiente?", "CAMBIAR INCISO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ' For an approved quote the old inciso must lose its approval and its DK,
                        ' so the user gets a second confirmation before anything is written.
                        If chbAprobada.Checked Then

                            If MessageBox.Show("Si cambia de inciso, el inciso anterior se pasará a NO aprobado y el DK pasará al nuevo inciso. Desea continuar?", "CAMBIO INCISO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                                ' Marks the current quote row with cot_estatus 1, the state the
                                ' prompt calls not approved, and blanks its cot_dk. This runs
                                ' inside the transaction, so a later failure undoes it along with
                                ' everything else.
                                strCons = "UPDATE [corponline].[dbo].[telrovik_agencia_evento_cotizacion]"
                                strCons &= "SET "
                                strCons &= "[cot_estatus] = 1"
                                strCons &= ",[cot_dk] = '' "
                                strCons &= "WHERE "
                                strCons &= "agencia_id = " & dblAgSel & " AND "
                                strCons &= "evento_id = " & dblEveId & " AND "
                                strCons &= "cot_id = " & Clave
                                cmd.CommandText = strCons
                                Try
                                    cmd.ExecuteScalar()
                                Catch ex As Exception
                                    trn.Rollback()
                                    cn.Close()
                                    Clave = dblId
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit Sub
                                End Try
                                ' From here the insert path copies txtDK into the new inciso,
                                ' moving the DK from the old row to the new one.
                                bCambioInc = True

                                ' The new inciso is the old one plus one, so inciso 3 is saved as
                                ' 4 and later shown as "04".
                                intInciso = intInciso + 1
                                ' The file reference for the new row comes from the text box, and
                                ' after the commit it is written back to the same box.
                                strReferencia = txtFileCotizacion.Text
                                ' The capture date shown on the form is reset to the current
                                ' moment; the insert formats this control's value into cot_fecha.
                                dtFechaCaptura.Value = Now()

                                ' Setting Clave to 0 sends execution into the insert branch below,
                                ' which generates a new cot_id instead of updating the old row.
                                Clave = 0

                                strBitacora = "GENERA EL INCISO " & intInciso
                            Else
                                ' The user declined to move the DK. Only the two count queries
                                ' have run on this transaction, so rolling back and closing
                                ' abandons the save with no changes.
                                trn.Rollback()
                                cn.Close()
                                Exit Sub
                            End If
                        Else
                            ' A quote that is not approved moves to the next inciso without
                            ' touching the old row; its status and DK stay as stored.
                            intInciso = intInciso + 1
                            strReferencia = txtFileCotizacion.Text
                            dtFechaCaptura.Value = Now()

                            Clave = 0

                            strBitacora = "GENERA EL INCISO " & intInciso
                        End If
                    Else
                        ' The user chose to keep the current inciso, so the quote is updated in
                        ' place with the number already shown.
                        intInciso = txtInciso.Text

                        ' bDesaprobar only chooses the log text here; status changes on the update
                        ' path depend on chbAprobada.
                        If bDesaprobar Then
                            strBitacora = "ACTUALIZA LA COTIZACION (CAMBIA A NO APROBADA)"
                        Else
                            strBitacora = "ACTUALIZA LA COTIZACION"
                        End If
                    End If
                Else
                    ' The quote has payment or charge requests, so it is always updated in place
                    ' and no new-inciso prompt is shown.
                    intInciso = txtInciso.Text

                    If bDesaprobar Then
                        strBitacora = "ACTUALIZA LA COTIZACION (CAMBIA A NO APROBADA)"
                    Else
                        strBitacora = "ACTUALIZA LA COTIZACION"
                    End If
                End If

            Else
                ' A brand-new quote always starts at inciso 1, and its file reference comes from
                ' the text box.
                strReferencia = txtFileCotizacion.Text
                intInciso = 1

                strBitacora = "CREACION"
            End If

            ' Reached both for a brand-new quote and for a new inciso, since both leave Clave at
            ' 0.
            If Clave = 0 Then
                ' The next key is the highest cot_id for the agency plus one, across all of its
                ' events. For example, if the agency's highest key is 41 the new one is 42, and an
                ' agency with no quotes gets ISNULL(NULL, 0) + 1 = 1. The query runs inside the
                ' transaction, and on success the new key stays in Clave.
                strCons = "SELECT ISNULL(MAX(cot_id), 0) + 1 FROM telrovik_agencia_evento_cotizacion WHERE agencia_id = " & dblAgSel
                cmd.CommandText = strCons
                Try
                    Clave = cmd.ExecuteScalar
                Catch ex As Exception
                    trn.Rollback()
                    cn.Close()
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' Clearing the parameters restarts AgregaParametro's numbering at @p0, so this
                ' statement's placeholders match only the values it adds.
                cmd.Parameters.Clear()
                strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion]"
                strCons &= "([agencia_id]"
                strCons &= ",[evento_id]"
                strCons &= ",[cot_id]"
                strCons &= ",[cot_file]"
                strCons &= ",[cot_inciso]"
                strCons &= ",[cot_fecha]"
                strCons &= ",[cliente_id]"
                strCons &= ",[evesede_id]"
                strCons &= ",[sede_id]"
                strCons &= ",[cot_nombre_evento]"
                strCons &= ",[cot_fecha_inicia]"
                strCons &= ",[cot_fecha_termina]"
                strCons &= ",[cot_fecha_limaprob]"
                strCons &= ",[cot_asiste_invitados]"
                strCons &= ",[cot_asiste_staffagencia]"
                strCons &= ",[cot_asiste_staffcliente]"
                strCons &= ",[cot_orden_compra]"
                strCons &= ",[cot_pct_mgnt_fee]"
                strCons &= ",[cot_pct_servicio]"
                strCons &= ",[cot_pct_iva]"
                strCons &= ",[cot_pct_ish]"
                strCons &= ",[cot_observaciones]"
                strCons &= ",[ageusr_email]"
                strCons &= ",[cot_dk]"

                ' Up to five extra data columns are listed only while their combos are visible.
                ' The VALUES part repeats the same five visibility tests in the same order,
                ' because columns and values pair up by position.
                If cmbDatoAd1.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_1]"
                End If
                If cmbDatoAd2.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_2]"
                End If
                If cmbDatoAd3.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_3]"
                End If
                If cmbDatoAd4.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_4]"
                End If
                If cmbDatoAd5.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_5]"
                End If

                strCons &= ",[cot_estatus]"
                strCons &= ",[cot_econline]"
                strCons &= ",[cot_titulo_anexo]) "
                strCons &= "VALUES("
                ' Agency, event and quote keys are written into the text as numbers, not as
                ' parameters, and they match the WHERE clauses used elsewhere in this method.
                strCons &= dblAgSel
                strCons &= "," & dblEveId
                strCons &= "," & Clave
                ' Doubling each apostrophe keeps text inside its SQL literal; for example, it's is
                ' sent as 'it''s'.
                strCons &= ",'" & Replace(strReferencia, "'", "''") & "'"
                strCons &= "," & intInciso
                ' Dates are sent as eight digits with no separators, a form SQL Server reads the
                ' same way under any language setting.
                strCons &= ",'" & Format(dtFechaCaptura.Value, "yyyyMMdd") & "'"
                ' Each combo value becomes a parameter whose generated name, such as @p0, is
                ' placed in the text. In this statement the client is @p0, the venue @p1 and the
                ' location @p2.
                strCons &= "," & AgregaParametro(cmd, cmbSubCliente.SelectedValue)
                strCons &= "," & AgregaParametro(cmd, cmbSede.SelectedValue)
                strCons &= "," & AgregaParametro(cmd, cmbLugar.SelectedValue)
                strCons &= ",'" & Replace(txtSubEvento.Text, "'", "''") & "'"
                strCons &= ",'" & Format(dtFechaInicia.Value, "yyyyMMdd") & "'"
                strCons &= ",'" & Format(dtFechaTermina.Value, "yyyyMMdd") & "'"
                strCons &= ",'" & Format(dtFechaLimAprob.Value, "yyyyMMdd") & "'"
                ' CInt of a Boolean gives -1 for True and 0 for False, so these attendance columns
                ' receive -1 when checked.
                strCons &= "," & CInt(chbInvitados.Checked)
                strCons &= "," & CInt(chbStaffAgencia.Checked)
                strCons &= "," & CInt(chbStaffCliente.Checked)
                strCons &= ",'" & Replace(txtOrdenCompra.Text, "'", "''") & "'"

                ' Only numeric text becomes a parameter; blank or non-numeric text is written as a
                ' literal 0. For example, "15" becomes the next parameter (@p3 if it is the first
                ' numeric percentage), while "abc" adds no parameter and writes 0.
                If IsNumeric(txtPctMFee.Text) Then
                    strCons &= "," & AgregaParametro(cmd, CDbl(txtPctMFee.Text))
                Else
                    strCons &= ",0"
                End If
                If IsNumeric(txtPctServicio.Text) Then
                    strCons &= "," & AgregaParametro(cmd, CDbl(txtPctServicio.Text))
                Else
                    strCons &= ",0"
                End If
                If IsNumeric(txtPctIva.Text) Then
                    strCons &= "," & AgregaParametro(cmd, CDbl(txtPctIva.Text))
                Else
                    strCons &= ",0"
                End If
                If IsNumeric(txtPctIsh.Text) Then
                    strCons &= "," & AgregaParametro(cmd, CDbl(txtPctIsh.Text))
                Else
                    strCons &= ",0"
                End If

                ' The observations editor's content is stored as its XML string, with apostrophes
                ' doubled like every other inlined text.
                strCons &= ",'" & Replace(c1eObservaciones.SaveXml, "'", "''") & "'"
                ' Concatenating with an empty string turns a Nothing e-mail into "", so the
                ' parameter always holds a String.
                strCons &= "," & AgregaParametro(cmd, "" & strUsrEmail)
                ' Only when an approved quote moved to a new inciso does the new row take the DK;
                ' every other insert stores an empty string.
                If bCambioInc Then
                    strCons &= ",'" & Replace(txtDK.Text, "'", "''") & "'"
                Else
                    strCons &= ",''"
                End If

                ' These values must follow the same visibility tests as the column list, or a
                ' value lands in the wrong column or the counts differ and the insert fails.
                ' Prefixing "" turns a missing selection into an empty string.
                If cmbDatoAd1.Visibility = Visibility.Visible Then
                    strCons &= "," & AgregaParametro(cmd, "" & cmbDatoAd1.SelectedValue)
                End If
                If cmbDatoAd2.Visibility = Visibility.Visible Then
                    strCons &= "," & AgregaParametro(cmd, "" & cmbDatoAd2.SelectedValue)
                End If
                If cmbDatoAd3.Visibility = Visibility.Visible Then
                    strCons &= "," & AgregaParametro(cmd, "" & cmbDatoAd3.SelectedValue)
                End If
                If cmbDatoAd4.Visibility = Visibility.Visible Then
                    strCons &= "," & AgregaParametro(cmd, "" & cmbDatoAd4.SelectedValue)
                End If
                If cmbDatoAd5.Visibility = Visibility.Visible Then
                    strCons &= "," & AgregaParametro(cmd, "" & cmbDatoAd5.SelectedValue)
                End If

                ' Every inserted quote starts with cot_estatus 1, the same value the old row
                ' receives when it loses its approval.
                strCons &= "," & "1"
                ' The check box is written as 1 or 0 here, not through CInt, so this column never
                ' receives -1.
                If chbHabilitarECOnline.Checked Then
                    strCons &= "," & "1"
                Else
                    strCons &= "," & "0"
                End If
                ' The annex title is the last value and closes the VALUES list.
                strCons &= ",'" & Replace(txtTituloAnexo.Text, "'", "''") & "')"
                cmd.CommandText = strCons
                Try
                    ' ExecuteScalar is used only to run the statement; an insert returns no row,
                    ' and its result is ignored.
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    trn.Rollback()
                    cn.Close()
                    ' Restores the key from entry, so a failed new inciso leaves the form on the
                    ' original quote instead of the key generated a moment earlier.
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Else
                ' Existing quote kept at the same inciso: a single UPDATE rewrites the editable
                ' fields. cot_file, cot_fecha, ageusr_email and cot_dk are not in the SET list, so
                ' their stored values are kept.
                cmd.Parameters.Clear()
                strCons = "UPDATE [corponline].[dbo].[telrovik_agencia_evento_cotizacion]"
                strCons &= "SET "
                ' Writes back the inciso read from the text box, so the number does not change on
                ' this path.
                strCons &= "[cot_inciso] = " & intInciso
                strCons &= ",[evesede_id] = " & AgregaParametro(cmd, cmbSede.SelectedValue)
                strCons &= ",[sede_id] = " & AgregaParametro(cmd, cmbLugar.SelectedValue)
                strCons &= ",[cot_nombre_evento] = '" & Replace(txtSubEvento.Text, "'", "''") & "'"
                strCons &= ",[cot_fecha_inicia] = '" & Format(dtFechaInicia.Value, "yyyyMMdd") & "'"
                strCons &= ",[cot_fecha_termina] = '" & Format(dtFechaTermina.Value, "yyyyMMdd") & "'"
                strCons &= ",[cot_fecha_limaprob] = '" & Format(dtFechaLimAprob.Value, "yyyyMMdd") & "'"
                strCons &= ",[cot_asiste_invitados] = " & CInt(chbInvitados.Checked)
                strCons &= ",[cot_asiste_staffagencia] = " & CInt(chbStaffAgencia.Checked)
                strCons &= ",[cot_asiste_staffcliente] = " & CInt(chbStaffCliente.Checked)
                strCons &= ",[cot_orden_compra] = '" & Replace(txtOrdenCompra.Text, "'", "''") & "'"

                ' Same numeric guard as the insert: non-numeric text sets the percentage to 0
                ' instead of leaving the stored value.
                If IsNumeric(txtPctMFee.Text) Then
                    strCons &= ",[cot_pct_mgnt_fee] = " & AgregaParametro(cmd, CDbl(txtPctMFee.Text))
                Else
                    strCons &= ",[cot_pct_mgnt_fee] = 0"
                End If
                If IsNumeric(txtPctServicio.Text) Then
                    strCons &= ",[cot_pct_servicio] = " & AgregaParametro(cmd, CDbl(txtPctServicio.Text))
                Else
                    strCons &= ",[cot_pct_servicio] = 0"
                End If
                If IsNumeric(txtPctIva.Text) Then
                    strCons &= ",[cot_pct_iva] = " & AgregaParametro(cmd, CDbl(txtPctIva.Text))
                Else
                    strCons &= ",[cot_pct_iva] = 0"
                End If
                If IsNumeric(txtPctIsh.Text) Then
                    strCons &= ",[cot_pct_ish] = " & AgregaParametro(cmd, CDbl(txtPctIsh.Text))
                Else
                    strCons &= ",[cot_pct_ish] = 0"
                End If

                ' The observations XML replaces the stored text completely on every update.
                strCons &= ",[cot_observaciones] = '" & Replace(c1eObservaciones.SaveXml, "'", "''") & "'"

                ' A hidden extra-data combo leaves its column out of the SET list, so the stored
                ' value is kept instead of being blanked.
                If cmbDatoAd1.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_1] = " & AgregaParametro(cmd, "" & cmbDatoAd1.SelectedValue)
                End If
                If cmbDatoAd2.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_2] = " & AgregaParametro(cmd, "" & cmbDatoAd2.SelectedValue)
                End If
                If cmbDatoAd3.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_3] = " & AgregaParametro(cmd, "" & cmbDatoAd3.SelectedValue)
                End If
                If cmbDatoAd4.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_4] = " & AgregaParametro(cmd, "" & cmbDatoAd4.SelectedValue)
                End If
                If cmbDatoAd5.Visibility = Visibility.Visible Then
                    strCons &= ",[cot_datosads_5] = " & AgregaParametro(cmd, "" & cmbDatoAd5.SelectedValue)
                End If

                ' An unchecked box sets cot_estatus to 1; a checked box leaves the status as
                ' stored, so this update never writes the approved state itself.
                If Not chbAprobada.Checked Then
                    strCons &= ",[cot_estatus] = 1"
                End If

                ' The online flag is always written, as 1 or 0.
                If chbHabilitarECOnline.Checked Then
                    strCons &= ",[cot_econline] = 1"
                Else
                    strCons &= ",[cot_econline] = 0"
                End If

                strCons &= ",[cot_titulo_anexo] = '" & Replace(txtTituloAnexo.Text, "'", "''") & "'"

                ' The client is set last; the trailing space keeps it separated from the WHERE
                ' keyword that follows.
                strCons &= ",[cliente_id] = " & AgregaParametro(cmd, cmbSubCliente.SelectedValue) & " "

                strCons &= "WHERE "
                ' The same agency, event and quote triple identifies the row here, in the count
                ' queries and in the approval reset.
                strCons &= "agencia_id = " & dblAgSel & " AND "
                strCons &= "evento_id = " & dblEveId & " AND "
                strCons &= "cot_id = " & Clave

                cmd.CommandText = strCons
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' Clave is not restored in this handler because the update path never changes
                    ' it.
                    trn.Rollback()
                    cn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If

            'BITACORA
            cmd.Parameters.Clear()
            ' Adds one log row per successful save. Because it runs after the header statement, it
            ' uses the final Clave, which is the new key when a quote or inciso was just inserted.
            strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_bitacora]"
            strCons &= "([agencia_id]"
            strCons &= ",[evento_id]"
            strCons &= ",[cot_id]"
            strCons &= ",[ageusr_email]"
            strCons &= ",[cotbit_fecha]"
            strCons &= ",[cotbit_descripcion]) "
            strCons &= "VALUES("
            strCons &= dblAgSel
            strCons &= "," & dblEveId
            strCons &= "," & Clave
            ' Parameter numbering restarts at @p0 after the clear above, so the e-mail is @p0 in
            ' this statement.
            strCons &= "," & AgregaParametro(cmd, "" & strUsrEmail)
            ' The log timestamp adds a 24-hour time to the same eight-digit date form used for
            ' other dates.
            strCons &= ",'" & Format(Now(), "yyyyMMdd HH:mm:ss") & "'"
            ' The description is inlined without doubling apostrophes; every value assigned to
            ' strBitacora in this method is a fixed text or a number.
            strCons &= ",'" & strBitacora & "')"
            cmd.CommandText = strCons
            Try
                cmd.ExecuteScalar()
            Catch ex As Exception
                trn.Rollback()
                cn.Close()
                Clave = dblId
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            'SERVICIOS
            strCons = "DELETE FROM telrovik_agencia_evento_cotizacion_servicio WHERE agencia_id = " & dblAgSel & " AND evento_id = " & dblEveId & " AND cot_id = " & Clave
            ' Services are stored by deleting every service row of this quote and inserting the
            ' grids again, so rows removed from a grid disappear from the table. For a newly
            ' generated cot_id the delete finds nothing.
            cmd.CommandText = strCons
            Try
                cmd.ExecuteScalar()
            Catch ex As Exception
                trn.Rollback()
                cn.Close()
                Clave = dblId
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' Each lodging row becomes one service row. The grid columns map in order: 21 is the
            ' service line key, 0 and 1 the dates, 2 the service, 3 the concept, 4 and 5 the
            ' currency and exchange rate, 6 the per-person flag, 7 to 16 the quantities, amounts
            ' and rates, 17 the management-fee flag, 18 and 19 the totals, and 20 the
            ' observations.
            For i = 1 To fgHosp.Rows.Count - 1
                ' Clearing the parameters before each row restarts names at @p0, so a row's
                ' placeholders never refer to values left over from the previous row.
                cmd.Parameters.Clear()
                strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_servicio]"
                strCons &= "([agencia_id]"
                strCons &= ",[evento_id]"
                strCons &= ",[cot_id]"
                strCons &= ",[tipserv_id]"
                strCons &= ",[cotserv_id]"
                strCons &= ",[cotserv_fecha_inicia]"
                strCons &= ",[cotserv_fecha_termina]"
                strCons &= ",[serv_id]"
                strCons &= ",[cotserv_concepto]"
                strCons &= ",[mon_id]"
                strCons &= ",[cotserv_tipo_cambio]"
                strCons &= ",[cotserv_precio_por_pax]"
                strCons &= ",[cotserv_num_pax]"
                strCons &= ",[cotserv_veces_noches]"
                strCons &= ",[cotserv_precio_unitario]"
                strCons &= ",[cotserv_subtotal]"
                strCons &= ",[cotserv_pct_iva]"
                strCons &= ",[cotserv_iva]"
                strCons &= ",[cotserv_pct_servicio]"
                strCons &= ",[cotserv_servicio]"
                strCons &= ",[cotserv_pct_ish]"
                strCons &= ",[cotserv_ish]"
                strCons &= ",[cotserv_aplica_mfee]"
                strCons &= ",[cotserv_mfee]"
                strCons &= ",[cotserv_total]"
                strCons &= ",[cotserv_total_monedacot]"
                strCons &= ",[cotserv_observaciones]) "
                strCons &= "VALUES("
                strCons &= dblAgSel
                strCons &= "," & dblEveId
                strCons &= "," & Clave
                strCons &= "," & "2" 'TIPO DE SERVICIO "HOSPEDAJE"
                ' The service line key comes from grid column 21; this method does not generate
                ' it, so whatever the grid holds is stored.
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 21))
                ' Both grid dates pass through CDate and the same eight-digit format used in the
                ' quote header.
                strCons &= ",'" & Format(CDate(fgHosp.GetData(i, 0)), "yyyyMMdd") & "'"
                strCons &= ",'" & Format(CDate(fgHosp.GetData(i, 1)), "yyyyMMdd") & "'"
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 2))
                ' The concept is inlined with apostrophes doubled, not passed as a parameter.
                strCons &= ",'" & Replace(CStr(fgHosp.GetData(i, 3)), "'", "''") & "'"
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 4))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 5))
                ' Writes 1 when the cell holds True and 0 otherwise.
                If fgHosp.GetData(i, 6) = True Then
                    strCons &= "," & "1"
                Else
                    strCons &= "," & "0"
                End If
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 7))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 8))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 9))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 10))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 11))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 12))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 13))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 14))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 15))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 16))
                ' When column 17 is True, the fee is calculated here and not read from the grid:
                ' column 10, the subtotal, times the quote's management-fee percentage divided by
                ' 100. For example, a subtotal of 10000 with "12.5" in the percentage box gives
                ' 10000 × 0.125 = 1250; non-numeric percentage text gives 0. A False flag stores 0
                ' for both the flag and the fee.
                If fgHosp.GetData(i, 17) = True Then
                    strCons &= "," & "1"
                    strCons &= "," & CDbl(fgHosp.GetData(i, 10)) * (If(IsNumeric(txtPctMFee.Text), CDbl(txtPctMFee.Text), 0) / 100)
                Else
                    strCons &= "," & "0"
                    strCons &= "," & "0"
                End If

                ' The two totals are taken from the grid as they are; the fee calculated above is
                ' not added to them here.
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 18))
                strCons &= "," & AgregaParametro(cmd, fgHosp.GetData(i, 19))
                ' The observations close the VALUES list; CStr turns an empty cell into an empty
                ' string before the apostrophes are doubled.
                strCons &= ",'" & Replace(CStr(fgHosp.GetData(i, 20)), "'", "''") & "')"
                cmd.CommandText = strCons
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' A failure in any row undoes every earlier statement, including the header
                    ' and the delete, so the quote never ends up with only part of its services.
                    trn.Rollback()
                    cn.Close()
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next i
            ' Food rows use exactly the same column positions as lodging; only the fixed service
            ' type differs, so all seven grids must keep the same column layout.
            For i = 1 To fgAlim.Rows.Count - 1
                cmd.Parameters.Clear()
                strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_servicio]"
                strCons &= "([agencia_id]"
                strCons &= ",[evento_id]"
                strCons &= ",[cot_id]"
                strCons &= ",[tipserv_id]"
                strCons &= ",[cotserv_id]"
                strCons &= ",[cotserv_fecha_inicia]"
                strCons &= ",[cotserv_fecha_termina]"
                strCons &= ",[serv_id]"
                strCons &= ",[cotserv_concepto]"
                strCons &= ",[mon_id]"
                strCons &= ",[cotserv_tipo_cambio]"
                strCons &= ",[cotserv_precio_por_pax]"
                strCons &= ",[cotserv_num_pax]"
                strCons &= ",[cotserv_veces_noches]"
                strCons &= ",[cotserv_precio_unitario]"
                strCons &= ",[cotserv_subtotal]"
                strCons &= ",[cotserv_pct_iva]"
                strCons &= ",[cotserv_iva]"
                strCons &= ",[cotserv_pct_servicio]"
                strCons &= ",[cotserv_servicio]"
                strCons &= ",[cotserv_pct_ish]"
                strCons &= ",[cotserv_ish]"
                strCons &= ",[cotserv_aplica_mfee]"
                strCons &= ",[cotserv_mfee]"
                strCons &= ",[cotserv_total]"
                strCons &= ",[cotserv_total_monedacot]"
                strCons &= ",[cotserv_observaciones]) "
                strCons &= "VALUES("
                strCons &= dblAgSel
                strCons &= "," & dblEveId
                strCons &= "," & Clave
                strCons &= "," & "1" 'TIPO DE SERVICIO "ALIMENTOS"
                ' As with lodging, the line key comes from column 21 of the food grid.
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 21))
                strCons &= ",'" & Format(CDate(fgAlim.GetData(i, 0)), "yyyyMMdd") & "'"
                strCons &= ",'" & Format(CDate(fgAlim.GetData(i, 1)), "yyyyMMdd") & "'"
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 2))
                strCons &= ",'" & Replace(CStr(fgAlim.GetData(i, 3)), "'", "''") & "'"
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 4))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 5))
                If fgAlim.GetData(i, 6) = True Then
                    strCons &= "," & "1"
                Else
                    strCons &= "," & "0"
                End If
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 7))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 8))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 9))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 10))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 11))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 12))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 13))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 14))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 15))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 16))
                If fgAlim.GetData(i, 17) = True Then
                    strCons &= "," & "1"
                    ' Same fee rule: with a subtotal of 2000 and a percentage of "10", the stored
                    ' fee is 2000 × 0.10 = 200.
                    strCons &= "," & CDbl(fgAlim.GetData(i, 10)) * (If(IsNumeric(txtPctMFee.Text), CDbl(txtPctMFee.Text), 0) / 100)
                Else
                    strCons &= "," & "0"
                    strCons &= "," & "0"
                End If

                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 18))
                strCons &= "," & AgregaParametro(cmd, fgAlim.GetData(i, 19))
                strCons &= ",'" & Replace(CStr(fgAlim.GetData(i, 20)), "'", "''") & "')"
                cmd.CommandText = strCons
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' Same rollback and key restore as the other service loops.
                    trn.Rollback()
                    cn.Close()
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next i
            ' Session rows repeat the same mapping with their own service type.
            For i = 1 To fgSsn.Rows.Count - 1
                cmd.Parameters.Clear()
                strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_servicio]"
                strCons &= "([agencia_id]"
                strCons &= ",[evento_id]"
                strCons &= ",[cot_id]"
                strCons &= ",[tipserv_id]"
                strCons &= ",[cotserv_id]"
                strCons &= ",[cotserv_fecha_inicia]"
                strCons &= ",[cotserv_fecha_termina]"
                strCons &= ",[serv_id]"
                strCons &= ",[cotserv_concepto]"
                strCons &= ",[mon_id]"
                strCons &= ",[cotserv_tipo_cambio]"
                strCons &= ",[cotserv_precio_por_pax]"
                strCons &= ",[cotserv_num_pax]"
                strCons &= ",[cotserv_veces_noches]"
                strCons &= ",[cotserv_precio_unitario]"
                strCons &= ",[cotserv_subtotal]"
                strCons &= ",[cotserv_pct_iva]"
                strCons &= ",[cotserv_iva]"
                strCons &= ",[cotserv_pct_servicio]"
                strCons &= ",[cotserv_servicio]"
                strCons &= ",[cotserv_pct_ish]"
                strCons &= ",[cotserv_ish]"
                strCons &= ",[cotserv_aplica_mfee]"
                strCons &= ",[cotserv_mfee]"
                strCons &= ",[cotserv_total]"
                strCons &= ",[cotserv_total_monedacot]"
                strCons &= ",[cotserv_observaciones]) "
                strCons &= "VALUES("
                strCons &= dblAgSel
                strCons &= "," & dblEveId
                strCons &= "," & Clave
                strCons &= "," & "5" 'TIPO DE SERVICIO "SESION"
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 21))
                strCons &= ",'" & Format(CDate(fgSsn.GetData(i, 0)), "yyyyMMdd") & "'"
                strCons &= ",'" & Format(CDate(fgSsn.GetData(i, 1)), "yyyyMMdd") & "'"
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 2))
                strCons &= ",'" & Replace(CStr(fgSsn.GetData(i, 3)), "'", "''") & "'"
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 4))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 5))
                If fgSsn.GetData(i, 6) = True Then
                    strCons &= "," & "1"
                Else
                    strCons &= "," & "0"
                End If
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 7))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 8))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 9))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 10))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 11))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 12))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 13))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 14))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 15))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 16))
                If fgSsn.GetData(i, 17) = True Then
                    strCons &= "," & "1"
                    ' Same fee rule, again based on column 10 of this grid and the quote-level
                    ' percentage box, not on any per-row percentage.
                    strCons &= "," & CDbl(fgSsn.GetData(i, 10)) * (If(IsNumeric(txtPctMFee.Text), CDbl(txtPctMFee.Text), 0) / 100)
                Else
                    strCons &= "," & "0"
                    strCons &= "," & "0"
                End If

                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 18))
                strCons &= "," & AgregaParametro(cmd, fgSsn.GetData(i, 19))
                strCons &= ",'" & Replace(CStr(fgSsn.GetData(i, 20)), "'", "''") & "')"
                cmd.CommandText = strCons
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    trn.Rollback()
                    cn.Close()
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next i
            ' Audio/video rows repeat the same mapping with their own service type.
            For i = 1 To fgAV.Rows.Count - 1
                cmd.Parameters.Clear()
                strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_servicio]"
                strCons &= "([agencia_id]"
                strCons &= ",[evento_id]"
                strCons &= ",[cot_id]"
                strCons &= ",[tipserv_id]"
                strCons &= ",[cotserv_id]"
                strCons &= ",[cotserv_fecha_inicia]"
                strCons &= ",[cotserv_fecha_termina]"
                strCons &= ",[serv_id]"
                strCons &= ",[cotserv_concepto]"
                strCons &= ",[mon_id]"
                strCons &= ",[cotserv_tipo_cambio]"
                strCons &= ",[cotserv_precio_por_pax]"
                strCons &= ",[cotserv_num_pax]"
                strCons &= ",[cotserv_veces_noches]"
                strCons &= ",[cotserv_precio_unitario]"
                strCons &= ",[cotserv_subtotal]"
                strCons &= ",[cotserv_pct_iva]"
                strCons &= ",[cotserv_iva]"
                strCons &= ",[cotserv_pct_servicio]"
                strCons &= ",[cotserv_servicio]"
                strCons &= ",[cotserv_pct_ish]"
                strCons &= ",[cotserv_ish]"
                strCons &= ",[cotserv_aplica_mfee]"
                strCons &= ",[cotserv_mfee]"
                strCons &= ",[cotserv_total]"
                strCons &= ",[cotserv_total_monedacot]"
                strCons &= ",[cotserv_observaciones]) "
                strCons &= "VALUES("
                strCons &= dblAgSel
                strCons &= "," & dblEveId
                strCons &= "," & Clave
                strCons &= "," & "6" 'TIPO DE SERVICIO "AUDIO/VIDEO"
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 21))
                strCons &= ",'" & Format(CDate(fgAV.GetData(i, 0)), "yyyyMMdd") & "'"
                strCons &= ",'" & Format(CDate(fgAV.GetData(i, 1)), "yyyyMMdd") & "'"
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 2))
                strCons &= ",'" & Replace(CStr(fgAV.GetData(i, 3)), "'", "''") & "'"
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 4))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 5))
                If fgAV.GetData(i, 6) = True Then
                    strCons &= "," & "1"
                Else
                    strCons &= "," & "0"
                End If
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 7))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 8))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 9))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 10))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 11))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 12))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 13))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 14))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 15))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 16))
                If fgAV.GetData(i, 17) = True Then
                    strCons &= "," & "1"
                    ' Same fee rule; a blank percentage box yields 0 even when the flag is set.
                    strCons &= "," & CDbl(fgAV.GetData(i, 10)) * (If(IsNumeric(txtPctMFee.Text), CDbl(txtPctMFee.Text), 0) / 100)
                Else
                    strCons &= "," & "0"
                    strCons &= "," & "0"
                End If

                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 18))
                strCons &= "," & AgregaParametro(cmd, fgAV.GetData(i, 19))
                strCons &= ",'" & Replace(CStr(fgAV.GetData(i, 20)), "'", "''") & "')"
                cmd.CommandText = strCons
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    trn.Rollback()
                    cn.Close()
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next i
            ' Ground transport rows repeat the same mapping with their own service type.
            For i = 1 To fgTT.Rows.Count - 1
                cmd.Parameters.Clear()
                strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_servicio]"
                strCons &= "([agencia_id]"
                strCons &= ",[evento_id]"
                strCons &= ",[cot_id]"
                strCons &= ",[tipserv_id]"
                strCons &= ",[cotserv_id]"
                strCons &= ",[cotserv_fecha_inicia]"
                strCons &= ",[cotserv_fecha_termina]"
                strCons &= ",[serv_id]"
                strCons &= ",[cotserv_concepto]"
                strCons &= ",[mon_id]"
                strCons &= ",[cotserv_tipo_cambio]"
                strCons &= ",[cotserv_precio_por_pax]"
                strCons &= ",[cotserv_num_pax]"
                strCons &= ",[cotserv_veces_noches]"
                strCons &= ",[cotserv_precio_unitario]"
                strCons &= ",[cotserv_subtotal]"
                strCons &= ",[cotserv_pct_iva]"
                strCons &= ",[cotserv_iva]"
                strCons &= ",[cotserv_pct_servicio]"
                strCons &= ",[cotserv_servicio]"
                strCons &= ",[cotserv_pct_ish]"
                strCons &= ",[cotserv_ish]"
                strCons &= ",[cotserv_aplica_mfee]"
                strCons &= ",[cotserv_mfee]"
                strCons &= ",[cotserv_total]"
                strCons &= ",[cotserv_total_monedacot]"
                strCons &= ",[cotserv_observaciones]) "
                strCons &= "VALUES("
                strCons &= dblAgSel
                strCons &= "," & dblEveId
                strCons &= "," & Clave
                strCons &= "," & "3" 'TIPO DE SERVICIO "TRANSPORTE TERRESTRE"
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 21))
                strCons &= ",'" & Format(CDate(fgTT.GetData(i, 0)), "yyyyMMdd") & "'"
                strCons &= ",'" & Format(CDate(fgTT.GetData(i, 1)), "yyyyMMdd") & "'"
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 2))
                strCons &= ",'" & Replace(CStr(fgTT.GetData(i, 3)), "'", "''") & "'"
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 4))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 5))
                If fgTT.GetData(i, 6) = True Then
                    strCons &= "," & "1"
                Else
                    strCons &= "," & "0"
                End If
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 7))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 8))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 9))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 10))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 11))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 12))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 13))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 14))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 15))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 16))
                If fgTT.GetData(i, 17) = True Then
                    strCons &= "," & "1"
                    ' Same fee rule, taken from column 10 of this grid.
                    strCons &= "," & CDbl(fgTT.GetData(i, 10)) * (If(IsNumeric(txtPctMFee.Text), CDbl(txtPctMFee.Text), 0) / 100)
                Else
                    strCons &= "," & "0"
                    strCons &= "," & "0"
                End If

                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 18))
                strCons &= "," & AgregaParametro(cmd, fgTT.GetData(i, 19))
                strCons &= ",'" & Replace(CStr(fgTT.GetData(i, 20)), "'", "''") & "')"
                cmd.CommandText = strCons
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    trn.Rollback()
                    cn.Close()
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next i
            ' Air transport rows repeat the same mapping with their own service type.
            For i = 1 To fgTA.Rows.Count - 1
                cmd.Parameters.Clear()
                strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_servicio]"
                strCons &= "([agencia_id]"
                strCons &= ",[evento_id]"
                strCons &= ",[cot_id]"
                strCons &= ",[tipserv_id]"
                strCons &= ",[cotserv_id]"
                strCons &= ",[cotserv_fecha_inicia]"
                strCons &= ",[cotserv_fecha_termina]"
                strCons &= ",[serv_id]"
                strCons &= ",[cotserv_concepto]"
                strCons &= ",[mon_id]"
                strCons &= ",[cotserv_tipo_cambio]"
                strCons &= ",[cotserv_precio_por_pax]"
                strCons &= ",[cotserv_num_pax]"
                strCons &= ",[cotserv_veces_noches]"
                strCons &= ",[cotserv_precio_unitario]"
                strCons &= ",[cotserv_subtotal]"
                strCons &= ",[cotserv_pct_iva]"
                strCons &= ",[cotserv_iva]"
                strCons &= ",[cotserv_pct_servicio]"
                strCons &= ",[cotserv_servicio]"
                strCons &= ",[cotserv_pct_ish]"
                strCons &= ",[cotserv_ish]"
                strCons &= ",[cotserv_aplica_mfee]"
                strCons &= ",[cotserv_mfee]"
                strCons &= ",[cotserv_total]"
                strCons &= ",[cotserv_total_monedacot]"
                strCons &= ",[cotserv_observaciones]) "
                strCons &= "VALUES("
                strCons &= dblAgSel
                strCons &= "," & dblEveId
                strCons &= "," & Clave
                strCons &= "," & "4" 'TIPO DE SERVICIO "TRANSPORTE AEREO"
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 21))
                strCons &= ",'" & Format(CDate(fgTA.GetData(i, 0)), "yyyyMMdd") & "'"
                strCons &= ",'" & Format(CDate(fgTA.GetData(i, 1)), "yyyyMMdd") & "'"
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 2))
                strCons &= ",'" & Replace(CStr(fgTA.GetData(i, 3)), "'", "''") & "'"
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 4))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 5))
                If fgTA.GetData(i, 6) = True Then
                    strCons &= "," & "1"
                Else
                    strCons &= "," & "0"
                End If
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 7))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 8))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 9))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 10))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 11))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 12))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 13))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 14))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 15))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 16))
                If fgTA.GetData(i, 17) = True Then
                    strCons &= "," & "1"
                    ' Same fee rule, taken from column 10 of this grid.
                    strCons &= "," & CDbl(fgTA.GetData(i, 10)) * (If(IsNumeric(txtPctMFee.Text), CDbl(txtPctMFee.Text), 0) / 100)
                Else
                    strCons &= "," & "0"
                    strCons &= "," & "0"
                End If

                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 18))
                strCons &= "," & AgregaParametro(cmd, fgTA.GetData(i, 19))
                strCons &= ",'" & Replace(CStr(fgTA.GetData(i, 20)), "'", "''") & "')"
                cmd.CommandText = strCons
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    trn.Rollback()
                    cn.Close()
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next i
            ' "Other" rows are the last grid written before the commit and use the same mapping.
            For i = 1 To fgOtr.Rows.Count - 1
                cmd.Parameters.Clear()
                strCons = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_servicio]"
                strCons &= "([agencia_id]"
                strCons &= ",[evento_id]"
                strCons &= ",[cot_id]"
                strCons &= ",[tipserv_id]"
                strCons &= ",[cotserv_id]"
                strCons &= ",[cotserv_fecha_inicia]"
                strCons &= ",[cotserv_fecha_termina]"
                strCons &= ",[serv_id]"
                strCons &= ",[cotserv_concepto]"
                strCons &= ",[mon_id]"
                strCons &= ",[cotserv_tipo_cambio]"
                strCons &= ",[cotserv_precio_por_pax]"
                strCons &= ",[cotserv_num_pax]"
                strCons &= ",[cotserv_veces_noches]"
                strCons &= ",[cotserv_precio_unitario]"
                strCons &= ",[cotserv_subtotal]"
                strCons &= ",[cotserv_pct_iva]"
                strCons &= ",[cotserv_iva]"
                strCons &= ",[cotserv_pct_servicio]"
                strCons &= ",[cotserv_servicio]"
                strCons &= ",[cotserv_pct_ish]"
                strCons &= ",[cotserv_ish]"
                strCons &= ",[cotserv_aplica_mfee]"
                strCons &= ",[cotserv_mfee]"
                strCons &= ",[cotserv_total]"
                strCons &= ",[cotserv_total_monedacot]"
                strCons &= ",[cotserv_observaciones]) "
                strCons &= "VALUES("
                strCons &= dblAgSel
                strCons &= "," & dblEveId
                strCons &= "," & Clave
                strCons &= "," & "99" 'TIPO DE SERVICIO "OTROS"
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 21))
                strCons &= ",'" & Format(CDate(fgOtr.GetData(i, 0)), "yyyyMMdd") & "'"
                strCons &= ",'" & Format(CDate(fgOtr.GetData(i, 1)), "yyyyMMdd") & "'"
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 2))
                strCons &= ",'" & Replace(CStr(fgOtr.GetData(i, 3)), "'", "''") & "'"
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 4))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 5))
                If fgOtr.GetData(i, 6) = True Then
                    strCons &= "," & "1"
                Else
                    strCons &= "," & "0"
                End If
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 7))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 8))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 9))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 10))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 11))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 12))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 13))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 14))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 15))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 16))
                If fgOtr.GetData(i, 17) = True Then
                    strCons &= "," & "1"
                    ' Same fee rule as every other grid.
                    strCons &= "," & CDbl(fgOtr.GetData(i, 10)) * (If(IsNumeric(txtPctMFee.Text), CDbl(txtPctMFee.Text), 0) / 100)
                Else
                    strCons &= "," & "0"
                    strCons &= "," & "0"
                End If

                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 18))
                strCons &= "," & AgregaParametro(cmd, fgOtr.GetData(i, 19))
                strCons &= ",'" & Replace(CStr(fgOtr.GetData(i, 20)), "'", "''") & "')"
                cmd.CommandText = strCons
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' A failure on the last grid still rolls back everything written earlier in
                    ' this save.
                    trn.Rollback()
                    cn.Close()
                    Clave = dblId
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next i

            ' Only here do the header, log and service rows become permanent together; every error
            ' path above exits before reaching this point.
            trn.Commit()
            cn.Close()

            ' The committed file reference is shown again in its text box; an empty reference
            ' leaves the box as it is.
            If strReferencia.Length > 0 Then
                txtFileCotizacion.Text = strReferencia
            End If

            ' Single-digit incisos get a leading zero: 4 is shown as "04", while 12 stays "12".
            If CStr(intInciso).Length = 1 Then
                txtInciso.Text = "0" & intInciso
            Else
                txtInciso.Text = intInciso
            End If
            ' Both follow-up calls run only after a successful commit, with Clave and txtInciso
            ' already holding the saved quote's values.
            ActualizaBitacora()
            GeneraFormato()
            ' This confirmation is reached only after the commit and both follow-up calls.
            MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If
    End Sub

    Private Function AgregaParametro(ByVal cmd As SqlCommand, ByVal valor As Object) As String
        Dim strNombre As String = "@p" & cmd.Parameters.Count
        cmd.Parameters.AddWithValue(strNombre, valor)
        Return strNombre
    End Function

End Class
