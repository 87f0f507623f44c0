' Handles a closing record's supporting files and its change log on this form. Selecting a support
' runs a background worker. Its DoWork copies the tree selection and txtDk through Invoke. It then
' either downloads a PDF over FTP into the PDF viewer, or sets bDescargarSoporte so that
' RunWorkerCompleted, back on the UI thread, points the web browser at the node's Tag.
' tsmiDescargarArchivo walks the same FTP folder chain and saves the selected file to a folder the
' user picks. ActualizaBitacora reloads the log grid from SQL Server, using ConfiguraBitacora to
' clear the grid before binding and to caption its columns after.
Imports System
Imports System.Data
Imports System.Math
Imports System.Drawing.Color
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System.IO

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs off the UI thread, so it never reads controls directly and only hands work back to the
    ''' form through Invoke.
    ''' </summary>
    Private Sub bgwDSoporte_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwDSoporte.DoWork
        Dim stream As MemoryStream
        Dim bNodo As Boolean = False
        Dim oTag As Object = Nothing
        Dim strTexto As String = ""
        Dim strDk As String = ""
        ' The synchronous Invoke copies the selected node's Tag and Text and txtDk into locals
        ' before any network work. If no node is selected, bNodo stays False and the worker does
        ' nothing further.
        Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
                                                             If tvSop.SelectedNode Is Nothing = False Then
                                                                 bNodo = True
                                                                 oTag = tvSop.SelectedNode.Tag
                                                                 strTexto = tvSop.SelectedNode.Text
                                                             End If
                                                             strDk = txtDk.Text
                                                         End Sub))

        'Se pasan a una variable global el valor para saber si se descargará el soporte o mostrará en pantalla
        If bNodo = True Then
            ' The last three characters of the Tag, lowercased, choose the branch. For "Acta.PDF"
            ' (length 8), Mid(oTag, 6, 3) gives "PDF", which becomes "pdf", so the file is
            ' streamed into the viewer. For "x.docx" it gives "ocx", which falls through to the
            ' browser branch.
            If LCase(Mid(oTag, Len(oTag) - 2, 3)) = "pdf" Then
                ' Cleared here so that RunWorkerCompleted does not also navigate the browser after
                ' the PDF is shown.
                bDescargarSoporte = False
                Dim ftpTest As New Chilkat.Ftp2()
                Dim success As Boolean
                ' Each Chilkat call returns False on failure and leaves the reason in
                ' LastErrorText, which the message box shows before the worker stops.
                success = ftpTest.UnlockComponent("CHILKAT_UNLOCK_CODE")

                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ftpTest.Hostname = "ftp.example"
                ftpTest.Username = "ftpusuario"
                ftpTest.Password = "FTP_PASSWORD"

                ' Connect and login to the FTP server.
                success = ftpTest.Connect()
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Each ChangeRemoteDir is relative to the previous one, so the order builds
                ' sitio.example/wwwroot/www/TELROVIK/BPM/<txtDk>. Any failing step stops before the
                ' file is read.
                Try
                success = ftpTest.ChangeRemoteDir("sitio.example")
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                success = ftpTest.ChangeRemoteDir("wwwroot")
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                success = ftpTest.ChangeRemoteDir("www")
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                success = ftpTest.ChangeRemoteDir("TELROVIK")
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                success = ftpTest.ChangeRemoteDir("BPM")
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                success = ftpTest.ChangeRemoteDir(strDk)
                If (success <> True) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Downloads the whole file, named by the node's Text, into memory from the current
                ' remote directory, which is the txtDk folder reached above.
                stream = New MemoryStream(ftpTest.GetRemoteFileBinaryData(strTexto))
                ' Loading the viewer and swapping visibility must run on the UI thread. The
                ' browser is hidden so that only the PDF is visible.
                Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
                                                                     pdfvcSoporte.Load(stream)
                                                                     wbSop.Visible = False
                                                                     pdfvcSoporte.Visible = True
                                                                 End Sub))
                Finally
                    ' Finally also runs on every Exit Sub inside the Try, so the session is
                    ' disconnected after any failed directory change or after the load.
                    ftpTest.Disconnect()
                End Try

            Else
                ' Non-PDF supports are not fetched here. The flag tells RunWorkerCompleted to show
                ' them in the browser instead.
                bDescargarSoporte = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread once DoWork returns, whichever branch it took, and hides the progress
    ''' panel at the end.
    ''' </summary>
    Private Sub bgwDSoporte_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwDSoporte.RunWorkerCompleted
        Dim uriAddress As Uri
        Dim strNewString As String
        If bDescargarSoporte = True Then
            ' This removes every "www/" in the Tag. For example, "…/www/TELROVIK/BPM/x.docx" becomes
            ' "…/TELROVIK/BPM/x.docx". The result must be an absolute URI or the Uri constructor
            ' throws.
            strNewString = Replace(tvSop.SelectedNode.Tag, "www/", "")
            uriAddress = New Uri(strNewString)
            wbSop.Url = uriAddress
            pdfvcSoporte.Visible = False
            wbSop.Visible = True
        End If
        pnlProgress.Visible = False
    End Sub

    ''' <summary>
    ''' Uses the same login and folder walk as DoWork, but on the UI thread and reading txtDk
    ''' directly. The file is written to disk rather than displayed.
    ''' </summary>
    Private Sub tsmiDescargarArchivo_Click(sender As Object, e As System.EventArgs) Handles tsmiDescargarArchivo.Click
        If tvSop.SelectedNode Is Nothing = False Then
            Dim ftpTest As New Chilkat.Ftp2()
            Dim success As Boolean
            success = ftpTest.UnlockComponent("CHILKAT_UNLOCK_CODE")

            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ftpTest.Hostname = "ftp.example"
            ftpTest.Username = "ftpusuario"
            ftpTest.Password = "FTP_PASSWORD"

            ' Connect and login to the FTP server.
            success = ftpTest.Connect()
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Try
            success = ftpTest.ChangeRemoteDir("sitio.example")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftpTest.ChangeRemoteDir("wwwroot")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftpTest.ChangeRemoteDir("www")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftpTest.ChangeRemoteDir("TELROVIK")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftpTest.ChangeRemoteDir("BPM")
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            success = ftpTest.ChangeRemoteDir(txtDk.Text)
            If (success <> True) Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The folder dialog opens while the FTP session is still connected, so the connection
            ' stays up while the user chooses.
            Dim drSoporte As DialogResult = fbdSoporte.ShowDialog()
            ' Only a confirmed dialog with a non-empty path triggers the download. The file keeps its remote name inside
            ' the chosen folder.
            If drSoporte = DialogResult.OK AndAlso fbdSoporte.SelectedPath.Length > 0 Then
                ' GetFile takes the remote name relative to the txtDk folder plus a full local
                ' path. For SelectedPath "C:\Temp" and Text "a.pdf", it writes "C:\Temp/a.pdf".
                success = ftpTest.GetFile(tvSop.SelectedNode.Text, fbdSoporte.SelectedPath + "/" + tvSop.SelectedNode.Text)
                If success <> True Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftpTest.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    MessageBox.Show("El archivo se descargó correctamente.", "ARCHIVO DESCARGADO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If


            End If
            Finally
                ' Disconnects on every exit from the Try, including a cancelled dialog or a failed
                ' download.
                ftpTest.Disconnect()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' With bLimpiar True, the grid is unbound and reset to a single row and three columns, so the
    ''' headers show with no data. With False it only re-captions the columns, because a bound
    ''' DataTable brings its own columns and the first query column comes back unnamed.
    ''' </summary>
    Private Sub ConfiguraBitacora(ByVal bLimpiar As Boolean)
        If bLimpiar = True Then
            fgBit.DataSource = Nothing
            fgBit.Rows.Count = 1
            fgBit.Cols.Count = 3
        End If

        ' Captions are assigned by position, so they must stay in the same order as the SELECT
        ' list: date, user name, description.
        fgBit.Cols(0).Caption = "Fecha"
        fgBit.Cols(1).Caption = "Usuario"
        fgBit.Cols(2).Caption = "Descripción"
        fgBit.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Reloads the log for the current closing. When Clave is 0 or DbConn returns Nothing, it does
    ''' nothing and the grid keeps whatever it showed before.
    ''' </summary>
    Private Sub ActualizaBitacora()
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim da As SqlDataAdapter
        Dim dt As DataTable
        Dim strCmd As String = ""

        If Clave <> 0 Then
            cnn = DbConn()
            'ini la conexión
            If Not cnn Is Nothing Then
                cmd = New SqlCommand
                cmd.Connection = cnn
                Try

                'La carga de datos a la tabla
                ConfiguraBitacora(True)
                strCmd = "SELECT "
                ' The date is converted to text on the server, so the grid shows a string.
                ' Ordering is still done on the raw date column, newest first.
                strCmd = strCmd + "CONVERT(NVARCHAR(23), a.cierrebit_fecha)"
                strCmd = strCmd + ",b.ageusr_nombre"
                strCmd = strCmd + ",a.cierrebit_descripcion "
                strCmd = strCmd + "FROM "
                ' This is a comma join filtered by the WHERE pairs on agencia_id and ageusr_email.
                ' Log rows whose user has no match in agencia_usuario are left out.
                strCmd = strCmd + "telrovik_agencia_evento_cierre_bitacora a, "
                strCmd = strCmd + "agencia_usuario b "
                strCmd = strCmd + "WHERE "
                strCmd = strCmd + "a.agencia_id = b.agencia_id AND "
                strCmd = strCmd + "a.ageusr_email = b.ageusr_email AND "
                strCmd = strCmd + "a.agencia_id = @agencia_id AND "
                strCmd = strCmd + "a.evento_id = @evento_id AND "
                strCmd = strCmd + "a.cot_id = @cot_id AND "
                strCmd = strCmd + "a.cierre_id = @cierre_id "
                strCmd = strCmd + "ORDER BY "
                strCmd = strCmd + "a.cierrebit_fecha DESC"

                cmd.CommandText = strCmd
                ' The four parameters together identify one closing, taking their values from the
                ' form's fields. AddWithValue infers each SQL type from the field's value.
                cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmd.Parameters.AddWithValue("@evento_id", dblEveId)
                cmd.Parameters.AddWithValue("@cot_id", dblCotId)
                cmd.Parameters.AddWithValue("@cierre_id", Clave)
                da = New SqlDataAdapter
                dt = New DataTable
                da.SelectCommand = cmd
                ' Fill opens the connection itself if it is closed, and returns it to that state
                ' afterwards.
                da.Fill(dt)
                fgBit.DataSource = dt

                ConfiguraBitacora(False)
                fgBit.AutoSizeCols()
                Finally
                    ' Runs even when the query throws, so the connection is closed on any error.
                    cnn.Close()
                    If Not da Is Nothing Then da.Dispose()
                    cmd.Dispose()
                End Try
            End If
        End If
    End Sub

End Class
