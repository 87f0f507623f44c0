' Manages the image files attached to an approved quotation of an event. It loads the quotation
' header into text boxes, lists the stored images in the grid fgImg, uploads newly picked files
' over FTP and records them in telrovik_agencia_evento_imagen, and deletes stored images from both
' places. Every query and the remote folder name are keyed by dblAgSel, dblEveId and dblCotId, so
' ImportarEvento must set the two fields before ObtieneInformacion, Guardar or a delete runs. The
' grid holds three columns: image id, path or file name, and an operation flag where 0 marks a row
' read from the database and 1 a row added in this session. Guardar acts only on flag-1 rows
' inside one transaction and then reloads the list, so saved rows come back with flag 0 and their
' database ids.
Imports System.Data.Sql
Imports System.Data.SqlClient
Public Class frmImagenes
    ''' <summary>
    ''' Backing value of the CatId property; the local variable of the same name in ImportarEvento
    ''' shadows it there.
    ''' </summary>
    Private dblCatId As Double = 0
    Private dblEveId As Double = 0
    ''' <summary>
    ''' Quotation id paired with dblEveId. It stays 0 until a quotation is imported and forms the
    ''' last part of the remote folder name.
    ''' </summary>
    Private dblCotId As Double = 0

    Public Property CatId() As Double
        Get
            CatId = dblCatId
        End Get
        Set(ByVal value As Double)
            dblCatId = value
        End Set
    End Property

    ''' <summary>
    ''' The list is cleared first. When both dblSelEveId and dblSelCotId are non-zero, that
    ''' quotation is then loaded at once instead of waiting for the import button.
    ''' </summary>
    Private Sub frmImagenes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The wait cursor covers the database reads done by ImportarEvento and is reset once they
        ' finish.
        Cursor = Cursors.WaitCursor

        Me.WindowState = FormWindowState.Maximized

        NuevaCaptura()

        '05 Feb 2015 - Checa si se esta llamando desde el panel del Agente 
        If dblSelEveId <> 0 And dblSelCotId <> 0 Then
            ImportarEvento(dblSelEveId, dblSelCotId)
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub biImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biImportar.Click
        ' ShowDialog blocks until the listing closes, so its DialogResult can be checked right
        ' after it.
        Dim frmConsultas As New frmCotizacionListado
        frmConsultas.CatId = 13 '13 es el ID del submenu GENERAR OPERACION ID=13
        frmConsultas.SoloAprobadas = True
        frmConsultas.ShowDialog()

        'Si el usuario selecciono una cotizacion
        If frmConsultas.DialogResult = Windows.Forms.DialogResult.OK Then
            ' On OK the chosen ids are read from dblConEveId and dblConCotId. This replaces
            ' whatever quotation and image list the form held.
            ImportarEvento(dblConEveId, dblConCotId)
        End If
    End Sub

    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        ' On No nothing is written and the grid keeps its pending rows.
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the grid is reset here. The text boxes keep their old values until ImportarEvento reads
    ''' a row.
    ''' </summary>
    Private Sub NuevaCaptura()
        'Limpia la lista
        ConfiguraListado(True)
    End Sub

    ''' <summary>
    ''' Reloads the image list for the given event and quotation into fgImg. It clears the grid,
    ''' stores both ids in the fields so later saves and deletes use them, and binds the query
    ''' result as the grid's data source. If DbConn returns Nothing, the grid stays empty.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblEvId As Double, ByVal dblCotEveId As Double)
        Dim sSQL As String
        Dim dtDatos As DataTable
        Dim sqlAgrega As SqlDataAdapter
        Dim sqlComm As SqlCommand
        Dim sqlConn As SqlConnection

        'Limpia la lista
        ConfiguraListado(True)

        dblEveId = dblEvId
        dblCotId = dblCotEveId

        'Conecta a la BD
        sqlConn = DbConn()

        If sqlConn IsNot Nothing Then
            'Obtiene la informacion de lo que se descargo
            sqlComm = New SqlCommand
            sqlComm.Connection = sqlConn
            ' A timeout of 0 lets the query wait without a limit.
            sqlComm.CommandTimeout = 0

            sSQL = "SELECT imagen_id"
            sSQL = sSQL & ",imagen_ruta AS [RUTA] "
            ' This constant becomes the third grid column, the operation flag. Every row read here
            ' therefore counts as already stored, and biDelImg_Click will delete it from the
            ' server and the database.
            sSQL = sSQL & ",0 "
            sSQL = sSQL & "FROM "
            sSQL = sSQL & "telrovik_agencia_evento_imagen "
            sSQL = sSQL & "WHERE "
            sSQL = sSQL & "agencia_id = @agencia_id AND "
            sSQL = sSQL & "evento_id = @evento_id AND "
            sSQL = sSQL & "cot_id = @cot_id"

            sqlComm.CommandText = sSQL
            ' dblAgSel supplies the agency on every query, so images are scoped to agency, event
            ' and quotation together.
            sqlComm.Parameters.AddWithValue("@agencia_id", dblAgSel)
            sqlComm.Parameters.AddWithValue("@evento_id", dblEveId)
            sqlComm.Parameters.AddWithValue("@cot_id", dblCotId)
            sqlAgrega = New SqlDataAdapter
            dtDatos = New DataTable
            sqlAgrega.SelectCommand = sqlComm
            ' There is no Catch here: a failed Fill propagates to the caller and the layout step
            ' is skipped, while Finally still closes the connection.
            Try
                sqlAgrega.Fill(dtDatos)

                ' Binding replaces the empty grid built by ConfiguraListado(True); the columns now
                ' come from the query, in the order id, path, flag.
                fgImg.DataSource = dtDatos

                'Ajusta la apariencia de la lista
                ConfiguraListado(False)
            Finally
                'Cierra la conexion con la BD
                sqlConn.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the header of one quotation into the text boxes. If a matching row exists, it shows
    ''' the save button and lists the images through ObtieneInformacion. Example: with dblAgSel 3,
    ''' event 12 and quotation 5, the four-table join must find a row with those keys plus matching
    ''' client and sede rows. Otherwise bCargado stays False and the save button is hidden.
    ''' </summary>
    Private Sub ImportarEvento(ByVal dblEvId As Double, ByVal dblId As Double)
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        Dim sqlReg As SqlDataReader
        Dim sSQL As String
        Dim dblCatId As Double = 0
        Dim bCargado As Boolean = False

        'Limpia la pantalla para una nueva captura
        NuevaCaptura()

        'Guarda el ID de la cotizacion aprobada
        dblEveId = dblEvId
        ' Both fields are set before the query, so the parameters below and any later save or
        ' delete use this quotation even when no row is found.
        dblCotId = dblId

        ' ExecuteReader below needs an open connection, so DbConn is expected to return one
        ' already opened, or Nothing on failure.
        sqlConn = DbConn()

        If sqlConn IsNot Nothing Then
            'Obtiene la informacion 
            sqlComm = New SqlCommand
            sqlComm.Connection = sqlConn

            sSQL = "SELECT "
            sSQL = sSQL & "b.cot_dk"
            sSQL = sSQL & ",b.cot_dkgm"
            sSQL = sSQL & ",a.evento_nombre"
            sSQL = sSQL & ",b.cot_nombre_evento"
            sSQL = sSQL & ",b.cot_fecha_inicia"
            sSQL = sSQL & ",b.cot_fecha_termina"
            sSQL = sSQL & ",c.cliente_razon_social"
            sSQL = sSQL & ",d.pais_id"
            sSQL = sSQL & ",d.edo_id"
            sSQL = sSQL & ",d.cd_id "
            sSQL = sSQL & "FROM "
            ' The tables are joined in the WHERE clause, and each join includes agencia_id, so a
            ' quotation only matches event, client and sede rows of the same agency.
            sSQL = sSQL & "telrovik_agencia_evento a, "
            sSQL = sSQL & "telrovik_agencia_evento_cotizacion b, "
            sSQL = sSQL & "cliente c, "
            sSQL = sSQL & "telrovik_agencia_sede d "
            sSQL = sSQL & "WHERE "
            sSQL = sSQL & "b.agencia_id = a.agencia_id AND "
            sSQL = sSQL & "b.evento_id = a.evento_id AND "
            sSQL = sSQL & "b.agencia_id = c.agencia_id AND "
            sSQL = sSQL & "b.cliente_id = c.cliente_id AND "
            sSQL = sSQL & "b.agencia_id = d.agencia_id AND "
            sSQL = sSQL & "b.sede_id = d.sede_id AND "
            sSQL = sSQL & "b.agencia_id = @agencia_id AND "
            sSQL = sSQL & "b.evento_id = @evento_id AND "
            sSQL = sSQL & "b.cot_id = @cot_id"

            sqlComm.CommandText = sSQL
            sqlComm.Parameters.AddWithValue("@agencia_id", dblAgSel)
            sqlComm.Parameters.AddWithValue("@evento_id", dblEveId)
            sqlComm.Parameters.AddWithValue("@cot_id", dblCotId)
            Try
                sqlReg = sqlComm.ExecuteReader()
                ' Each row read overwrites the text boxes, so with more than one row the last one
                ' wins. Reading any row marks the quotation as loaded.
                While sqlReg.Read
                    bCargado = True

                    ' Item values are assigned to Text directly. A DBNull in any of these columns
                    ' raises an exception, which the Catch turns into an error message and an
                    ' unloaded state.
                    txtDK.Text = sqlReg.Item("cot_dk")
                    txtDKGM.Text = sqlReg.Item("cot_dkgm")
                    txtNombreEvento.Text = sqlReg.Item("evento_nombre")
                    txtSubEvento.Text = sqlReg.Item("cot_nombre_evento")
                    ' CDate converts the stored value, and Format shows it as two-digit day,
                    ' two-digit month and four-digit year separated by slashes.
                    txtFechaIni.Text = Format(CDate(sqlReg.Item("cot_fecha_inicia")), "dd/MM/yyyy")
                    txtFechaFin.Text = Format(CDate(sqlReg.Item("cot_fecha_termina")), "dd/MM/yyyy")
                    txtCliente.Text = sqlReg.Item("cliente_razon_social")
                End While

                sqlReg.Close()

            Catch ex As Exception
                bCargado = False
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", _
                                "ERROR", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
            End Try
            ' The connection is closed before ObtieneInformacion runs, because that method gets
            ' its own through DbConn.
            sqlConn.Close()

            ' The save button appears only after the header of a quotation was actually read.
            If bCargado Then
                biGuardar.Visible = True

                ObtieneInformacion(dblEveId, dblCotId)
            Else
                biGuardar.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares fgImg. With bLimpiar True it detaches any bound table and leaves one header row and
    ''' three columns. In both cases it hides column 0 (image id) and column 2 (operation flag), so
    ''' only the path column shows, and it sizes the columns to their content.
    ''' </summary>
    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            fgImg.DataSource = Nothing
            ' Row 0 is the header row, which is why data rows elsewhere are taken from index 1 on.
            fgImg.Rows.Count = 1
            fgImg.Cols.Count = 3
        End If

        fgImg.Cols(0).Visible = False
        fgImg.Cols(2).Visible = False

        fgImg.AutoSizeCols()
    End Sub

    Private Sub biAddImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddImg.Click
        AddImg()
    End Sub

    ''' <summary>
    ''' Lets the user pick one file and appends it as a new unsaved row. Nothing is uploaded or
    ''' written until Guardar.
    ''' </summary>
    Private Sub AddImg()
        ' Initialize common dialog
        ofdImagen.RestoreDirectory = True
        ' The filter string has four entries (jpg, bmp, png and all files), and index 1 preselects
        ' the jpg one.
        ofdImagen.FilterIndex = 1
        ofdImagen.Filter = "Archivos de imagen (*.jpg)|*.jpg|(*.bmp)|*.bmp|(*.png)|*.png|Todos los archivos (*.*)|*.*"
        ofdImagen.AddExtension = True

        ' Set flags and show dialog
        If ofdImagen.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(ofdImagen.FileName) > 0 Then
            ' AGREGAR UNA FILA VACIA
            fgImg.Rows.Add()

            ' Id 0 is a placeholder until Guardar assigns the real one. Rows.Count - 1 is the row
            ' just added.
            fgImg.SetData(fgImg.Rows.Count - 1, 0, 0)           'imagen_id
            ' The full local path is kept because PutFile reads the file from it; only the bare
            ' name reaches the database.
            fgImg.SetData(fgImg.Rows.Count - 1, 1, ofdImagen.FileName)          'imagen_ruta
            ' Flag 1 marks the row for upload and insert in Guardar, and lets biDelImg_Click drop
            ' it from the grid without touching the server.
            fgImg.SetData(fgImg.Rows.Count - 1, 2, 1)           'Operacion 0=anterior 1=nuevo
        End If
        fgImg.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Removes the selected image. Rows with flag 0 exist on the FTP server and in the database, so
    ''' after confirmation the remote file is deleted first and then the table row. The grid row is
    ''' removed only when both steps succeed. Rows with flag 1 are simply dropped from the grid.
    ''' </summary>
    Private Sub biDelImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelImg.Click
        ' Stops when the selection is the header row or an index outside the grid.
        If fgImg.Row < 1 OrElse fgImg.Row >= fgImg.Rows.Count Then Exit Sub

        'Si la fila seleccionada ya ha estado en la BD, entonces eliminarla en la BD.
        If fgImg.GetData(fgImg.Row, 2) = 0 Then
            If MessageBox.Show("Esta seguró que quiere eliminar la imagen seleccionada?", "ELIMINAR IMAGEN", _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                'Conecta por FTP para eliminar el archivo
                Dim sqlConn As SqlConnection
                Dim ftp As New Chilkat.Ftp2()
                Dim ok As Boolean

                ' The FTP component must be unlocked before any other call. On failure its
                ' LastErrorText is shown and nothing is deleted.
                ok = ftp.UnlockComponent("CHILKAT_UNLOCK_CODE")
                If (ok = False) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    Exit Sub
                End If

                'Conecta al servidor
                ftp.Hostname = "ftp.imagenes.example"
                ftp.Username = "usuario.ftp"
                ftp.Password = "FTP_PASSWORD"

                ' Connect and login to the FTP server.
                ok = ftp.Connect()
                If (ok = False) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Every Exit Sub inside this Try still runs Finally, so the FTP session is
                ' disconnected on each early return once connected.
                Try
                'Cambia de carpeta hasta llegar a IMG
                ok = ftp.ChangeRemoteDir("sitio.example")
                If (ok = False) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    Exit Sub
                End If

                ok = ftp.ChangeRemoteDir("wwwroot")
                If (ok = False) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    Exit Sub
                End If

                ok = ftp.ChangeRemoteDir("www")
                If (ok = False) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    Exit Sub
                End If

                ok = ftp.ChangeRemoteDir("econlineimg")
                If (ok = False) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    Exit Sub
                End If

                'La carpeta que se elimina, se genera con el ID de la agencia + ID del evento + ID de la cotizacion, ejemplo: IMG/1_1_1
                ok = ftp.ChangeRemoteDir(dblAgSel & "_" & dblEveId & "_" & dblCotId)
                If (ok = False) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    Exit Sub
                End If

                'Elimina el archivo
                ok = ftp.DeleteRemoteFile(fgImg.GetData(fgImg.Row, 1))
                If (ok = False) Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    Exit Sub
                End If

                Finally
                'Disconnect from the FTP server.
                ftp.Disconnect()
                End Try

                'Elimina el registro de la BD
                Dim sSQL As String
                ' The database row is deleted only after the remote file delete has succeeded.
                Dim sqlComm As SqlCommand

                'Conecta a la BD
                sqlConn = DbConn()

                If sqlConn IsNot Nothing Then
                    'Elimina la imagen
                    sqlComm = New SqlCommand
                    sqlComm.Connection = sqlConn

                    sSQL = "DELETE FROM telrovik_agencia_evento_imagen WHERE "
                    sSQL = sSQL & "agencia_id = @agencia_id AND "
                    sSQL = sSQL & "evento_id = @evento_id AND "
                    sSQL = sSQL & "cot_id = @cot_id AND "
                    ' All four keys are matched, so only that one image of this quotation is
                    ' removed.
                    sSQL = sSQL & "imagen_id = @imagen_id"

                    sqlComm.CommandText = sSQL
                    sqlComm.Parameters.AddWithValue("@agencia_id", dblAgSel)
                    sqlComm.Parameters.AddWithValue("@evento_id", dblEveId)
                    sqlComm.Parameters.AddWithValue("@cot_id", dblCotId)
                    sqlComm.Parameters.AddWithValue("@imagen_id", CStr(fgImg.GetData(fgImg.Row, 0)))

                    Try
                        ' ExecuteScalar is used just to run the statement; its result is ignored.
                        sqlComm.ExecuteScalar()
                    Catch ex As Exception
                        ' On a database error the connection is closed before the message, and the
                        ' grid row stays.
                        sqlConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", _
                                        "ERROR", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    'Cierra la conexion con la BD
                    sqlConn.Close()

                    'Remueve de la pantalla
                    fgImg.Rows.Remove(fgImg.Row)
                End If
            End If
        Else
            'Remueve de la pantalla
            fgImg.Rows.Remove(fgImg.Row)
        End If
        ' Columns are resized whether or not a row was removed.
        fgImg.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' Uploads and records every row added in this session, with one transaction wrapping all
    ''' inserts. For each flag-1 row it computes the next image id, uploads the file into the
    ''' quotation folder, then inserts the row. Any failure rolls back every insert of this call and
    ''' leaves the sub without the success message. On success it commits and reloads the list from
    ''' the database.
    ''' </summary>
    Private Sub Guardar()
        Dim sqlTrans As SqlTransaction
        Dim sqlComm As SqlCommand
        Dim sSQL As String
        Dim iImg As Integer = 0
        Dim sqlConn As SqlConnection = DbConn()

        If sqlConn IsNot Nothing Then
            ' The transaction is attached to a single command, which is reused for every select
            ' and insert in the loop.
            sqlTrans = sqlConn.BeginTransaction()

            sqlComm = New SqlCommand
            sqlComm.Connection = sqlConn
            sqlComm.Transaction = sqlTrans

            sSQL = ""
            iImg = 0

            'Revisa los registros para ver cuales se van a dar de alta
            For iImg = 1 To (fgImg.Rows.Count - 1)
                ' Rows whose path column displays nothing are skipped.
                If fgImg.GetDataDisplay(iImg, 1).Length > 0 Then
                    If fgImg.GetData(iImg, 2) = 1 Then      'NUEVOS REGISTROS

                        ' The next id is one more than the largest id of this quotation, or 1 when
                        ' it has none: with ids 1, 2 and 4 stored, the new row gets 5. The insert
                        ' below runs in the same transaction, so the next new row in this loop
                        ' sees it and gets 6.
                        sSQL = "SELECT ISNULL(MAX(imagen_id), 0) + 1 FROM telrovik_agencia_evento_imagen WHERE "
                        sSQL = sSQL & "agencia_id = @agencia_id AND "
                        sSQL = sSQL & "evento_id = @evento_id AND "
                        sSQL = sSQL & "cot_id = @cot_id"

                        Dim dblNuevoID As Double
                        Try
                            sqlComm.CommandText = sSQL
                            ' Clear is needed because the previous row's insert left five
                            ' parameters on the shared command; re-adding @agencia_id without it
                            ' would repeat the name.
                            sqlComm.Parameters.Clear()
                            sqlComm.Parameters.AddWithValue("@agencia_id", dblAgSel)
                            sqlComm.Parameters.AddWithValue("@evento_id", dblEveId)
                            sqlComm.Parameters.AddWithValue("@cot_id", dblCotId)
                            dblNuevoID = CDbl(sqlComm.ExecuteScalar)

                            If dblNuevoID > 0 Then
                                'Respalda las imagenes en el servidor FTP
                                Dim ftp As New Chilkat.Ftp2()
                                Dim sCarpetaActual As String
                                Dim ok As Boolean

                                ' Each new row opens its own FTP session. A failed unlock,
                                ' connect, folder change or upload rolls back the transaction,
                                ' closes the connection and leaves the sub.
                                ok = ftp.UnlockComponent("CHILKAT_UNLOCK_CODE")
                                If (ok = False) Then
                                    sqlTrans.Rollback()
                                    sqlConn.Close()

                                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                    "ERROR", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                                    Exit Sub
                                End If

                                'Conecta al servidor
                                ftp.Hostname = "ftp.imagenes.example"
                                ftp.Username = "usuario.ftp"
                                ftp.Password = "FTP_PASSWORD"

                                ' Connect and login to the FTP server.
                                ok = ftp.Connect()
                                If (ok = False) Then
                                    sqlTrans.Rollback()
                                    sqlConn.Close()

                                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                    "ERROR", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                                    Exit Sub
                                End If

                                Try
                                'Cambia de carpeta hasta llegar a IMG
                                ok = ftp.ChangeRemoteDir("sitio.example")
                                If (ok = False) Then
                                    sqlTrans.Rollback()
                                    sqlConn.Close()

                                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                    "ERROR", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                                    Exit Sub
                                End If

                                ok = ftp.ChangeRemoteDir("wwwroot")
                                If (ok = False) Then
                                    sqlTrans.Rollback()
                                    sqlConn.Close()

                                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                    "ERROR", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                                    Exit Sub
                                End If

                                ok = ftp.ChangeRemoteDir("www")
                                If (ok = False) Then
                                    sqlTrans.Rollback()
                                    sqlConn.Close()

                                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                    "ERROR", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                                    Exit Sub
                                End If

                                ok = ftp.ChangeRemoteDir("econlineimg")
                                If (ok = False) Then
                                    sqlTrans.Rollback()
                                    sqlConn.Close()

                                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                    "ERROR", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                                    Exit Sub
                                End If

                                'La carpeta se genera con el ID de la agencia + ID del evento + ID de la cotizacion, ejemplo: IMG/1_1_1
                                ok = ftp.ChangeRemoteDir(dblAgSel & "_" & dblEveId & "_" & dblCotId)
                                If (ok = False) Then
                                    ok = ftp.CreateRemoteDir(dblAgSel & "_" & dblEveId & "_" & dblCotId)
                                    If (ok = False) Then
                                        sqlTrans.Rollback()
                                        sqlConn.Close()

                                        MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                        "ERROR", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Error)
                                        Exit Sub
                                    End If

                                    'Le da cambio de directorio
                                    ok = ftp.ChangeRemoteDir(dblAgSel & "_" & dblEveId & "_" & dblCotId)
                                    If (ok = False) Then
                                        sqlTrans.Rollback()
                                        sqlConn.Close()

                                        MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                        "ERROR", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Error)
                                        Exit Sub
                                    End If
                                End If

                                'Manda el archivo por FTP
                                'EXTRAE EL NOMBRE DEL ARCHIVO DEL PATH
                                'Obtiene el nombre del archivo a respaldar
                                sCarpetaActual = fgImg.GetData(iImg, 1)
                                Do While InStr(sCarpetaActual, "\") > 0
                                    sCarpetaActual = Mid(sCarpetaActual, InStr(sCarpetaActual, "\") + 1)
                                Loop

                                ' PutFile reads the local file from its full path and stores it
                                ' under the bare name in the current remote folder.
                                ok = ftp.PutFile(fgImg.GetData(iImg, 1), sCarpetaActual)
                                If (ok = False) Then
                                    sqlTrans.Rollback()
                                    sqlConn.Close()

                                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", _
                                                    "ERROR", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                                    Exit Sub
                                End If

                                Finally
                                'Disconnect from the FTP server.
                                ftp.Disconnect()
                                End Try

                                'Registra solo el nombre del archivo en la BD
                                sSQL = "INSERT INTO telrovik_agencia_evento_imagen "
                                ' VALUES has no column list, so the table's columns must be, in
                                ' order, agency, event, quotation, image id and name.
                                sSQL = sSQL & "VALUES("
                                sSQL = sSQL & "@agencia_id"
                                sSQL = sSQL & ",@evento_id"
                                sSQL = sSQL & ",@cot_id"
                                sSQL = sSQL & ",@imagen_id"
                                sSQL = sSQL & ",@imagen_ruta)"

                                sqlComm.CommandText = sSQL
                                ' The three key parameters added for the id query are still on the
                                ' command, so only the id and name are added here.
                                sqlComm.Parameters.AddWithValue("@imagen_id", dblNuevoID)
                                sqlComm.Parameters.AddWithValue("@imagen_ruta", sCarpetaActual)
                                sqlComm.ExecuteScalar()
                            End If
                        Catch ex As Exception
                            ' Any exception, whether from the id query, the upload or the insert,
                            ' undoes every insert of this call.
                            sqlTrans.Rollback()
                            sqlConn.Close()
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", _
                                            "ERROR", _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    End If
                End If
            Next iImg

            ' Reached only when no row took an error path; all inserts become permanent together.
            sqlTrans.Commit()

            'Cierra la conexion con la BD
            sqlConn.Close()

            ' Reloading rebuilds the grid from the table, so saved rows show their new ids and
            ' flag 0, and a later delete of them goes through the server path.
            ObtieneInformacion(dblEveId, dblCotId)

            MessageBox.Show("La información se guardó correctamente!", _
                            "INFORMACION GUARDADA", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Warning)
        End If
    End Sub

End Class
