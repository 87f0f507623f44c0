' Saves a payment request from the form. Guardar checks the categories, the classification and the
' amounts, then opens one transaction on the main connection. Inside it, it either inserts a new
' row in telrovik_agencia_solicitud_pago (when Clave is 0) or updates the existing one. When
' bAgLigarBO is set, it first looks up the card-type, currency and provider keys. It then takes
' the new Clave from solicitud_pago on the connection returned by modTELROVIK.DbBO and writes a
' matching row there under a second transaction. Afterwards it replaces the request's file rows
' with the nodes of tvSop and appends a log row; the main transaction commits before the second
' one, and only then do ActualizaBitacora and GeneraFormato run.
#Region "Imports"

Imports System.Data.SqlClient

#End Region

Partial Public Class frmSolicitudPago
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"

#End Region

#Region "Procedimientos"


    ''' <summary>
    ''' Reads everything from form controls and shared members (Clave, dblAgSel, dblEveId, dblCotId,
    ''' strProvId, strUsrEmail, strUsrIdBO, bAgLigarBO). Clave is both input and output: 0 selects
    ''' the insert path, and after a successful insert it holds the new id. Each failure rolls back
    ''' and leaves early. A message box is shown every time, except when DbConn or DbBO gives no
    ''' connection.
    ''' </summary>
    Private Sub Guardar()
        ' Records which branch ran. The shared error handlers after the insert/update use it to
        ' decide whether Clave goes back to 0, and the final step uses it to decide whether the
        ' new id is shown.
        Dim bNuevoRegistro As Boolean
        Dim cmd As System.Data.SqlClient.SqlCommand
        Dim cnExiste As SqlClient.SqlConnection
        Dim scm As SqlClient.SqlCommand
        Dim strQuery As String
        Dim myConn As SqlClient.SqlConnection
        Dim Trans As SqlClient.SqlTransaction
        Dim nodo As TreeNode
        Dim cont As Integer
        Dim dblComisionI As Double
        Dim strCveProvTC As String
        Dim strCveMoneda As String
        Dim strCveMonedaRcp As String
        Dim strCveProvBo As String
        Dim strObs As String
        Dim dblIva As Double
        Dim dblTarifa As Double
        Dim dblOrdenId As Double
        Dim dblOrdComplementaria As Double
        Dim strCvePrefBo As String
        ' Stays Nothing unless a transaction was begun on the DbBO connection. The later error
        ' handlers and the commit test it to know whether there is a second transaction and
        ' connection to finish.
        Dim TransBO As SqlClient.SqlTransaction = Nothing

        '### SE VALIDA QUE SE TENGA POR LO MENOS UN RUBRO CAPTURADO
        If chbHospedaje.Checked = False And chbAlimentos.Checked = False And chbSesion.Checked = False And chbAudioVideo.Checked = False And chbTTerrestre.Checked = False And chbTAereo.Checked = False And chbOtro.Checked = False Then
            ' All seven category checkboxes unchecked stops the save here, before any connection
            ' is opened, so at least one solpag_* category flag stored later is 1.
            MessageBox.Show("Falta especificar el rubro.", "Falta Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '### SE VALIDA QUE SE CAPTURE LA CLASIFICACION DEL PAGO
        If cmbClasificacionPago.Text.Length = 0 Then
            ' Only the combo's Text is tested. The INSERT and UPDATE later bind
            ' cmbClasificacionPago.SelectedValue.ToString as tp_id.
            MessageBox.Show("Falta especificar la clasificación del pago.", "Falta Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cmbClasificacionPago.Focus()
            Exit Sub
        End If

        '### TARIFA
        If chbNoDesglosaIVA.Checked = False Then
            ' With chbNoDesglosaIVA unchecked, both subtotal and IVA must be numeric and non-zero;
            ' with it checked, only the subtotal is required. Example: subtotal "1000" with IVA
            ' "0" is rejected in the first case and accepted in the second. IsNumeric runs first,
            ' so CDec never sees non-numeric text; negative amounts pass both tests.
            If IsNumeric(txtSubTotal.Text) = False Then
                MessageBox.Show("Necesita indicar el monto de la tarifa o subtotal.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtSubTotal.Focus()
                Exit Sub
            Else
                If CDec(txtSubTotal.Text) = 0 Then
                    MessageBox.Show("Necesita indicar el monto de la tarifa o subtotal.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtSubTotal.Focus()
                    Exit Sub
                End If
            End If

            '### IVA
            If IsNumeric(txtIva.Text) = False Then
                MessageBox.Show("Necesita indicar el monto del IVA.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtIva.Focus()
                Exit Sub
            Else
                If CDec(txtIva.Text) = 0 Then
                    MessageBox.Show("Necesita indicar el monto del IVA.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtIva.Focus()
                    Exit Sub
                End If
            End If
        Else
            '### TARIFA
            If IsNumeric(txtSubTotal.Text) = False Then
                ' This branch repeats the subtotal test alone. The IVA box may then be empty or
                ' zero, and the inserts below store 0 for it in either case.
                MessageBox.Show("Necesita indicar el monto de la tarifa o subtotal.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtSubTotal.Focus()
                Exit Sub
            Else
                If CDec(txtSubTotal.Text) = 0 Then
                    MessageBox.Show("Necesita indicar el monto de la tarifa o subtotal.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtSubTotal.Focus()
                    Exit Sub
                End If
            End If
        End If


        ' BeginTransaction is called on this connection straight away, and it needs an open
        ' SqlConnection, so DbConn's result is used as already open. A Nothing result ends the
        ' save without any message or rollback, since nothing has started yet.
        myConn = DbConn()
        If myConn Is Nothing Then
            Exit Sub
        Else

            ' One SqlCommand carries every statement on the main connection, from the key lookups
            ' to the log row. Its Parameters collection is emptied only where Clear is called, so
            ' names added for one statement stay attached to the next.
            Trans = myConn.BeginTransaction
            cmd = New SqlCommand
            cmd.Connection = myConn
            ' SqlClient refuses to run a command on a connection with a pending local transaction
            ' unless the command's Transaction is set, so this assignment is what lets every
            ' statement below execute.
            cmd.Transaction = Trans
            strQuery = ""
            bNuevoRegistro = True
            ' The key strings start empty. When bAgLigarBO is off, strCveProvBo keeps length 0 and
            ' the copy to the other database further down is skipped.
            strCveMoneda = ""
            strCveMonedaRcp = ""
            strCveProvTC = ""
            strCvePrefBo = ""
            strCveProvBo = ""

            '#################################
            '### SE BUSCA LA CLAVE DEL PROVEEDOR DE TC
            '#################################
            If bAgLigarBO = True Then

                ' Only card payments need the card type. For other payment types strCveProvTC
                ' stays empty and the copy writes '' for both card columns.
                If rbPagoTC.Checked = True Then
                    '## SE TOMA LA CLAVE DEL PROVEEDOR EN BO
                    strQuery = "SELECT agetc_tipo_tarjeta FROM agencia_tarjeta_credito WHERE agencia_id = " & dblAgSel & " AND agetc_id = @agetc"
                    cmd.Parameters.AddWithValue("@agetc", cmbTc.SelectedValue)
                    cmd.CommandText = strQuery
                    Try
                        ' ExecuteScalar returns Object, converted implicitly to String. No row
                        ' gives Nothing, while a NULL column value fails the conversion inside the
                        ' Try and takes the rollback path.
                        strCveProvTC = cmd.ExecuteScalar
                    Catch ex As Exception
                        ' Each lookup failure rolls back the transaction, which has written
                        ' nothing yet, and closes the connection before reporting, so nothing is
                        ' left open when the sub exits.
                        Trans.Rollback()
                        myConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If

                '#################################
                '### SE BUSCA LA CLAVE DE LA MONEDA
                '#################################
                strQuery = "SELECT mon_codigo FROM moneda WHERE mon_id = @mon"
                ' mon_codigo of the selected currency is kept in strCveMonedaRcp. The query on the
                ' DbBO connection later matches it against mon_id_universal to get that database's
                ' own mon_id.
                cmd.Parameters.AddWithValue("@mon", cmbMoneda.SelectedValue)
                cmd.CommandText = strQuery
                Try
                    strCveMonedaRcp = cmd.ExecuteScalar
                Catch ex As Exception
                    Trans.Rollback()
                    myConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                '## BUSCAMOS LA CLAVE DEL PROVEEDOR EN BO
                strQuery = "SELECT prov_clave_bo FROM proveedor WHERE agencia_id = " & dblAgSel & " AND prov_id = @prov"
                ' @prov here, and @mon and @agetc above, are bound again by the INSERT below. The
                ' Clear that precedes the INSERT stops the same name from being declared twice in
                ' one command.
                cmd.Parameters.AddWithValue("@prov", strProvId)
                cmd.CommandText = strQuery
                Try
                    ' The result decides whether a copy goes to the other database. An empty or
                    ' Nothing value (Len gives 0 for both) skips it even when bAgLigarBO is set.
                    strCveProvBo = cmd.ExecuteScalar
                Catch ex As Exception
                    Trans.Rollback()
                    myConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If

            '#################################
            '### INSERTAMOS EL PAGO
            '#################################

            If Clave = 0 Then
                '#########################################################
                '##### CREACION DE CLAVE DE SOLICITUD DE PAGO
                '#########################################################
                bNuevoRegistro = True
                ' strObs is written as the log row's description at the end, placed inside quotes
                ' directly in the SQL text.
                strObs = "CREACION DE LA SOLICITUD"

                ' The source of the new id depends on bAgLigarBO. When set, it comes from
                ' solicitud_pago on the other database, so that both rows share one solpag_id.
                ' Otherwise it is numbered within this agency, event and quote in the main table.
                If bAgLigarBO = True Then

                    '#########################################################
                    '###### SE GENERA LA CLAVE DEL PAGO EN BO
                    '#########################################################

                    cnExiste = modTELROVIK.DbBO()
                    If cnExiste IsNot Nothing Then
                        ' The id query runs on its own DbBO connection, outside any transaction,
                        ' and that connection is closed before the main insert. The copy further
                        ' down opens a fresh DbBO connection.
                        scm = New SqlCommand
                        scm.Connection = cnExiste
                        strQuery = "SELECT "
                        ' ISNULL(MAX, 0) + 1 gives 1 for an empty table and one past the highest
                        ' id otherwise; ids 1, 2 and 5 give 6. It counts over the whole
                        ' solicitud_pago table, with no filter.
                        strQuery = strQuery & "ISNULL(MAX(solpag_id), 0) + 1 AS solpagId "
                        strQuery = strQuery & "FROM "
                        strQuery = strQuery & "solicitud_pago "
                        scm.CommandText = strQuery
                        Try
                            Clave = scm.ExecuteScalar
                        Catch ex As Exception
                            Trans.Rollback()
                            cnExiste.Close()
                            myConn.Close()
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                        cnExiste.Close()
                    Else
                        ' Getting no connection from DbBO rolls back the main transaction and ends
                        ' the save without a message.
                        Trans.Rollback()
                        myConn.Close()
                        Exit Sub
                    End If
                Else
                    '#########################################################
                    '###### SE GENERA LA CLAVE DEL PAGO EN TELROVIK
                    '#########################################################
                    strQuery = "SELECT ISNULL(MAX(solpag_id),0) + 1 FROM [corponline].[dbo].[telrovik_agencia_solicitud_pago] WHERE agencia_id = " & dblAgSel & " AND evento_id = " & dblEveId & " AND cot_id = " & dblCotId
                    ' This next-id query is scoped by agencia_id, evento_id and cot_id, so
                    ' different quotes can each have solpag_id 1. It runs on cmd inside the main
                    ' transaction.
                    cmd.CommandText = strQuery
                    Try
                        Clave = cmd.ExecuteScalar
                    Catch ex As Exception
                        Trans.Rollback()
                        myConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If

                ' Clear drops the lookup parameters, because the INSERT binds @prov and @mon again
                ' under the same names.
                cmd.Parameters.Clear()
                ' Values are appended in exactly the order of this column list. Text fields are
                ' bound parameters, while ids, amounts, flags and dates are concatenated as
                ' literals. Any column added or moved here must be mirrored in the value part.
                strQuery = "INSERT INTO [corponline].[dbo].[telrovik_agencia_solicitud_pago]"
                strQuery = strQuery & "([agencia_id]"
                strQuery = strQuery & ",[evento_id]"
                strQuery = strQuery & ",[cot_id]"
                strQuery = strQuery & ",[solpag_id]"
                strQuery = strQuery & ",[cot_dk]"
                strQuery = strQuery & ",[solpag_fecha_captura]"
                strQuery = strQuery & ",[prov_id]"
                strQuery = strQuery & ",[prov_rfc]"
                strQuery = strQuery & ",[prov_razon_social]"
                strQuery = strQuery & ",[prov_enviarmail_a]"
                strQuery = strQuery & ",[prov_email]"
                strQuery = strQuery & ",[prov_banco]"
                strQuery = strQuery & ",[prov_cuenta]"
                strQuery = strQuery & ",[prov_aba]"
                strQuery = strQuery & ",[prov_swift]"
                strQuery = strQuery & ",[prov_iban]"
                strQuery = strQuery & ",[solpag_tipo_pago]"
                strQuery = strQuery & ",[mon_id]"
                strQuery = strQuery & ",[agetc_id]"
                strQuery = strQuery & ",[solpag_tipo_cambio]"
                strQuery = strQuery & ",[solpag_monto_mn]"
                strQuery = strQuery & ",[solpag_monto_ext]"
                strQuery = strQuery & ",[solpag_pagarantes_de]"
                strQuery = strQuery & ",[solpag_monto_pagado]"
                strQuery = strQuery & ",[solpag_concepto]"
                strQuery = strQuery & ",[solpag_observaciones]"
                strQuery = strQuery & ",[ageusr_email]"
                strQuery = strQuery & ",[solpag_estatus]"
                strQuery = strQuery & ",[solpag_numero_factura] "
                strQuery = strQuery & ",[solpag_subtotal] "
                strQuery = strQuery & ",[solpag_iva] "
                strQuery = strQuery & ",[solpag_ish] "
                strQuery = strQuery & ",[solpag_servicio]"
                strQuery = strQuery & ",[tp_id]"
                strQuery = strQuery & ",[solpag_oi]"
                strQuery = strQuery & ",[solpag_hospedaje]"
                strQuery = strQuery & ",[solpag_alimento]"
                strQuery = strQuery & ",[solpag_sesion]"
                strQuery = strQuery & ",[solpag_audiovideo]"
                strQuery = strQuery & ",[solpag_tterrestre]"
                strQuery = strQuery & ",[solpag_taereo]"
                strQuery = strQuery & ",[solpag_otro]) "
                strQuery = strQuery & "VALUES("
                strQuery = strQuery & dblAgSel
                strQuery = strQuery & "," & dblEveId
                strQuery = strQuery & "," & dblCotId
                strQuery = strQuery & "," & Clave
                strQuery = strQuery & ",@dk"
                cmd.Parameters.AddWithValue("@dk", txtDK.Text)
                ' Dates go in as 'yyyyMMdd' literals, a form SQL Server reads the same way under
                ' any language or date-format setting. Only the date part of the picker is kept.
                strQuery = strQuery & ",'" & Format(dtFechaCaptura.Value, "yyyyMMdd") & "'"
                strQuery = strQuery & ",@prov"
                cmd.Parameters.AddWithValue("@prov", strProvId)
                strQuery = strQuery & ",@rfc"
                cmd.Parameters.AddWithValue("@rfc", txtRFCProv.Text)
                strQuery = strQuery & ",@rs"
                cmd.Parameters.AddWithValue("@rs", txtRSProv.Text)
                strQuery = strQuery & ",@enviarmail"
                cmd.Parameters.AddWithValue("@enviarmail", txtEnviarMailA.Text)
                strQuery = strQuery & ",@mail"
                cmd.Parameters.AddWithValue("@mail", txtMailProv.Text)
                strQuery = strQuery & ",@banco"
                cmd.Parameters.AddWithValue("@banco", txtBanco.Text)
                strQuery = strQuery & ",@cuenta"
                cmd.Parameters.AddWithValue("@cuenta", txtCuenta.Text)
                strQuery = strQuery & ",@aba"
                cmd.Parameters.AddWithValue("@aba", txtABA.Text)
                strQuery = strQuery & ",@swift"
                cmd.Parameters.AddWithValue("@swift", txtSWIFT.Text)
                strQuery = strQuery & ",@iban"
                cmd.Parameters.AddWithValue("@iban", txtIban.Text)
                ' Each payment-type radio button adds one literal for solpag_tipo_pago:
                ' rbTransferencia gives 1, rbCheque 3, rbEfectivo 4 and rbPagoTC 5. A value is
                ' appended only for the checked one, keeping one value per column.
                If rbTransferencia.Checked = True Then
                    strQuery = strQuery & ",1"
                ElseIf rbCheque.Checked = True Then
                    strQuery = strQuery & ",3"
                ElseIf rbEfectivo.Checked = True Then
                    strQuery = strQuery & ",4"
                ElseIf rbPagoTC.Checked = True Then
                    strQuery = strQuery & ",5"
                End If
                strQuery = strQuery & ",@mon"
                cmd.Parameters.AddWithValue("@mon", cmbMoneda.SelectedValue)
                ' For card payments, agetc_id is the card selected in cmbTc; every other payment
                ' type stores 0.
                If rbPagoTC.Checked = True Then
                    strQuery = strQuery & ",@agetc"
                    cmd.Parameters.AddWithValue("@agetc", cmbTc.SelectedValue)
                Else
                    strQuery = strQuery & ",0"
                End If
                ' A non-numeric or empty exchange rate is stored as 1, and non-numeric amounts as
                ' 0, so no value slot is ever left blank. The other-database copy and the UPDATE
                ' use the same defaults.
                If IsNumeric(txtTipoCambio.Text) = True Then
                    strQuery = strQuery & "," & CDbl(txtTipoCambio.Text)
                Else
                    strQuery = strQuery & ",1"
                End If
                If IsNumeric(txtCantidadMN.Text) = True Then
                    strQuery = strQuery & "," & CDbl(txtCantidadMN.Text)
                Else
                    strQuery = strQuery & ",0"
                End If
                If IsNumeric(txtCantidadExt.Text) = True Then
                    strQuery = strQuery & "," & CDbl(txtCantidadExt.Text)
                Else
                    strQuery = strQuery & ",0"
                End If
                ' solpag_pagarantes_de takes the date from dtPagarAntesDe. The literal that
                ' follows sets solpag_monto_pagado to 0 for every new request.
                strQuery = strQuery & ",'" & Format(dtPagarAntesDe.Value, "yyyyMMdd") & "'"
                strQuery = strQuery & ",0"
                strQuery = strQuery & ",@concepto"
                ' Apostrophes in concepto and observaciones are replaced with the acute accent
                ' before binding. The UPDATE branch binds these two texts as typed.
                cmd.Parameters.AddWithValue("@concepto", Replace(txtConcepto.Text, "'", "´"))
                strQuery = strQuery & ",@observaciones"
                cmd.Parameters.AddWithValue("@observaciones", Replace(txtObservaciones.Text, "'", "´"))
                strQuery = strQuery & ",@usrmail"
                cmd.Parameters.AddWithValue("@usrmail", strUsrEmail)
                ' solpag_estatus starts at 1 for each new request; the invoice number is bound
                ' next.
                strQuery = strQuery & ",1"
                strQuery = strQuery & ",@factura"
                cmd.Parameters.AddWithValue("@factura", txtFacturaPagar.Text)


                '###Subtotal, iva, ish,servicio, clasificacion, otros impuestos
                If IsNumeric(txtSubTotal.Text) = True Then
                    strQuery = strQuery & "," & CDbl(txtSubTotal.Text)
                Else
                    strQuery = strQuery & ",0"
                End If

                If IsNumeric(txtIva.Text) = True Then
                    strQuery = strQuery & "," & CDbl(txtIva.Text)
                Else
                    strQuery = strQuery & ",0"
                End If

                If IsNumeric(txtIsh.Text) = True Then
                    strQuery = strQuery & "," & CDbl(txtIsh.Text)
                Else
                    strQuery = strQuery & ",0"
                End If

                If IsNumeric(txtServicio.Text) = True Then
                    strQuery = strQuery & "," & CDbl(txtServicio.Text) & ""
                Else
                    strQuery = strQuery & ",0"
                End If
                strQuery = strQuery & ",@tp"
                cmd.Parameters.AddWithValue("@tp", cmbClasificacionPago.SelectedValue.ToString)

                If IsNumeric(txtOtrosImpuestos.Text) = True Then
                    strQuery = strQuery & "," & CDbl(txtOtrosImpuestos.Text)
                Else
                    strQuery = strQuery & ",0"
                End If

                '###Generales
                If chbHospedaje.Checked = True Then
                    strQuery = strQuery & ",1"
                Else
                    strQuery = strQuery & ",0"
                End If
                If chbAlimentos.Checked = True Then
                    strQuery = strQuery & ",1"
                Else
                    strQuery = strQuery & ",0"
                End If
                If chbSesion.Checked = True Then
                    strQuery = strQuery & ",1"
                Else
                    strQuery = strQuery & ",0"
                End If
                If chbAudioVideo.Checked = True Then
                    strQuery = strQuery & ",1"
                Else
                    strQuery = strQuery & ",0"
                End If
                If chbTTerrestre.Checked = True Then
                    strQuery = strQuery & ",1"
                Else
                    strQuery = strQuery & ",0"
                End If
                If chbTAereo.Checked = True Then
                    strQuery = strQuery & ",1"
                Else
                    strQuery = strQuery & ",0"
                End If
                If chbOtro.Checked = True Then
                    strQuery = strQuery & ",1)"
                Else
                    strQuery = strQuery & ",0)"
                End If


                cmd.CommandText = strQuery
                Try
                    ' ExecuteScalar runs a statement that returns no rows. Its result is ignored;
                    ' only an exception matters.
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' Resetting Clave keeps the form on the insert path, so the next save asks for
                    ' a new id instead of updating a row that was rolled back.
                    Clave = 0
                    Trans.Rollback()
                    myConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                '######################################################
                '##### APUNTAMOS EL PAGO EN BO
                '######################################################
                If bAgLigarBO = True And Len(strCveProvBo) > 0 Then

                    cnExiste = modTELROVIK.DbBO()
                    If cnExiste IsNot Nothing Then

                        scm = New SqlCommand
                        scm.Connection = cnExiste
                        ' strMonedaBO starts empty, so an unmatched currency is later bound as an
                        ' empty value.
                        Dim strMonedaBO As String = ""

                        '#######################################
                        '### SE BUSCA LA CLAVE DE LA MONEDA EN BO
                        '#######################################
                        strQuery = "SELECT mon_id FROM moneda WHERE mon_id_universal = @moncod"
                        ' Prefixing "" turns a Nothing left by the earlier mon_codigo lookup into
                        ' an empty string before binding.
                        scm.Parameters.AddWithValue("@moncod", "" & strCveMonedaRcp)
                        scm.CommandText = strQuery
                        Try
                            ' No matching row yields Nothing, which the later "" & strMonedaBO
                            ' turns into ''. This lookup runs on scm before TransBO exists, so it
                            ' sits outside that transaction.
                            strMonedaBO = scm.ExecuteScalar
                        Catch ex As Exception
                            Trans.Rollback()
                            cnExiste.Close()
                            myConn.Close()
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try

                        ' The copy repeats most of the request under the same Clave, with its own
                        ' provider key (strCveProvBo), currency id (strMonedaBO) and user id
                        ' (strUsrIdBO). Its value list follows these 56 columns in order, and the
                        ' trailing comments name each one.
                        strQuery = "INSERT INTO [ant].[dbo].[solicitud_pago]"
                        strQuery = strQuery & "([solpag_id] "
                        strQuery = strQuery & ",[suc_id] "
                        strQuery = strQuery & ",[solpag_fecha_captura] "
                        strQuery = strQuery & ",[cxpc_id] "
                        strQuery = strQuery & ",[solpag_tipo] "
                        strQuery = strQuery & ",[solpag_dk] "
                        strQuery = strQuery & ",[solpag_evento] "
                        strQuery = strQuery & ",[solpag_pasajero] "
                        strQuery = strQuery & ",[solpag_tipo_tarjeta] "
                        strQuery = strQuery & ",[solpag_numero_tarjeta] "
                        strQuery = strQuery & ",[mon_id] "
                        strQuery = strQuery & ",[solpag_tipo_cambio] "
                        strQuery = strQuery & ",[solpag_cantidad] "
                        strQuery = strQuery & ",[solpag_cantidad_extranjero] "
                        strQuery = strQuery & ",[solpag_pagar_antes] "
                        strQuery = strQuery & ",[solpag_fecha_servicio] "
                        strQuery = strQuery & ",[solpag_concepto] "
                        strQuery = strQuery & ",[prov_id] "
                        strQuery = strQuery & ",[solpag_prov_razon_social] "
                        strQuery = strQuery & ",[solpag_prov_rfc] "
                        strQuery = strQuery & ",[solpag_prov_direccion] "
                        strQuery = strQuery & ",[solpag_prov_nombre_banco] "
                        strQuery = strQuery & ",[solpag_prov_sucursal_banco] "
                        strQuery = strQuery & ",[solpag_prov_numero_cuenta] "
                        strQuery = strQuery & ",[solpag_prov_numero_clabe] "
                        strQuery = strQuery & ",[solpag_prov_aba] "
                        strQuery = strQuery & ",[solpag_prov_swift] "
                        strQuery = strQuery & ",[solpag_prov_iban] "
                        strQuery = strQuery & ",[usr_id] "
                        strQuery = strQuery & ",[solpag_motivo_cancelacion] "
                        strQuery = strQuery & ",[solpag_fecha_actualizacion] "
                        strQuery = strQuery & ",[solpag_usr_id_actualizacion] "
                        strQuery = strQuery & ",[solpag_estatus] "
                        strQuery = strQuery & ",[solpag_ghtltras_tarifa] "
                        strQuery = strQuery & ",[solpag_ghtltras_otrosimp] "
                        strQuery = strQuery & ",[solpag_ghtltras_subtotal] "
                        strQuery = strQuery & ",[solpag_ghtltras_iva] "
                        strQuery = strQuery & ",[solpag_ghtltras_total] "
                        strQuery = strQuery & ",[solpag_gotroserv_tarifa] "
                        strQuery = strQuery & ",[solpag_gotroserv_otrosimp] "
                        strQuery = strQuery & ",[solpag_gotroserv_subtotal] "
                        strQuery = strQuery & ",[solpag_gotroserv_iva] "
                        strQuery = strQuery & ",[solpag_gotroserv_total] "
                        strQuery = strQuery & ",[solpag_sfhtltras_tarifa] "
                        strQuery = strQuery & ",[solpag_sfhtltras_otrosimp] "
                        strQuery = strQuery & ",[solpag_sfhtltras_subtotal] "
                        strQuery = strQuery & ",[solpag_sfhtltras_iva] "
                        strQuery = strQuery & ",[solpag_sfhtltras_total] "
                        strQuery = strQuery & ",[solpag_sfotroserv_tarifa] "
                        strQuery = strQuery & ",[solpag_sfotroserv_otrosimp] "
                        strQuery = strQuery & ",[solpag_sfotroserv_subtotal] "
                        strQuery = strQuery & ",[solpag_sfotroserv_iva] "
                        strQuery = strQuery & ",[solpag_sfotroserv_total] "
                        strQuery = strQuery & ",[cencos_id] "
                        strQuery = strQuery & ",[solpag_contabilizada] "
                        strQuery = strQuery & ",[solpag_numero_factura]) "

                        strQuery = strQuery & "VALUES("
                        ' Clave was read from this same database's solicitud_pago before the main
                        ' insert, so the main row and the copy carry the same number.
                        strQuery = strQuery & Clave 'solpag_id
                        ' suc_id is fixed at '1' and cxpc_id at 1 for every copy; the payment type
                        ' uses the same 1/3/4/5 mapping as the main insert.
                        strQuery = strQuery & ",'1'"  'suc_id
                        strQuery = strQuery & ",'" & Format(dtFechaCaptura.Value, "yyyyMMdd") & "'"  'solpag_fecha_captura
                        strQuery = strQuery & ",1"  'cxpc_id
                        If rbTransferencia.Checked = True Then
                            strQuery = strQuery & ",1"  'solpag_tipo
                        ElseIf rbCheque.Checked = True Then
                            strQuery = strQuery & ",3"  'solpag_tipo
                        ElseIf rbEfectivo.Checked = True Then
                            strQuery = strQuery & ",4"  'solpag_tipo
                        ElseIf rbPagoTC.Checked = True Then
                            strQuery = strQuery & ",5"  'solpag_tipo
                        End If
                        strQuery = strQuery & ",@dk"          'solpag_dk
                        scm.Parameters.AddWithValue("@dk", txtDK.Text)
                        strQuery = strQuery & ",@evento"  'solpag_evento
                        scm.Parameters.AddWithValue("@evento", txtNombreEvento.Text)
                        ' Columns with no field on the form get empty strings: solpag_pasajero
                        ' here, and later solpag_prov_direccion, solpag_prov_sucursal_banco and
                        ' solpag_motivo_cancelacion.
                        strQuery = strQuery & ",''"  'solpag_pasajero

                        ' For card payments, the card-type column takes agetc_tipo_tarjeta from
                        ' the earlier lookup. The card-number column takes cmbTc.SelectedValue,
                        ' the same value stored as agetc_id in the main row. The "" prefix
                        ' converts both to text.
                        If rbPagoTC.Checked = True Then
                            strQuery = strQuery & ",@tipotarjeta"  'solpag_tipo_tarjeta
                            scm.Parameters.AddWithValue("@tipotarjeta", "" & strCveProvTC)
                            strQuery = strQuery & ",@numtarjeta"  'solpag_numero_tarjeta
                            scm.Parameters.AddWithValue("@numtarjeta", "" & cmbTc.SelectedValue)
                        Else
                            strQuery = strQuery & ",''" 'solpag_tipo_tarjeta
                            strQuery = strQuery & ",''" 'solpag_numero_tarjeta
                        End If

                        strQuery = strQuery & ",@monbo"  'mon_id
                        scm.Parameters.AddWithValue("@monbo", "" & strMonedaBO)
                        If IsNumeric(txtTipoCambio.Text) = True Then
                            strQuery = strQuery & "," & CDbl(txtTipoCambio.Text)  'solpag_tipo_cambio
                        Else
                            strQuery = strQuery & ",1"  'solpag_tipo_cambio
                        End If
                        If IsNumeric(txtCantidadMN.Text) = True Then
                            strQuery = strQuery & "," & CDbl(txtCantidadMN.Text)  'solpag_cantidad
                        Else
                            strQuery = strQuery & ",0"  'solpag_cantidad
                        End If
                        If IsNumeric(txtCantidadExt.Text) = True Then
                            strQuery = strQuery & "," & CDbl(txtCantidadExt.Text)  'solpag_cantidad_extranjero
                        Else
                            strQuery = strQuery & ",0"  'solpag_cantidad_extranjero
                        End If

                        ' dtPagarAntesDe supplies both solpag_pagar_antes and
                        ' solpag_fecha_servicio.
                        strQuery = strQuery & ",'" & Format(dtPagarAntesDe.Value, "yyyyMMdd") & "'"  'solpag_pagar_antes
                        strQuery = strQuery & ",'" & Format(dtPagarAntesDe.Value, "yyyyMMdd") & "'"  'solpag_fecha_servicio
                        strQuery = strQuery & ",@concepto"  'solpag_concepto
                        scm.Parameters.AddWithValue("@concepto", Replace(txtConcepto.Text, "'", "´"))
                        strQuery = strQuery & ",@provbo"  'prov_id
                        scm.Parameters.AddWithValue("@provbo", strCveProvBo)
                        strQuery = strQuery & ",@rs"  'solpag_prov_razon_social
                        scm.Parameters.AddWithValue("@rs", txtRSProv.Text)
                        strQuery = strQuery & ",@rfc"  'solpag_prov_rfc
                        scm.Parameters.AddWithValue("@rfc", txtRFCProv.Text)
                        strQuery = strQuery & ",''"  'solpag_prov_direccion
                        strQuery = strQuery & ",@banco"  'solpag_prov_nombre_banco
                        scm.Parameters.AddWithValue("@banco", txtBanco.Text)
                        strQuery = strQuery & ",''"  'solpag_prov_sucursal_banco
                        ' @cuenta appears twice in the SQL text but is bound once, so txtCuenta
                        ' fills both solpag_prov_numero_cuenta and solpag_prov_numero_clabe.
                        strQuery = strQuery & ",@cuenta"  'solpag_prov_numero_cuenta
                        scm.Parameters.AddWithValue("@cuenta", txtCuenta.Text)
                        strQuery = strQuery & ",@cuenta"  'solpag_prov_numero_clabe
                        strQuery = strQuery & ",@aba"  'solpag_prov_aba
                        scm.Parameters.AddWithValue("@aba", txtABA.Text)
                        strQuery = strQuery & ",@swift"  'solpag_prov_swift
                        scm.Parameters.AddWithValue("@swift", txtSWIFT.Text)
                        strQuery = strQuery & ",@iban"  'solpag_prov_iban
                        scm.Parameters.AddWithValue("@iban", txtIban.Text)
                        ' @usrbo likewise fills both usr_id and solpag_usr_id_actualizacion.
                        ' solpag_fecha_actualizacion gets today's date without time.
                        strQuery = strQuery & ",@usrbo"  'usr_id
                        scm.Parameters.AddWithValue("@usrbo", strUsrIdBO)
                        strQuery = strQuery & ",''"  'solpag_motivo_cancelacion
                        strQuery = strQuery & ",'" & Format(Now, "yyyyMMdd") & "'"  'solpag_fecha_actualizacion
                        strQuery = strQuery & ",@usrbo"  'solpag_usr_id_actualizacion

                        'solpag_estatus
                        strQuery = strQuery & ",1"
                        'solpag_ghtltras_tarifa
                        strQuery = strQuery & ",0"
                        'solpag_ghtltras_otrosimp
                        strQuery = strQuery & ",0"
                        'solpag_ghtltras_subtotal
                        strQuery = strQuery & ",0"
                        'solpag_ghtltras_iva
                        strQuery = strQuery & ",0"
                        'solpag_ghtltras_total
                        strQuery = strQuery & ",0"

                        'solpag_gotroserv_tarifa
                        strQuery = strQuery & ",0"
                        'solpag_gotroserv_otrosimp
                        strQuery = strQuery & ",0"
                        'solpag_gotroserv_subtotal
                        strQuery = strQuery & ",0"
                        'solpag_gotroserv_iva
                        strQuery = strQuery & ",0"
                        'solpag_gotroserv_total
                        strQuery = strQuery & ",0"

                        'solpag_sfhtltras_tarifa
                        strQuery = strQuery & ",0"
                        'solpag_sfhtltras_otrosimp
                        strQuery = strQuery & ",0"
                        'solpag_sfhtltras_subtotal
                        strQuery = strQuery & ",0"
                        'solpag_sfhtltras_iva
                        strQuery = strQuery & ",0"
                        'solpag_sfhtltras_total
                        strQuery = strQuery & ",0"

                        ' The ghtltras, gotroserv and sfhtltras groups were all written as 0
                        ' above; only the solpag_sfotroserv group carries amounts.
                        ' dblOrdComplementaria gathers the extra charges for that group's otrosimp
                        ' column.
                        dblComisionI = 0
                        dblOrdComplementaria = 0
                        dblOrdenId = 0
                        '## Iva
                        dblIva = 0

                        ' Non-numeric boxes add nothing. Example: ISH 30, service 100 and other
                        ' taxes 20 give dblOrdComplementaria = 150.
                        If IsNumeric(txtIsh.Text) = True Then
                            dblOrdComplementaria = dblOrdComplementaria + CDbl(txtIsh.Text)
                        End If
                        If IsNumeric(txtServicio.Text) = True Then
                            dblOrdComplementaria = dblOrdComplementaria + CDbl(txtServicio.Text)
                        End If

                        If IsNumeric(txtOtrosImpuestos.Text) = True Then
                            dblOrdComplementaria = dblOrdComplementaria + CDbl(txtOtrosImpuestos.Text)
                        End If


                        'solpag_sfotroserv_tarifa
                        If IsNumeric(txtSubTotal.Text) = True Then
                            ' dblTarifa keeps the subtotal (or 0) for the sfotroserv_subtotal
                            ' value appended two steps later. In VB, + binds tighter than &, so
                            ' that value is the numeric sum: a subtotal of 1000 with the 150 above
                            ' gives 1150, not the text "1000150".
                            strQuery = strQuery & "," & CDbl(txtSubTotal.Text)
                            dblTarifa = CDbl(txtSubTotal.Text)
                        Else
                            strQuery = strQuery & ",0"
                            dblTarifa = 0
                        End If

                        'solpag_sfotroserv_otrosimp
                        strQuery = strQuery & "," & dblOrdComplementaria
                        'solpag_sfotroserv_subtotal
                        strQuery = strQuery & "," & dblTarifa + dblOrdComplementaria

                        'solpag_sfotroserv_iva
                        If IsNumeric(txtIva.Text) = True Then
                            ' solpag_sfotroserv_iva is the IVA box as entered, and dblIva receives
                            ' the same number.
                            strQuery = strQuery & "," & CDbl(txtIva.Text)
                            dblIva = CDbl(txtIva.Text)
                        Else
                            strQuery = strQuery & ",0"
                            dblIva = 0
                        End If

                        'solpag_sfotroserv_total
                        If IsNumeric(txtCantidadMN.Text) = True Then
                            ' The group total is txtCantidadMN as entered, not a sum. With
                            ' subtotal 1150 and IVA 160, the stored total is whatever the amount
                            ' box holds, whether or not it equals 1310.
                            strQuery = strQuery & "," & CDbl(txtCantidadMN.Text)
                        Else
                            strQuery = strQuery & ",0"
                        End If

                        'Campos extra
                        strQuery = strQuery & ",''"
                        ' The value sequence closes with '' for cencos_id and 0 for
                        ' solpag_contabilizada, then the bound invoice number, which ends the
                        ' VALUES list.
                        strQuery = strQuery & ",0"
                        strQuery = strQuery & ",@factura)"
                        scm.Parameters.AddWithValue("@factura", txtFacturaPagar.Text)

                        ' TransBO is started only here, after the currency lookup on the same
                        ' connection. From here on, the copy stays pending until the main
                        ' transaction has committed.
                        TransBO = cnExiste.BeginTransaction
                        ' As with cmd, scm must name the pending transaction or SqlClient refuses
                        ' to execute it on cnExiste.
                        scm.Transaction = TransBO
                        scm.CommandText = strQuery
                        Try
                            scm.ExecuteScalar()
                        Catch ex As Exception
                            ' The main transaction is rolled back and cnExiste closed. Closing a
                            ' SqlConnection rolls back its pending transaction, so TransBO needs
                            ' no explicit Rollback on this path.
                            Trans.Rollback()
                            cnExiste.Close()
                            myConn.Close()
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try

                        ' The back-office copy stays uncommitted, with its connection open, until the
                        ' main transaction commits. The failure path above closes it as well.
                    End If
                End If
            Else
                '##################################################
                '#### ACTUALIZACION
                '##################################################
                strObs = "ACTUALIZACION DE LA SOLICITUD"
                ' The update path writes only to the main table and never opens the other
                ' database, so TransBO stays Nothing. The key columns, cot_dk, capture date, user
                ' email and status keep their stored values.
                bNuevoRegistro = False
                ' Clear removes the lookup parameters, because @prov and @mon are bound again by
                ' the UPDATE.
                cmd.Parameters.Clear()
                ' The first SET clause has no leading comma and every later one starts with one.
                ' Each clause is either bound or a concatenated literal, with the same defaults as
                ' the insert.
                strQuery = "UPDATE [corponline].[dbo].[telrovik_agencia_solicitud_pago] "
                strQuery = strQuery & "SET "
                strQuery = strQuery & "[prov_id] = @prov"
                cmd.Parameters.AddWithValue("@prov", strProvId)
                strQuery = strQuery & ",[prov_rfc] = @rfc"
                cmd.Parameters.AddWithValue("@rfc", txtRFCProv.Text)
                strQuery = strQuery & ",[prov_razon_social] = @rs"
                cmd.Parameters.AddWithValue("@rs", txtRSProv.Text)
                strQuery = strQuery & ",[prov_enviarmail_a] = @enviarmail"
                cmd.Parameters.AddWithValue("@enviarmail", txtEnviarMailA.Text)
                strQuery = strQuery & ",[prov_email] = @mail"
                cmd.Parameters.AddWithValue("@mail", txtMailProv.Text)
                strQuery = strQuery & ",[prov_banco] = @banco"
                cmd.Parameters.AddWithValue("@banco", txtBanco.Text)
                strQuery = strQuery & ",[prov_cuenta] = @cuenta"
                cmd.Parameters.AddWithValue("@cuenta", txtCuenta.Text)
                strQuery = strQuery & ",[prov_aba] = @aba"
                cmd.Parameters.AddWithValue("@aba", txtABA.Text)
                strQuery = strQuery & ",[prov_swift] = @swift"
                cmd.Parameters.AddWithValue("@swift", txtSWIFT.Text)
                strQuery = strQuery & ",[prov_iban] = @iban"
                cmd.Parameters.AddWithValue("@iban", txtIban.Text)
                ' Same 1/3/4/5 mapping for solpag_tipo_pago as on insert.
                If rbTransferencia.Checked = True Then
                    strQuery = strQuery & ",[solpag_tipo_pago] = 1"  'solpag_tipo
                ElseIf rbCheque.Checked = True Then
                    strQuery = strQuery & ",[solpag_tipo_pago] = 3"  'solpag_tipo
                ElseIf rbEfectivo.Checked = True Then
                    strQuery = strQuery & ",[solpag_tipo_pago] = 4"  'solpag_tipo
                ElseIf rbPagoTC.Checked = True Then
                    strQuery = strQuery & ",[solpag_tipo_pago] = 5"  'solpag_tipo
                End If
                strQuery = strQuery & ",[mon_id] = @mon"
                cmd.Parameters.AddWithValue("@mon", cmbMoneda.SelectedValue)
                If rbPagoTC.Checked = True Then
                    strQuery = strQuery & ",[agetc_id] = @agetc"
                    cmd.Parameters.AddWithValue("@agetc", cmbTc.SelectedValue)
                Else
                    ' Switching a request away from card payment sets agetc_id back to 0.
                    strQuery = strQuery & ",[agetc_id] = 0"
                End If
                If IsNumeric(txtTipoCambio.Text) = True Then
                    strQuery = strQuery & ",[solpag_tipo_cambio] = " & CDbl(txtTipoCambio.Text)
                Else
                    strQuery = strQuery & ",[solpag_tipo_cambio] = 1"
                End If
                If IsNumeric(txtCantidadMN.Text) = True Then
                    strQuery = strQuery & ",[solpag_monto_mn] = " & CDbl(txtCantidadMN.Text)
                Else
                    strQuery = strQuery & ",[solpag_monto_mn] = 0"
                End If
                If IsNumeric(txtCantidadExt.Text) = True Then
                    strQuery = strQuery & ",[solpag_monto_ext] = " & CDbl(txtCantidadExt.Text)
                Else
                    strQuery = strQuery & ",[solpag_monto_ext] = 0"
                End If
                ' Only the due date is rewritten; the capture date written on insert stays as it
                ' was.
                strQuery = strQuery & ",[solpag_pagarantes_de] = '" & Format(dtPagarAntesDe.Value, "yyyyMMdd") & "'"
                strQuery = strQuery & ",[solpag_concepto] = @concepto"
                cmd.Parameters.AddWithValue("@concepto", txtConcepto.Text)
                strQuery = strQuery & ",[solpag_observaciones] = @observaciones"
                cmd.Parameters.AddWithValue("@observaciones", txtObservaciones.Text)
                strQuery = strQuery & ",[solpag_numero_factura] = @factura"
                cmd.Parameters.AddWithValue("@factura", txtFacturaPagar.Text)

                '###Subtotal, iva ,ish ,servicio, clasificacion, otros impuestos

                If IsNumeric(txtSubTotal.Text) = True Then
                    ' Amount columns use the insert's defaults: non-numeric text stores 0, and a
                    ' blank IVA becomes 0 when chbNoDesglosaIVA allowed it.
                    strQuery = strQuery & ",[solpag_subtotal] = " & CDbl(txtSubTotal.Text)
                Else
                    strQuery = strQuery & ",[solpag_subtotal] = 0"
                End If

                If IsNumeric(txtIva.Text) = True Then
                    strQuery = strQuery & ",[solpag_iva] = " & CDbl(txtIva.Text)
                Else
                    strQuery = strQuery & ",[solpag_iva] = 0"
                End If

                If IsNumeric(txtIsh.Text) = True Then
                    strQuery = strQuery & ",[solpag_ish] = " & CDbl(txtIsh.Text)
                Else
                    strQuery = strQuery & ",[solpag_ish] = 0"
                End If

                If IsNumeric(txtServicio.Text) = True Then
                    strQuery = strQuery & ",[solpag_servicio] = " & CDbl(txtServicio.Text)
                Else
                    strQuery = strQuery & ",[solpag_servicio] = 0"
                End If

                strQuery = strQuery & ",[tp_id] = @tp"
                cmd.Parameters.AddWithValue("@tp", cmbClasificacionPago.SelectedValue.ToString)

                If IsNumeric(txtOtrosImpuestos.Text) = True Then
                    strQuery = strQuery & ",[solpag_oi] = " & CDbl(txtOtrosImpuestos.Text)
                Else
                    strQuery = strQuery & ",[solpag_oi] = 0"
                End If

                '#####Generales
                If chbHospedaje.Checked = True Then
                    ' Every flag is rewritten, so unchecking a category clears it in the stored
                    ' row. The last clause ends with a space so WHERE can follow directly.
                    strQuery = strQuery & ",[solpag_hospedaje] = 1"
                Else
                    strQuery = strQuery & ",[solpag_hospedaje] = 0"
                End If
                If chbAlimentos.Checked = True Then
                    strQuery = strQuery & ",[solpag_alimento] = 1"
                Else
                    strQuery = strQuery & ",[solpag_alimento] = 0"
                End If
                If chbSesion.Checked = True Then
                    strQuery = strQuery & ",[solpag_sesion] = 1"
                Else
                    strQuery = strQuery & ",[solpag_sesion] = 0"
                End If
                If chbAudioVideo.Checked = True Then
                    strQuery = strQuery & ",[solpag_audiovideo] = 1"
                Else
                    strQuery = strQuery & ",[solpag_audiovideo] = 0"
                End If
                If chbTTerrestre.Checked = True Then
                    strQuery = strQuery & ",[solpag_tterrestre] = 1"
                Else
                    strQuery = strQuery & ",[solpag_tterrestre] = 0"
                End If
                If chbTAereo.Checked = True Then
                    strQuery = strQuery & ",[solpag_taereo] = 1"
                Else
                    strQuery = strQuery & ",[solpag_taereo] = 0"
                End If
                If chbOtro.Checked = True Then
                    strQuery = strQuery & ",[solpag_otro] = 1 "
                Else
                    strQuery = strQuery & ",[solpag_otro] = 0 "
                End If

                ' The WHERE matches the four-part key agencia_id, evento_id, cot_id and solpag_id.
                ' If no row matches, the UPDATE changes nothing, raises no error, and the save
                ' continues.
                strQuery = strQuery & "WHERE "
                strQuery = strQuery & "[agencia_id] = " & dblAgSel & " AND "
                strQuery = strQuery & "[evento_id] = " & dblEveId & " AND "
                strQuery = strQuery & "[cot_id] = " & dblCotId & " AND "
                strQuery = strQuery & "[solpag_id] = " & Clave

                cmd.CommandText = strQuery
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    Trans.Rollback()
                    myConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If

            '#######################################################################
            '#### SE ELIMINAN LOS ARCHIVOS DESCARGADOS
            '#######################################################################

            strQuery = "DELETE FROM telrovik_agencia_solicitud_pago_archivo WHERE "
            ' Attachments are replaced wholesale: every file row of this request is deleted and
            ' the tree's nodes are inserted again below, all in the same transaction, so a failure
            ' leaves the earlier rows in place. The table name has no database prefix, so it
            ' resolves in the connection's current database.
            strQuery = strQuery & "[agencia_id] = " & dblAgSel & " AND "
            strQuery = strQuery & "[evento_id] = " & dblEveId & " AND "
            strQuery = strQuery & "[cot_id] = " & dblCotId & " AND "
            strQuery = strQuery & "[solpag_id] = " & Clave

            ' cmd still holds the parameters bound for the INSERT or UPDATE; this DELETE uses only
            ' literals and refers to none of them.
            cmd.CommandText = strQuery
            Try
                cmd.ExecuteScalar()
            Catch ex As Exception
                ' From here on, a failure may also find a pending TransBO, which is rolled back
                ' and its connection closed before the main rollback. Clave goes back to 0 only
                ' for new requests.
                If bNuevoRegistro = True Then Clave = 0
                If TransBO IsNot Nothing Then
                    TransBO.Rollback()
                    cnExiste.Close()
                End If
                Trans.Rollback()
                myConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            cont = 0
            ' Only top-level nodes of tvSop are read. Nodes with empty Text are skipped without
            ' using a number, so solpagarc_id stays consecutive: nodes "a", "" and "b" get 1 and
            ' 2.
            For Each nodo In tvSop.Nodes
                If nodo.Text.Length > 0 Then
                    cont = cont + 1
                    ' Clear runs for each node because @nombre, @archivo and @usrmail are bound
                    ' again on every pass.
                    cmd.Parameters.Clear()
                    ' The INSERT has no column list, so the values must match the table's column
                    ' order, which the trailing comments spell out.
                    strQuery = "INSERT INTO telrovik_agencia_solicitud_pago_archivo "
                    strQuery = strQuery & "VALUES("

                    strQuery = strQuery & dblAgSel 'agencia_id
                    strQuery = strQuery & "," & dblEveId 'evento_id
                    strQuery = strQuery & "," & dblCotId 'cot_id
                    strQuery = strQuery & "," & Clave 'solpag_id
                    strQuery = strQuery & "," & cont 'solpagarc_id
                    strQuery = strQuery & ",@nombre" 'solpagarc_nombre
                    cmd.Parameters.AddWithValue("@nombre", nodo.Text)
                    strQuery = strQuery & ",@archivo" 'solpagarc_archivo
                    ' Prefixing "" turns a node whose Tag is Nothing into an empty string before
                    ' binding.
                    cmd.Parameters.AddWithValue("@archivo", "" & nodo.Tag)
                    strQuery = strQuery & ",@usrmail)" 'solpagarc_usrmail
                    cmd.Parameters.AddWithValue("@usrmail", strUsrEmail)


                    cmd.CommandText = strQuery
                    Try

                        cmd.ExecuteScalar()
                    Catch ex As Exception
                        If bNuevoRegistro = True Then Clave = 0
                        If TransBO IsNot Nothing Then
                            TransBO.Rollback()
                            cnExiste.Close()
                        End If
                        Trans.Rollback()
                        myConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If
            Next

            '#######################################################################
            '##### ACTUALIZAMOS LA BITACORA
            '#######################################################################
            cmd.Parameters.Clear()
            ' One log row is written per save, keyed like the request. strObs separates creation
            ' from update, and the timestamp literal uses Now to the second on a 24-hour clock.
            strQuery = "INSERT INTO [corponline].[dbo].[telrovik_agencia_solicitud_pago_bitacora]"
            strQuery = strQuery & "([agencia_id]"
            strQuery = strQuery & ",[evento_id]"
            strQuery = strQuery & ",[cot_id]"
            strQuery = strQuery & ",[solpag_id]"
            strQuery = strQuery & ",[ageusr_email]"
            strQuery = strQuery & ",[solpagbit_fecha]"
            strQuery = strQuery & ",[solpagbit_descripcion]) "
            strQuery = strQuery & "VALUES("
            strQuery = strQuery & dblAgSel
            strQuery = strQuery & "," & dblEveId
            strQuery = strQuery & "," & dblCotId
            strQuery = strQuery & "," & Clave
            strQuery = strQuery & ",@usrmail"
            cmd.Parameters.AddWithValue("@usrmail", strUsrEmail)
            strQuery = strQuery & ",'" & Format(Now, "yyyyMMdd HH:mm:ss") & "'"
            strQuery = strQuery & ",'" & strObs & "')"

            cmd.CommandText = strQuery
            Try
                cmd.ExecuteScalar()
            Catch ex As Exception
                If bNuevoRegistro = True Then Clave = 0
                If TransBO IsNot Nothing Then
                    TransBO.Rollback()
                    cnExiste.Close()
                End If
                Trans.Rollback()
                myConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' The main transaction commits first; the commit on cnExiste is reached only after
            ' that call has returned, and each connection is closed after its own commit.
            Trans.Commit()
            myConn.Close()
            If TransBO IsNot Nothing Then
                TransBO.Commit()
                cnExiste.Close()
            End If

            ' For a new request, the generated Clave is shown in txtIdSolicitud; updates leave the
            ' box unchanged.
            If bNuevoRegistro = True Then
                txtIdSolicitud.Text = Clave
            End If

            ' These run only after both commits, outside any transaction opened in this sub.
            ActualizaBitacora()
            GeneraFormato()

            ' The success message is reached only when every statement and both commits have
            ' completed.
            MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub


#End Region

End Class
