' Approves or cancels the quotation open in the form by changing its status in the Telrovik
' database, each inside its own SQL transaction on the connection from modTELROVIK.DbConn.
' Approval also gives the quotation a DK code and a reference, either by building a new DK or by
' reusing strDkEvento. It can copy that DK into the cliente_dk table on a second connection from
' DbBO, and it writes an entry to the quotation log. Both methods key every statement on dblAgSel,
' dblEveId and Clave. On any failure they roll back, close the connection and show the error text.
Imports System.Data.SqlClient
Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only after the user answers Yes. One reused SqlCommand carries every Telrovik statement
    ''' in turn, so all of them share tnTelrovik. The commit happens only after the status, DK,
    ''' reference and log row have all succeeded.
    ''' </summary>
    Private Sub Aprobar()
        If (MessageBox.Show("Está seguro que quiere aprobar esta cotización?", "APROBAR COTIZACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question)) = DialogResult.Yes Then
            Dim cnTelrovik As SqlConnection = modTELROVIK.DbConn
            ' When DbConn yields Nothing, the method ends without touching data and without
            ' showing any message.
            If Not IsNothing(cnTelrovik) Then
                Dim cmd As SqlCommand
                Dim tnTelrovik As SqlTransaction = cnTelrovik.BeginTransaction()
                cmd = New SqlCommand
                cmd.Connection = cnTelrovik
                cmd.Transaction = tnTelrovik

                Dim strSQL As String = ""
                Dim strResultado As String = ""
                'Cambia el estatus de la cotizacion a Aprobada
                strSQL = "UPDATE telrovik_agencia_evento_cotizacion "
                strSQL += "SET "
                strSQL += "cot_estatus = 2 "
                strSQL += "WHERE "
                strSQL += "agencia_id = @agencia_id AND "
                strSQL += "evento_id = @evento_id AND "
                strSQL += "cot_id = @cot_id"
                cmd.CommandText = strSQL
                ' The command object is reused for every statement below, so the parameters are
                ' cleared before each new set is added.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmd.Parameters.AddWithValue("@evento_id", dblEveId)
                cmd.Parameters.AddWithValue("@cot_id", Clave)
                Try
                    ' The number of affected rows is not checked. If no quotation matches the
                    ' three keys, the method still goes on to assign a DK and write the log.
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' The rollback undoes only this transaction. The connection is closed before
                    ' the message, so nothing is left open when the method exits.
                    tnTelrovik.Rollback()
                    cnTelrovik.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                'Procede a generar el DK 
                If Not bExisteDk Or (bExisteDk And txtTratamiento.Text <> "CONGRESO") Then
                    ' The count runs inside the same transaction as the status update, so it
                    ' includes this quotation. For example, two quotations approved earlier plus
                    ' this one give 3.
                    strSQL = "SELECT COUNT(*) "
                    strSQL += "FROM "
                    strSQL += "telrovik_agencia_evento_cotizacion "
                    strSQL += "WHERE "
                    strSQL += "agencia_id = @agencia_id AND "
                    strSQL += "evento_id = @evento_id AND "
                    strSQL += "cot_estatus = 2"
                    cmd.CommandText = strSQL
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                    cmd.Parameters.AddWithValue("@evento_id", dblEveId)
                    Try
                        ' The COUNT result is stored as text through implicit conversion. It
                        ' becomes the starting number for the DK suffix.
                        strResultado = cmd.ExecuteScalar()
                        'Genera el numero de DK
                        Dim tmp As String = strResultado
                        Dim L As Boolean = False
                        Dim i As Integer = 0
                        ' Each pass builds a candidate DK and repeats until no row of this agency
                        ' already holds it.
                        While (L = False)
                            If IsNumeric(tmp) Then
                                ' With a numeric string, "+" adds numbers, and the sum overwrites
                                ' tmp. Because of that, the increments build on each other.
                                ' Starting from 3, the candidates are 3, 4 (3+1), 6 (4+2) and 9
                                ' (6+3).
                                tmp = tmp + i
                            End If
                            ' A one-digit suffix gets a leading zero. File "1234" with suffix 3
                            ' gives "123403", while suffix 12 gives "123412".
                            If tmp.Length = 1 Then
                                strResultado = txtFileCotizacion.Text + "0" + tmp
                            Else
                                strResultado = txtFileCotizacion.Text + tmp
                            End If
                            strSQL = "SELECT COUNT(*) FROM telrovik_agencia_evento_cotizacion "
                            strSQL += "WHERE agencia_id = @agencia_id AND "
                            strSQL += "cot_dk = @cot_dk"
                            cmd.CommandText = strSQL
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                            cmd.Parameters.AddWithValue("@cot_dk", strResultado)
                            ' Uniqueness is checked across every event of the agency, not just
                            ' this event, because the filter has no evento_id.
                            If (CInt(cmd.ExecuteScalar) > 0) Then
                                L = False
                                i = i + 1
                            Else
                                L = True
                            End If
                        End While
                        ' At most one "0" is appended. File "12" with suffix 3 gives "1203", which
                        ' becomes "12030" and is still shorter than six characters.
                        If strResultado.Length < 6 Then strResultado = strResultado + "0"

                        'Actualiza el DK y la referencia en la cotización
                        Dim strReferenciaEvento As String = Format(dtFechaInicia.Value, "yyMMdd") & UCase(Mid(strUsrCentroCosto, 1, 1)) & strResultado & strUsrIniciales
                        strSQL = "UPDATE telrovik_agencia_evento_cotizacion "
                        strSQL += "SET "
                        strSQL += "cot_dk = @cot_dk, "
                        strSQL += "cot_referencia = @cot_referencia "
                        strSQL += "WHERE "
                        strSQL += "agencia_id = @agencia_id AND "
                        strSQL += "evento_id = @evento_id AND "
                        strSQL += "cot_id = @cot_id"
                        cmd.CommandText = strSQL
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@cot_dk", strResultado)
                        cmd.Parameters.AddWithValue("@cot_referencia", strReferenciaEvento)
                        cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                        cmd.Parameters.AddWithValue("@evento_id", dblEveId)
                        cmd.Parameters.AddWithValue("@cot_id", Clave)
                        cmd.ExecuteScalar()

                        ' The box shows the DK as soon as the DK update succeeds, before the log
                        ' insert and the commit.
                        txtDK.Text = strResultado

                        'Inserta el dk en dentro del BO
                        If bAgLigarBO Then
                            ' This connection is not part of tnTelrovik. Rows written here stay even if
                            ' the later log insert rolls the quotation changes back.
                            Dim cnBO As SqlConnection = DbBO()
                            If Not IsNothing(cnBO) Then
                                Try
                                Dim cmdBO As SqlCommand
                                cmdBO = New SqlCommand
                                cmdBO.Connection = cnBO
                                ' The existence check keeps cliente_dk from getting a second row
                                ' for the same client and DK when approval is repeated.
                                strSQL = "SELECT COUNT(*) FROM cliente_dk WHERE cte_id = @cte_id AND ctedk_id = @ctedk_id"
                                cmdBO.CommandText = strSQL
                                cmdBO.Parameters.Clear()
                                cmdBO.Parameters.AddWithValue("@cte_id", strCteBOId)
                                cmdBO.Parameters.AddWithValue("@ctedk_id", strResultado)
                                If CInt(cmdBO.ExecuteScalar()) = 0 Then
                                    ' The INSERT has no column list, so the selected values must
                                    ' stay in the table's column order. The values come from the
                                    ' cliente row matching strCteBOId. When no such client row
                                    ' exists, the SELECT returns nothing and no row is inserted.
                                    strSQL = "INSERT INTO cliente_dk "
                                    strSQL += "SELECT "
                                    strSQL += "cte_id, "
                                    strSQL += "@ctedk_id, "
                                    ' The sub-event name is used when txtSubEvento has any text;
                                    ' otherwise the event name goes into the same column.
                                    If txtSubEvento.Text.Length > 0 Then
                                        strSQL += "@sub_evento, "
                                    Else
                                        strSQL += "@nombre_evento, "
                                    End If
                                    strSQL += "0, "
                                    strSQL += "cc_numero, "
                                    strSQL += "1, "
                                    strSQL += "'', "
                                    strSQL += "'', "
                                    strSQL += "@ctedk_id, "
                                    strSQL += "0, " 'Comision de agencia
                                    strSQL += "'' "
                                    strSQL += "FROM "
                                    strSQL += "cliente "
                                    strSQL += "WHERE "
                                    strSQL += "cte_id = @cte_id"
                                    cmdBO.CommandText = strSQL
                                    cmdBO.Parameters.Clear()
                                    cmdBO.Parameters.AddWithValue("@ctedk_id", strResultado)
                                    ' Both name parameters are always added even though the SQL
                                    ' references only one of them. An unused parameter does not
                                    ' stop the statement from running.
                                    cmdBO.Parameters.AddWithValue("@sub_evento", txtSubEvento.Text)
                                    cmdBO.Parameters.AddWithValue("@nombre_evento", txtNombreEvento.Text)
                                    cmdBO.Parameters.AddWithValue("@cte_id", strCteBOId)
                                    cmdBO.ExecuteScalar()
                                End If
                                Finally
                                    ' The BO connection is closed even when a statement fails. The
                                    ' exception then reaches the outer Catch, which rolls back the
                                    ' Telrovik work.
                                    cnBO.Close()
                                End Try
                            End If
                        End If
                    Catch ex As Exception
                        ' This handler covers the DK loop, the DK update and the BO work. Any
                        ' cliente_dk row already inserted on the other connection stays in place.
                        tnTelrovik.Rollback()
                        cnTelrovik.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                Else
                    ' This path reuses strDkEvento as it is, without the uniqueness loop, padding
                    ' or length check of the other branch. The reference is built in the same
                    ' layout.
                    Dim strReferenciaEvento As String = Format(dtFechaInicia.Value, "yyMMdd") & UCase(Mid(strUsrCentroCosto, 1, 1)) & strDkEvento & strUsrIniciales
                    strSQL = "UPDATE telrovik_agencia_evento_cotizacion "
                    strSQL += "SET "
                    strSQL += "cot_dk = @cot_dk, "
                    strSQL += "cot_referencia = @cot_referencia "
                    strSQL += "WHERE "
                    strSQL += "agencia_id = @agencia_id AND "
                    strSQL += "evento_id = @evento_id AND "
                    strSQL += "cot_id = @cot_id"
                    cmd.CommandText = strSQL
                    cmd.Parameters.Clear()
                    ' The quotation keeps the same DK as the event, so several quotations of one
                    ' event can share it.
                    cmd.Parameters.AddWithValue("@cot_dk", strDkEvento)
                    cmd.Parameters.AddWithValue("@cot_referencia", strReferenciaEvento)
                    cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                    cmd.Parameters.AddWithValue("@evento_id", dblEveId)
                    cmd.Parameters.AddWithValue("@cot_id", Clave)
                    Try
                    cmd.ExecuteScalar()

                    ' As in the other branch, the box is filled before the log row is written and
                    ' the commit happens.
                    txtDK.Text = strDkEvento

                    'Inserta el dk en dentro del BO
                    If bAgLigarBO Then
                        ' This connection is separate from tnTelrovik, as in the branch above.
                        Dim cnBO As SqlConnection = DbBO()
                        If Not IsNothing(cnBO) Then
                            Try
                            Dim cmdBO As SqlCommand
                            cmdBO = New SqlCommand
                            cmdBO.Connection = cnBO
                            ' Same duplicate check as the other branch, keyed on the event's DK.
                            strSQL = "SELECT COUNT(*) FROM cliente_dk WHERE cte_id = @cte_id AND ctedk_id = @ctedk_id"
                            cmdBO.CommandText = strSQL
                            cmdBO.Parameters.Clear()
                            cmdBO.Parameters.AddWithValue("@cte_id", strCteBOId)
                            cmdBO.Parameters.AddWithValue("@ctedk_id", strDkEvento)
                            If CInt(cmdBO.ExecuteScalar()) = 0 Then
                                ' This INSERT has the same column layout as the other branch and
                                ' therefore the same column-order rule.
                                strSQL = "INSERT INTO cliente_dk "
                                strSQL += "SELECT "
                                strSQL += "cte_id, "
                                strSQL += "@ctedk_id, "
                                If txtSubEvento.Text.Length > 0 Then
                                    strSQL += "@sub_evento, "
                                Else
                                    strSQL += "@nombre_evento, "
                                End If
                                strSQL += "0, "
                                strSQL += "cc_numero, "
                                strSQL += "1, "
                                strSQL += "'', "
                                strSQL += "'', "
                                strSQL += "@ctedk_id, "
                                strSQL += "0, " 'Comision de agencia
                                strSQL += "'' "
                                strSQL += "FROM "
                                strSQL += "cliente "
                                strSQL += "WHERE "
                                strSQL += "cte_id = @cte_id"
                                cmdBO.CommandText = strSQL
                                cmdBO.Parameters.Clear()
                                cmdBO.Parameters.AddWithValue("@ctedk_id", strDkEvento)
                                cmdBO.Parameters.AddWithValue("@sub_evento", txtSubEvento.Text)
                                cmdBO.Parameters.AddWithValue("@nombre_evento", txtNombreEvento.Text)
                                cmdBO.Parameters.AddWithValue("@cte_id", strCteBOId)
                                cmdBO.ExecuteScalar()
                            End If
                            Finally
                                cnBO.Close()
                            End Try
                        End If
                    End If
                    Catch ex As Exception
                        ' A failure here undoes the status change made at the start, since it sits
                        ' in the same transaction.
                        tnTelrovik.Rollback()
                        cnTelrovik.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If

                'Registra en la bitacora del evento
                Dim strDescripcion As String
                ' The table is named with its database and schema, so the insert reaches the
                ' corponline database through the Telrovik connection and transaction.
                strSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cotizacion_bitacora]"
                strSQL += "([agencia_id]"
                strSQL += ",[evento_id]"
                strSQL += ",[cot_id]"
                strSQL += ",[ageusr_email]"
                strSQL += ",[cotbit_fecha]"
                strSQL += ",[cotbit_descripcion]) "
                strSQL += "VALUES("
                strSQL += "@agencia_id"
                strSQL += ",@evento_id"
                strSQL += ",@cot_id"
                strSQL += ",@ageusr_email"
                strSQL += ",@cotbit_fecha"
                strSQL += ",@cotbit_descripcion)"
                ' The same condition as the DK branch picks the text. Nothing between the two
                ' tests changes bExisteDk or txtTratamiento, so the logged DK matches the one
                ' assigned.
                If Not bExisteDk Or (bExisteDk And txtTratamiento.Text <> "CONGRESO") Then
                    strDescripcion = "SE APRUEBA LA COTIZACION Y SE GENERO EL DK: " & strResultado
                Else
                    strDescripcion = "SE APRUEBA LA COTIZACION Y SE ASIGNA EL DK: " & strDkEvento
                End If
                cmd.CommandText = strSQL
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmd.Parameters.AddWithValue("@evento_id", dblEveId)
                cmd.Parameters.AddWithValue("@cot_id", Clave)
                cmd.Parameters.AddWithValue("@ageusr_email", strUsrEmail)
                ' The timestamp is sent as text in the form "yyyyMMdd HH:mm:ss" and is taken from
                ' the local clock of this machine.
                cmd.Parameters.AddWithValue("@cotbit_fecha", Format(Now, "yyyyMMdd HH:mm:ss"))
                cmd.Parameters.AddWithValue("@cotbit_descripcion", strDescripcion)
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' A failed log insert rolls back the status, DK and reference together, but
                    ' txtDK keeps the value already shown.
                    tnTelrovik.Rollback()
                    cnTelrovik.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try


                ' The commit comes only after the log row is written, so the status, the DK and
                ' the log entry are saved together in the Telrovik database.
                tnTelrovik.Commit()
                cnTelrovik.Close()
                ' ActualizaBitacora is called only after the commit and close, so it runs after
                ' the new log row has been saved.
                ActualizaBitacora()
                ' The check box is set only on the success path, after the commit.
                chbAprobada.Checked = True
                chbAprobada.Enabled = True
                If Not bExisteDk Or (bExisteDk And txtTratamiento.Text <> "CONGRESO") Then
                    MessageBox.Show("La cotización se aprobó correctamente y se generó el DK: " & strResultado, "COTIZACION APROBADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show("La cotización se aprobó correctamente y se asignó el DK: " & strDkEvento, "COTIZACION APROBADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the quotation status to 0 in its own transaction. Unlike approval, it asks for no
    ''' confirmation and writes no log entry. When DbConn yields Nothing, it does nothing and shows
    ''' nothing.
    ''' </summary>
    Private Sub Cancelar()
        Dim cnTelrovik As SqlConnection = modTELROVIK.DbConn
        If Not IsNothing(cnTelrovik) Then
            Dim cmd As SqlCommand
            Dim tnTelrovik As SqlTransaction = cnTelrovik.BeginTransaction()
            cmd = New SqlCommand
            cmd.Connection = cnTelrovik
            cmd.Transaction = tnTelrovik

            Dim strSQL As String = ""
            ' Only the status changes; any cot_dk and cot_referencia saved earlier are left as
            ' they were.
            strSQL = "UPDATE telrovik_agencia_evento_cotizacion SET cot_estatus = 0 WHERE "
            strSQL += "agencia_id = @agencia_id AND "
            strSQL += "evento_id = @evento_id AND "
            strSQL += "cot_id = @cot_id"
            cmd.CommandText = strSQL
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmd.Parameters.AddWithValue("@evento_id", dblEveId)
            cmd.Parameters.AddWithValue("@cot_id", Clave)
            Try
                ' As in approval, the affected row count is not checked, so a quotation that
                ' matches no row still reaches the commit and the success message.
                cmd.ExecuteScalar()
            Catch ex As Exception
                tnTelrovik.Rollback()
                cnTelrovik.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' The commit comes before any change to the form, so the label and message appear only
            ' after the status is stored.
            tnTelrovik.Commit()
            cnTelrovik.Close()
            ' The label becomes visible only on the success path. A failed update exits earlier
            ' and leaves the label unchanged.
            lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            MessageBox.Show("La cotización se canceló correctamente!", "COTIZACION CANELADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
End Class
