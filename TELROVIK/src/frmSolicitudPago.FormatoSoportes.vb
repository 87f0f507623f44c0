Partial Public Class frmSolicitudPago
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds up the amounts of the request. A national currency request takes the total as its
    ''' amount in national currency; any other takes it as the foreign amount and converts it
    ''' with the exchange rate.
    ''' </summary>
    Private Sub CalculaCantidades(ByVal bNacional As Boolean)
        ' The total starts at 0, and a blank or non-numeric field adds nothing to it.
        Dim dblTotal As Double = 0
        ' The rate defaults to 1. When txtTipoCambio is not numeric, the national amount equals
        ' the foreign total.
        Dim dblTipoCambioSol As Double = 1

        ' Example: subtotal 1000, IVA 160, ISH 30, service 50 and blank other taxes give a total
        ' of 1240.
        For Each strCantidad As String In New String() {txtSubTotal.Text, txtIva.Text, txtIsh.Text, txtServicio.Text, txtOtrosImpuestos.Text}
            If IsNumeric(strCantidad) Then dblTotal = dblTotal + CDbl(strCantidad)
        Next
        If IsNumeric(txtTipoCambio.Text) Then dblTipoCambioSol = CDbl(txtTipoCambio.Text)

        ' Example: a foreign request with a total of 1240 and a rate of 18.5 writes 22940.00 to
        ' txtCantidadMN and 1240.00 to txtCantidadExt.
        If bNacional Then
            txtCantidadMN.Text = Format(dblTotal, "0.00")
            txtCantidadExt.Text = "0.00"
        Else
            txtCantidadMN.Text = Format(dblTotal * dblTipoCambioSol, "0.00")
            txtCantidadExt.Text = Format(dblTotal, "0.00")
        End If
    End Sub

    ''' <summary>
    ''' Builds the printable request. The report receives a WHERE clause through its "query"
    ''' parameter.
    ''' </summary>
    Private Sub GeneraFormato()
        ' Every report table below gets this connection, which points the report at the server
        ' held in strServidor.
        Dim cnx As New CrystalDecisions.Shared.ConnectionInfo
        cnx.DatabaseName = "corponline"
        cnx.ServerName = strServidor

        ' The previous report is handed to CierraReporte before rdReport is replaced with a new
        ' instance.
        CierraReporte(crvSolicitud, rdReport)
        rdReport = New rptSolicitudPago
        rdReport.Refresh()

        Dim pv As New CrystalDecisions.Shared.ParameterValues
        ' The filter names the request by its full key of agency, event, quote and request id, the
        ' same four values that ActualizaBitacora and Guardar use.
        pv.AddValue(" WHERE agencia_id = " & dblAgSel & " AND evento_id = " & dblEveId & " AND cot_id = " & dblCotId & " AND solpag_id = " & Clave)
        rdReport.DataDefinition.ParameterFields.Item("query").ApplyCurrentValues(pv)

        ' Each table's logon info is replaced with cnx before the viewer receives the report.
        For Each myTable As CrystalDecisions.CrystalReports.Engine.Table In rdReport.Database.Tables
            Dim myTableLogonInfo As CrystalDecisions.Shared.TableLogOnInfo = myTable.LogOnInfo
            myTableLogonInfo.ConnectionInfo = cnx
            myTable.ApplyLogOnInfo(myTableLogonInfo)
        Next

        ' The report source is assigned last, after the parameter and the logons are set.
        crvSolicitud.ReportSource = rdReport
    End Sub

    ''' <summary>
    ''' With bLimpiar, the grid is unbound and reduced to the header row and three columns.
    ''' Otherwise only the captions and widths are applied.
    ''' </summary>
    Private Sub ConfiguraBitacora(ByVal bLimpiar As Boolean)
        If bLimpiar = True Then
            fgBit.DataSource = Nothing
            ' A row count of 1 keeps only the header row, so the grid shows no old entries while
            ' it is unbound.
            fgBit.Rows.Count = 1
            fgBit.Cols.Count = 3
        End If

        ' The captions follow the column order of the SELECT in ActualizaBitacora: date, user,
        ' description.
        fgBit.Cols(0).Caption = "Fecha"
        fgBit.Cols(1).Caption = "Usuario"
        fgBit.Cols(2).Caption = "Descripción"
        fgBit.AutoSizeCols()
    End Sub

    Private Sub ActualizaBitacora()
        ' A Clave of 0 means the request has not been saved, so it can have no log rows.
        If Clave = 0 Then
            Exit Sub
        End If

        Dim cnn As SqlClient.SqlConnection = DbConn()
        ' When DbConn gives Nothing, the grid keeps whatever it showed before.
        If Not cnn Is Nothing Then
            Dim cmd As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter
            Dim dt As New DataTable
            cmd.Connection = cnn

            ' The grid is unbound and cleared before the new table is filled.
            ConfiguraBitacora(True)
            ' The join matches the log row to the user on both agency and e-mail, so log rows
            ' without a matching user do not appear. The date is converted to text, and the newest
            ' entries come first.
            cmd.CommandText = "SELECT CONVERT(NVARCHAR(23), a.solpagbit_fecha), b.ageusr_nombre, a.solpagbit_descripcion " & _
                "FROM telrovik_agencia_solicitud_pago_bitacora a, agencia_usuario b " & _
                "WHERE a.agencia_id = b.agencia_id AND a.ageusr_email = b.ageusr_email AND " & _
                "a.agencia_id = @agencia_id AND a.evento_id = @evento_id AND a.cot_id = @cot_id AND a.solpag_id = @solpag_id " & _
                "ORDER BY a.solpagbit_fecha DESC"
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmd.Parameters.AddWithValue("@evento_id", dblEveId)
            cmd.Parameters.AddWithValue("@cot_id", dblCotId)
            cmd.Parameters.AddWithValue("@solpag_id", Clave)
            da.SelectCommand = cmd
            da.Fill(dt)
            fgBit.DataSource = dt

            ' The captions and widths are applied again after binding, to the columns of the newly
            ' bound table.
            ConfiguraBitacora(False)
            cnn.Close()
        End If
    End Sub

#Region "Soportes"
    ''' <summary>
    ''' Connects to the FTP server and enters the event's DK folder, creating it when bCrear is
    ''' set. Any failing step shows the library's error text and gives Nothing.
    ''' </summary>
    Private Function FtpSoporte(ByVal bCrear As Boolean) As Chilkat.Ftp2
        Dim ftp As New Chilkat.Ftp2
        ' Each later step runs only while success is True, so a failed unlock or connect skips
        ' everything else and ends in the error message.
        Dim success As Boolean = ftp.UnlockComponent("<CHILKAT_UNLOCK_CODE>")

        If success Then
            ftp.Hostname = "ftp.example"
            ftp.Username = "ftpuser"
            ftp.Password = "<FTP_PASSWORD>"
            success = ftp.Connect()
        End If
        ' The fixed folder path is entered one level at a time, and the first failure stops the
        ' descent.
        For Each strDir As String In New String() {"site.example", "wwwroot", "www", "TELROVIK", "BPM"}
            If success Then success = ftp.ChangeRemoteDir(strDir)
        Next
        If success Then
            ' Delete and download pass bCrear as False, so for them a missing DK folder is an
            ' error.
            success = ftp.ChangeRemoteDir(Me.txtDK.Text)
            If success = False And bCrear Then
                ' AndAlso tries to enter the folder only when its creation succeeded.
                success = ftp.CreateRemoteDir(Me.txtDK.Text) AndAlso ftp.ChangeRemoteDir(Me.txtDK.Text)
            End If
        End If

        If success = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If
        ' The caller receives a connected session and must call Disconnect on it.
        Return ftp
    End Function

    Private Sub biAddSop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddSop.Click
        ofdSoporte.RestoreDirectory = True
        ofdSoporte.FilterIndex = 1
        ofdSoporte.Filter = "Archivos todos (*.*)|*.*"
        ofdSoporte.AddExtension = True
        ' The full path and the bare name are kept in fields because the background worker reads
        ' them. The bare name becomes both the remote file name and the tree text.
        If ofdSoporte.ShowDialog() = DialogResult.OK AndAlso Len(ofdSoporte.FileName) > 0 Then
            Me.strFileSoporte = ofdSoporte.SafeFileName
            Me.strPathFileSoporte = ofdSoporte.FileName

            ' The panel shown here is hidden by the RunWorkerCompleted handler whatever the
            ' outcome.
            Me.pnlProgress.Visible = True
            bgwUSoporte.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Uploads the chosen file; e.Result tells the completed handler whether to list it.
    ''' </summary>
    Private Sub bgwUSoporte_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwUSoporte.DoWork
        Dim ftp As Chilkat.Ftp2 = FtpSoporte(True)
        ' e.Result is set to False before any early exit, so a failed connection leaves the tree
        ' unchanged.
        e.Result = False
        If ftp Is Nothing Then Exit Sub

        ' The file goes into the current remote folder, which is the DK folder that FtpSoporte
        ' entered.
        If ftp.PutFile(Me.strPathFileSoporte, Me.strFileSoporte) = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            e.Result = True
        End If
        ftp.Disconnect()
    End Sub

    Private Sub bgwUSoporte_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwUSoporte.RunWorkerCompleted
        ' AndAlso matters here, because reading e.Result after DoWork has thrown raises an
        ' exception.
        If e.Error Is Nothing AndAlso CBool(e.Result) Then
            Dim nNuevo As TreeNode = Me.tvSop.Nodes.Add(Me.strFileSoporte)
            ' Example: DK "A12" and file "f.pdf" give a Tag of strAgDirFTP & "A12/f.pdf". Guardar
            ' stores this Tag as the attachment's file, and the web view later builds its address
            ' from it.
            nNuevo.Tag = strAgDirFTP & Me.txtDK.Text & "/" & Me.strFileSoporte
        End If
        Me.pnlProgress.Visible = False
    End Sub

    Private Sub biDelSop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelSop.Click
        If Not Me.tvSop.SelectedNode Is Nothing Then
            Dim ftp As Chilkat.Ftp2 = FtpSoporte(False)
            If ftp Is Nothing Then Exit Sub

            ' The node is removed only after the server confirms the delete. Guardar rewrites the
            ' attachment rows from the tree on the next save.
            If ftp.DeleteRemoteFile(Me.tvSop.SelectedNode.Text) = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Me.tvSop.SelectedNode.Remove()
            End If
            ftp.Disconnect()
        End If
    End Sub

    Private Sub tvSop_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSop.NodeMouseDoubleClick
        ' A double-click while a download is running is ignored, because RunWorkerAsync on a busy
        ' worker throws.
        If bgwDSoporte.IsBusy Then Exit Sub
        Me.pnlProgress.Visible = True
        bgwDSoporte.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' PDFs are fetched over FTP and shown in the PDF viewer; other files are left for
    ''' RunWorkerCompleted to show in the web view.
    ''' </summary>
    Private Sub bgwDSoporte_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwDSoporte.DoWork
        If tvSop.SelectedNode Is Nothing = False Then
            ' The extension check takes the last three characters of the Tag, so "plan.PDF" gives
            ' "PDF", which lowercases to "pdf".
            If LCase(Mid(tvSop.SelectedNode.Tag, Len(tvSop.SelectedNode.Tag) - 2, 3)) = "pdf" Then
                ' This flag tells the completed handler whether to open the web view. False keeps
                ' it closed because the PDF viewer is used instead.
                bDescargarSoporte = False
                Dim ftp As Chilkat.Ftp2 = FtpSoporte(False)
                If ftp Is Nothing Then Exit Sub

                ' The whole remote file is read into memory before the session is closed.
                Dim stream As New IO.MemoryStream(ftp.GetRemoteFileBinaryData(tvSop.SelectedNode.Text))
                ftp.Disconnect()
                ' The viewer controls are changed through Invoke because DoWork runs off the UI
                ' thread.
                Me.Invoke(New MethodInvoker(Sub()
                                                pdfvcSoporte.Load(stream)
                                                wbSop.Visible = False
                                                pdfvcSoporte.Visible = True
                                            End Sub))
            Else
                bDescargarSoporte = True
            End If
        End If
    End Sub

    Private Sub bgwDSoporte_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwDSoporte.RunWorkerCompleted
        If bDescargarSoporte = True Then
            ' Every occurrence of "www/" is removed from the stored Tag to form the web address.
            wbSop.Url = New Uri(Replace(tvSop.SelectedNode.Tag, "www/", ""))
            pdfvcSoporte.Visible = False
            wbSop.Visible = True
        End If
        ' The progress panel is hidden in both branches.
        pnlProgress.Visible = False
    End Sub

    Private Sub tsmiDescargarArchivo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiDescargarArchivo.Click
        If tvSop.SelectedNode Is Nothing = False Then
            ' The session is opened before the folder dialog, so cancelling the dialog still
            ' connects and disconnects.
            Dim ftp As Chilkat.Ftp2 = FtpSoporte(False)
            If ftp Is Nothing Then Exit Sub

            If fbdSoporte.ShowDialog() = DialogResult.OK AndAlso fbdSoporte.SelectedPath.Length > 0 Then
                ' The local copy keeps the node's text as its name inside the chosen folder.
                If ftp.GetFile(tvSop.SelectedNode.Text, fbdSoporte.SelectedPath + "/" + tvSop.SelectedNode.Text) = False Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("El archivo se descargó correctamente.", "ARCHIVO DESCARGADO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            ' Disconnect runs whether or not the dialog was accepted.
            ftp.Disconnect()
        End If
    End Sub
#End Region
End Class
