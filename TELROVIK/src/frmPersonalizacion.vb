' Loads one agency's settings into the form, lets the user edit them, and writes them back to SQL
' Server. On load, the currency combo is filled first. The card grid is then reset, and the agency
' row and its credit-card rows are read into the controls. The card grid's columns 0–13 line up,
' in order, with the card SELECT, the ConfiguraTarjetas captions and maps, and the parameters in
' Guardar, so a change to one must be mirrored in the others. Saving runs in a single transaction:
' it updates the agency, optionally replaces the logo, then deletes and reinserts every card.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System.Collections.Specialized
Imports System.IO

Public Class frmPersonalizacion

    ''' <summary>
    ''' The order matters: ObtieneInformacion sets cmbMoneda.SelectedValue, which only works once
    ''' Monedas has bound the currency list.
    ''' </summary>
    Private Sub frmPersonalizacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor

        WindowState = FormWindowState.Maximized

        Call Monedas()
        ' Passing True clears the grid down to its header row with 14 columns before
        ' ObtieneInformacion binds the card data.
        Call ConfiguraTarjetas(True)
        Call ObtieneInformacion()

        Cursor = Cursors.Default
    End Sub

    Private Sub tsbGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardar.Click
        ' Nothing is written unless the user answers Yes.
        If MessageBox.Show("Actualizar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Call Guardar()
        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Close()
    End Sub

    ''' <summary>
    ''' Rebinds the currency combo from the moneda table, showing "name, code" and keeping mon_id as
    ''' the value. If DbConn returns Nothing, the combo is left empty.
    ''' </summary>
    Private Sub Monedas()
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand

        Dim strSQL As String = ""
        Dim Adap As SqlDataAdapter
        Dim Ds As DataSet

        'Limpia el combo
        cmbMoneda.DataSource = Nothing
        cmbMoneda.Items.Clear()
        cmbMoneda.Text = ""

        cnn = DbConn()

        If cnn IsNot Nothing Then
            cmd = New SqlCommand

            cmd.Connection = cnn

            ' Llena combo de monedas
            strSQL = ""
            strSQL = "SELECT mon_id, (mon_nombre + ', ' + mon_codigo) AS mon_nombre FROM moneda" & " ORDER BY mon_nombre ASC"
            cmd.CommandText = strSQL
            Adap = New SqlDataAdapter
            Adap.SelectCommand = cmd
            Ds = New DataSet
            Adap.Fill(Ds, "Moneda")
            cmbMoneda.ValueMember = "mon_id"
            cmbMoneda.DisplayMember = "mon_nombre"
            cmbMoneda.DataSource = Ds.Tables("Moneda")
            ' A zero dblAgMoneda is treated as "no default", so the combo keeps the first row of
            ' the list.
            If dblAgMoneda <> 0 Then
                cmbMoneda.SelectedValue = dblAgMoneda
            End If
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the text boxes, currency and logo from the agency row for dblAgSel, then binds that
    ''' agency's cards to fgTC. Any exception closes the connection, shows the message and leaves
    ''' the remaining controls as they were.
    ''' </summary>
    Private Sub ObtieneInformacion()
        Dim cnn As SqlConnection = DbConn()
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String

        If cnn IsNot Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnn

            strSQL = ""
            strSQL = "SELECT * FROM agencia WHERE agencia_id = " & dblAgSel
            cmd.CommandText = strSQL

            Try
                dr = cmd.ExecuteReader
                ' If more than one row matched, each row overwrites the previous one, so the last
                ' row wins. If no row matched, the controls keep their prior values.
                While dr.Read
                    txtRazonSocial.Text = dr("agencia_razon_social")
                    txtRFC.Text = dr("agencia_rfc")
                    txtDirSop.Text = dr("agencia_directorio_soportes")
                    txtPaginaWeb.Text = dr("agencia_pagina_web")
                    txtServidorBO.Text = dr("agencia_servidor_ant")

                    ' The value is converted to Double so it matches the type the combo uses when
                    ' comparing against its mon_id values.
                    cmbMoneda.SelectedValue = CDbl(dr("mon_id"))

                    If Not IsDBNull(dr("agencia_logo")) Then
                        ' The MemoryStream is not closed, because GDI+ needs the source stream to
                        ' stay open for as long as an image created by FromStream is in use.
                        Dim mstream As New System.IO.MemoryStream(CType(dr("agencia_logo"), Byte()))
                        imgLogo.Image = System.Drawing.Image.FromStream(mstream)
                    End If
                End While
                ' The reader must be closed before the same connection can run the adapter's query
                ' below.
                dr.Close()

                'Carga las formas de pago
                strSQL = "SELECT [pais_id]"
                strSQL &= ",[mon_id]"
                strSQL &= ",[agetc_banco_emisor]"
                strSQL &= ",[agetc_numero_tarjeta]"
                strSQL &= ",[agetc_tarjetahabiente]"
                strSQL &= ",[agetc_tipo_tarjeta]"
                strSQL &= ",[agetc_tipo_programa]"
                ' The CONVERT(INTEGER) columns make their values Integers, so they match the
                ' Integer keys of the ListDictionary data maps built in ConfiguraTarjetas.
                strSQL &= ",CONVERT(INTEGER, [agetc_edocta_recibido_por])"
                strSQL &= ",CONVERT(INTEGER, [agetc_tarjeta_pagada_por])"
                strSQL &= ",[agetc_id_tarjeta]"
                strSQL &= ",CONVERT(INTEGER, [agetc_metodo_pago])"
                strSQL &= ",CONVERT(INTEGER, [agetc_dia_corte])"
                strSQL &= ",CONVERT(INTEGER, [agetc_dia_pago])"
                strSQL &= ",CONVERT(INTEGER, [agetc_id_contable])"
                strSQL &= "FROM [corponline].[dbo].[agencia_tarjeta_credito] "
                strSQL &= "WHERE "
                strSQL &= "agencia_id = " & dblAgSel

                cmd.CommandText = strSQL
                Dim Adap As New SqlDataAdapter
                Dim Dt As New DataTable
                Adap.SelectCommand = cmd
                Adap.Fill(Dt)
                ' Binding a DataTable replaces the grid's columns, which discards the captions and
                ' data maps set at load time.
                fgTC.DataSource = Dt

                ' Passing False reapplies captions and maps to the bound columns without clearing
                ' the data just loaded.
                Call ConfiguraTarjetas(False)

                fgTC.AutoSizeCols()
            Catch ex As Exception
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try
            cnn.Close()
        End If
    End Sub

    Private Sub btnDirSop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDirSop.Click
        fbdPersonalizacion.ShowDialog()
        ' When a folder is picked, a trailing backslash is appended, so the stored directory
        ' always ends with a separator.
        If Len(fbdPersonalizacion.SelectedPath) > 0 Then
            txtDirSop.Text = fbdPersonalizacion.SelectedPath & "\"
        End If
    End Sub

    ''' <summary>
    ''' Gives the 14 card columns their captions and attaches lookup maps, so stored codes show as
    ''' readable text and in-grid editing offers fixed choices. bLimpiar=True also unbinds the grid
    ''' and leaves only the header row, which is why data rows start at index 1 elsewhere.
    ''' </summary>
    Private Sub ConfiguraTarjetas(ByVal bLimpiar As Boolean)
        Dim DiccionarioMetodoPago As ListDictionary
        Dim DiccionarioTipoReembolso As ListDictionary
        Dim DiccionarioTipoPrograma As ListDictionary
        Dim DiccionarioTipoTarjeta As ListDictionary
        Dim DiccionarioDiasCorte As ListDictionary

        Dim i As Integer

        If bLimpiar Then
            With fgTC
                .DataSource = Nothing
                .Rows.Count = 1
                .Cols.Count = 14
            End With
        End If

        ' Crear el diccionario de tipo de tarjeta
        DiccionarioTipoTarjeta = New ListDictionary
        DiccionarioTipoTarjeta.Add("AX", "American Express")
        DiccionarioTipoTarjeta.Add("DC", "Diners")
        DiccionarioTipoTarjeta.Add("MC", "MasterCard")
        DiccionarioTipoTarjeta.Add("VI", "Visa")

        'Creamos el diccionario de Tipo de Programa
        DiccionarioTipoPrograma = New ListDictionary
        DiccionarioTipoPrograma.Add("CO", "Corporativa")
        DiccionarioTipoPrograma.Add("GA", "Gastos")

        'Creamos el diccionario de quien cobra o paga las tarjetas
        DiccionarioMetodoPago = New ListDictionary
        DiccionarioMetodoPago.Add(1, "Compañía")
        DiccionarioMetodoPago.Add(2, "Tarjetahabiente")

        'Creamos el diccionario de metodo de pago
        DiccionarioTipoReembolso = New ListDictionary
        DiccionarioTipoReembolso.Add(1, "Transferencia Bancaria")
        DiccionarioTipoReembolso.Add(2, "Otro Tipo de Reembolso")

        ' Diccionario de días
        DiccionarioDiasCorte = New ListDictionary
        For i = 1 To 28
            DiccionarioDiasCorte.Add(i, i)
        Next

        With fgTC
            .Cols(0).Caption = "País Emisor"
            ' mapPais and mapMoneda are used here as they are, and column 0's display text is what
            ' Guardar checks to decide whether a row is saved.
            .Cols(0).DataMap = mapPais
            .Cols(1).Caption = "Moneda"
            .Cols(1).DataMap = mapMoneda
            .Cols(2).Caption = "Banco Emisor"
            .Cols(3).Caption = "Número Tarjeta"
            .Cols(4).Caption = "Tarjetahabiente"
            .Cols(5).Caption = "Tipo Tarjeta"
            .Cols(5).DataMap = DiccionarioTipoTarjeta
            .Cols(6).Caption = "Tipo Programa"
            .Cols(6).DataMap = DiccionarioTipoPrograma
            .Cols(7).Caption = "Estado de Cuenta Recibido Por?"
            .Cols(7).DataMap = DiccionarioMetodoPago
            .Cols(8).Caption = "Tarjeta Pagada Por?"
            .Cols(8).DataMap = DiccionarioMetodoPago
            .Cols(9).Caption = "Cómo Se Va a Identificar Esta Tarjeta?"
            .Cols(10).Caption = "Cómo Se Paga Esta Tarjeta?"
            .Cols(10).DataMap = DiccionarioTipoReembolso
            .Cols(11).Caption = "Día de Corte"
            .Cols(11).DataMap = DiccionarioDiasCorte
            .Cols(12).Caption = "Día de Pago"
            .Cols(12).DataMap = DiccionarioDiasCorte
            .Cols(13).Caption = "Id Contable"

            .AutoSizeCols()
        End With
    End Sub

    Private Sub tsbAddTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddTC.Click
        ' The new row is appended at the end and starts empty. It is scrolled into view, with its
        ' first column selected so the user can start typing right away.
        Call fgTC.Rows.Add()

        fgTC.TopRow = fgTC.Rows.Count - 1
        fgTC.Select(fgTC.Rows.Count - 1, 0)
        fgTC.Focus()
    End Sub

    Private Sub tsbDelTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelTC.Click
        ' Row 0 is the header and Row is -1 when nothing is selected, so only real data rows can
        ' be removed. The deletion reaches the database only when Guardar rewrites all cards.
        If fgTC.Row > 0 Then fgTC.Rows.Remove(fgTC.Row)
    End Sub

    Private Sub fgTC_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTC.AfterEdit
        Call fgTC.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Lets the user pick a new logo image. The path is kept in imgLogo.Tag, because Guardar
    ''' rereads the original file bytes from that path rather than saving the displayed image.
    ''' </summary>
    Private Sub imgLogo_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles imgLogo.DoubleClick
        Dim strArchivo As String

        With ofdImagen
            .RestoreDirectory = True
            ' FilterIndex 1 selects the first filter pair, the *.jpg entry.
            .FilterIndex = 1
            .Filter = "Archivos de imagen (*.jpg)|*.jpg|(*.bmp)|*.bmp|(*.png)|*.png|" & "Todos los archivos (*.*)|*.*"
            .AddExtension = True
            .ShowDialog()
        End With

        If Len(ofdImagen.FileName) > 0 Then
            strArchivo = ofdImagen.FileName
            Dim fs As New FileStream(strArchivo, FileMode.Open, FileAccess.Read, FileShare.Read)
            Try
                ' The image is copied into a bitmap so that it no longer depends on the stream.
                Using imgArchivo As System.Drawing.Image = System.Drawing.Image.FromStream(fs)
                    imgLogo.Image = New System.Drawing.Bitmap(imgArchivo)
                End Using
            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Finally
                fs.Close()
            End Try

            imgLogo.Tag = strArchivo
            imgLogo.ImageScaling = C1.Win.C1InputPanel.InputImageScaling.AutoSize
        End If
    End Sub

    ''' <summary>
    ''' Every statement runs on one command inside one transaction. Each failure path rolls back,
    ''' closes the connection, shows the error and exits, so nothing from a partial save is
    ''' committed. The success message appears only after Commit.
    ''' </summary>
    Private Sub Guardar()
        Dim cnn As SqlConnection = DbConn()
        Dim cmd As SqlCommand
        Dim Tran As SqlTransaction
        Dim strSQL As String = ""
        Dim fcImagen As FileInfo
        Dim fsImagen As FileStream
        Dim iTexto As Integer
        Dim cont As Double
        Dim i As Integer

        If cnn IsNot Nothing Then
            ' BeginTransaction needs an open connection, so this relies on DbConn returning one
            ' that is already open.
            Tran = cnn.BeginTransaction
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.Transaction = Tran

            strSQL = ""
            strSQL = "UPDATE agencia "
            strSQL &= "SET "
            strSQL &= "mon_id = @mon_id"
            strSQL &= ",agencia_servidor_ant = @servidor_ant"
            strSQL &= ",agencia_pagina_web = @pagina_web"
            strSQL &= ",agencia_directorio_soportes = @directorio_soportes "
            strSQL &= "WHERE "
            strSQL &= "agencia_id = " & dblAgSel
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@mon_id", cmbMoneda.SelectedValue)
            cmd.Parameters.AddWithValue("@servidor_ant", txtServidorBO.Text)
            cmd.Parameters.AddWithValue("@pagina_web", txtPaginaWeb.Text)
            cmd.Parameters.AddWithValue("@directorio_soportes", txtDirSop.Text)
            Try
                Call cmd.ExecuteScalar()
            Catch ex As Exception
                Tran.Rollback()
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' Len of an unset (Nothing) Tag is 0, so the logo update is skipped unless a file was
            ' picked in this session.
            If Len(imgLogo.Tag) > 0 Then
                Dim bytes() As Byte = Nothing
                Try
                    fcImagen = New FileInfo(imgLogo.Tag)
                    ' The buffer is sized from the file length, for example 2048 bytes gives
                    ' indexes 0–2047. A file over Int32.MaxValue bytes makes Convert.ToInt32
                    ' throw, which rolls back the transaction.
                    ReDim bytes(Convert.ToInt32(fcImagen.Length) - 1)

                    fsImagen = New FileStream(imgLogo.Tag, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Try
                        iTexto = fsImagen.Read(bytes, 0, Convert.ToInt32(fcImagen.Length))
                    Finally
                        fsImagen.Close()
                    End Try
                Catch ex As Exception
                    Tran.Rollback()
                    cnn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' The command is reused, so the agency update's parameters must be removed before
                ' @logo is added.
                cmd.Parameters.Clear()
                cmd.CommandText = "UPDATE agencia SET [agencia_logo] = @logo WHERE agencia_id = " & dblAgSel
                cmd.Parameters.Add("@logo", SqlDbType.Image)
                cmd.Parameters("@logo").Value = bytes
                Try
                    Call cmd.ExecuteScalar()
                Catch ex As Exception
                    Tran.Rollback()
                    cnn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If

            ' Borrar las tarjetas anteriores e insertar las nuevas
            strSQL = ""
            strSQL = "DELETE FROM agencia_tarjeta_credito WHERE agencia_id = " & dblAgSel

            cmd.CommandText = strSQL
            Try
                Call cmd.ExecuteScalar()
            Catch ex As Exception
                Tran.Rollback()
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' Ahora, insertar las nuevas tarjetas
            cont = 0
            For i = 1 To fgTC.Rows.Count - 1
                ' A row whose country cell displays nothing is skipped entirely, even if its other
                ' cells are filled in.
                If fgTC.GetDataDisplay(i, 0).Length > 0 Then
                    cont += 1

                    strSQL = ""

                    strSQL = "INSERT INTO [corponline].[dbo].[agencia_tarjeta_credito]"
                    strSQL &= "([agencia_id]"
                    strSQL &= ",[agetc_id]"
                    strSQL &= ",[pais_id]"
                    strSQL &= ",[mon_id]"
                    strSQL &= ",[agetc_banco_emisor]"
                    strSQL &= ",[agetc_numero_tarjeta]"
                    strSQL &= ",[agetc_tarjetahabiente]"
                    strSQL &= ",[agetc_tipo_tarjeta]"
                    strSQL &= ",[agetc_tipo_programa]"
                    strSQL &= ",[agetc_edocta_recibido_por]"
                    strSQL &= ",[agetc_tarjeta_pagada_por]"
                    strSQL &= ",[agetc_id_tarjeta]"
                    strSQL &= ",[agetc_metodo_pago]"
                    strSQL &= ",[agetc_dia_corte]"
                    strSQL &= ",[agetc_dia_pago]"
                    strSQL &= ",[agetc_id_contable]) "
                    strSQL &= "VALUES("
                    strSQL &= dblAgSel
                    strSQL &= "," & cont
                    strSQL &= ",@pais_id"

                    strSQL &= ",@mon_id"
                    strSQL &= ",@banco_emisor"
                    strSQL &= ",@numero_tarjeta"
                    strSQL &= ",@tarjetahabiente"
                    strSQL &= ",@tipo_tarjeta"
                    strSQL &= ",@tipo_programa"
                    strSQL &= ",@edocta_recibido_por"
                    strSQL &= ",@tarjeta_pagada_por"
                    strSQL &= ",@id_tarjeta"
                    strSQL &= ",@metodo_pago"
                    strSQL &= ",@dia_corte"
                    strSQL &= ",@dia_pago"
                    strSQL &= ",@id_contable)"

                    cmd.CommandText = strSQL
                    ' Clearing is needed because the same parameter names are added again for
                    ' every row.
                    cmd.Parameters.Clear()
                    ' Convert.ToString turns an empty (Nothing) cell into an empty string, so
                    ' these text columns receive "" rather than NULL.
                    cmd.Parameters.AddWithValue("@pais_id", Convert.ToString(fgTC.GetData(i, 0)))
                    ' The map-backed numeric columns (currency, the two party columns, payment
                    ' method and days) pass the cell's raw value, which is the map key, not its
                    ' displayed text.
                    cmd.Parameters.AddWithValue("@mon_id", fgTC.GetData(i, 1))
                    cmd.Parameters.AddWithValue("@banco_emisor", Convert.ToString(fgTC.GetData(i, 2)))
                    cmd.Parameters.AddWithValue("@numero_tarjeta", Convert.ToString(fgTC.GetData(i, 3)))
                    cmd.Parameters.AddWithValue("@tarjetahabiente", Convert.ToString(fgTC.GetData(i, 4)))
                    cmd.Parameters.AddWithValue("@tipo_tarjeta", Convert.ToString(fgTC.GetData(i, 5)))
                    cmd.Parameters.AddWithValue("@tipo_programa", Convert.ToString(fgTC.GetData(i, 6)))
                    cmd.Parameters.AddWithValue("@edocta_recibido_por", fgTC.GetData(i, 7))
                    cmd.Parameters.AddWithValue("@tarjeta_pagada_por", fgTC.GetData(i, 8))
                    cmd.Parameters.AddWithValue("@id_tarjeta", Convert.ToString(fgTC.GetData(i, 9)))
                    cmd.Parameters.AddWithValue("@metodo_pago", fgTC.GetData(i, 10))
                    cmd.Parameters.AddWithValue("@dia_corte", fgTC.GetData(i, 11))
                    cmd.Parameters.AddWithValue("@dia_pago", fgTC.GetData(i, 12))
                    cmd.Parameters.AddWithValue("@id_contable", Convert.ToString(fgTC.GetData(i, 13)))
                    Try
                        Call cmd.ExecuteScalar()
                    Catch ex As Exception
                        Tran.Rollback()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If
            Next

            ' Commit is reached only if the agency update, the optional logo update, the delete
            ' and every insert all succeeded.
            Tran.Commit()

            cnn.Close()

            MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
End Class
