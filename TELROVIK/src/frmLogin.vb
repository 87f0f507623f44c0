Imports System.ComponentModel
Imports System.Data.SqlClient
Public Class frmLogin

    ''' <summary>
    ''' Runs once when the form loads and repeats the checks that txtUsuario_Validating makes, but
    ''' only for a user name stored with SaveSetting. GetSetting returns the given default "" when
    ''' nothing is stored, so a first run goes straight to the Else branch. Unlike the Validating
    ''' handler it has no way to cancel, so problems found here only show a message.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Checar si hay una entrada en el registro de windows para el usuario
        If GetSetting("TELROVIK", "TELROVIK", "UsrId", "").Length > 0 Then
            txtUsuario.Text = GetSetting("TELROVIK", "TELROVIK", "UsrId", "")
            ' The checkbox shows that the name came from the stored setting, and btnLogin_Click
            ' reads it to decide whether to keep that setting or blank it.
            chbRecordarUsr.Checked = True
            If txtUsuario.Text.Length > 0 Then
                'Checar empresas para este usuario
                Dim cnx As SqlConnection = DbConn()
                If Not cnx Is Nothing Then
                    Dim cmd As New SqlCommand()
                    cmd.Connection = cnx
                    ' This one @email parameter serves every query the command runs below, since
                    ' only CommandText changes between them.
                    cmd.Parameters.AddWithValue("@email", Me.txtUsuario.Text)
                    Dim sQuery As String = ""
                    'Verificar si el usuario debe cambiar su contraseña
                    sQuery = "SELECT ageusr_cambiar_password FROM agencia_usuario WHERE ageusr_email = @email"
                    cmd.CommandText = sQuery
                    ' The flag comes back as an Object and is converted to Boolean. When no row
                    ' matches, ExecuteScalar returns Nothing, which converts to False, so an
                    ' unknown e-mail skips the dialog and reaches the count query.
                    If cmd.ExecuteScalar Then '1=verdadero; 0=falso

                        Dim f As New frmCambioPassword
                        f.UsrId = txtUsuario.Text
                        f.ShowDialog()

                        ' Cancelling the dialog ends the load before the company lookup, so the
                        ' company field keeps its designer state.
                        If f.DialogResult = Windows.Forms.DialogResult.Cancel Then
                            cnx.Close()
                            Exit Sub
                        End If

                    End If

                    'Verificar cuántas empresas
                    sQuery = "SELECT COUNT(*) FROM agencia_usuario WHERE ageusr_email = @email"
                    cmd.CommandText = sQuery
                    Try
                        ' The number of agencia_usuario rows for this e-mail sets the layout. For
                        ' example, 3 rows picks Case Is > 1 and offers three companies. A count of
                        ' 1 hides the picker, because the login query then needs no company
                        ' filter. A count of 0 only warns that the user is not registered.
                        Select Case CInt(cmd.ExecuteScalar)

                            Case Is > 1

                                'Limpiar combo
                                Me.cmbEmpresa.DataSource = Nothing
                                ' The data source is removed first so the items and text can be
                                ' emptied before the combo is bound to the new result.
                                Me.cmbEmpresa.Items.Clear()
                                Me.cmbEmpresa.Text = ""

                                sQuery = "SELECT a.agencia_id, a.agencia_razon_social "
                                sQuery += "FROM "
                                sQuery += "agencia a, "
                                sQuery += "agencia_usuario b "
                                sQuery += "WHERE "
                                sQuery += "b.agencia_id = a.agencia_id AND "
                                sQuery += "b.ageusr_email = @email"
                                ' The same command, still carrying @email, is handed to the
                                ' adapter, so the join returns one row per company linked to this
                                ' user.
                                cmd.CommandText = sQuery
                                Dim da As New SqlDataAdapter
                                da.SelectCommand = cmd

                                'Obtener las empresas relacionadas con este usuario
                                Dim ds As New DataSet
                                da.Fill(ds, "Agencia")
                                Me.cmbEmpresa.ValueMember = "agencia_id"
                                Me.cmbEmpresa.DisplayMember = "agencia_razon_social"
                                ' ValueMember and DisplayMember are set before DataSource.
                                ' "Agencia" is the table name Fill was given just above, and
                                ' SelectedValue later yields its agencia_id for btnLogin_Click.
                                Me.cmbEmpresa.DataSource = ds.Tables!Agencia

                                'Mostrar campo para elegir agencia
                                Me.lblEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                                ' btnLogin_Click adds the company filter only while this field is
                                ' Visible, so this setting is what ties the login to the chosen
                                ' company.
                                Me.cmbEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Visible

                            Case 1
                                Me.lblEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                                Me.cmbEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

                            Case 0
                                MessageBox.Show("El usuario: " & txtUsuario.Text & " no está dado de alta.", "USUARIO NO DADO DE ALTA", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        End Select
                    Catch ex As Exception
                        'Cerrar la conexión con la base de datos
                        cnx.Close()
                        ' The connection is already closed at this point, and Exit Sub skips the
                        ' second Close below.
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        'Salir
                        Exit Sub
                    End Try

                    'Cerrar la conexión con la base de datos
                    cnx.Close()
                End If
            End If

        Else
            ' With no stored name the checkbox starts cleared, so a login stores an empty name
            ' unless the user checks it.
            chbRecordarUsr.Checked = False
        End If


    End Sub

    Private Sub btnLimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLimpiar.Click

        ' Only the two text fields are cleared; the company picker and the remember checkbox keep
        ' their state.
        txtUsuario.Text = ""
        txtPassword.Text = ""

    End Sub

    ''' <summary>
    ''' Fires when focus leaves the user field and applies the same checks as frmLogin_Load to a
    ''' non-empty name. Setting e.Cancel keeps focus in the field, so the user cannot move on while
    ''' a required password change is declined or the name is not registered.
    ''' </summary>
    Private Sub txtUsuario_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtUsuario.Validating

        If txtUsuario.Text.Length > 0 Then
            'Checar empresas para este usuario
            Dim cnx As SqlConnection = DbConn()
            If Not cnx Is Nothing Then
                Dim cmd As New SqlCommand()
                cmd.Connection = cnx
                cmd.Parameters.AddWithValue("@email", Me.txtUsuario.Text)
                Dim sQuery As String = ""
                'Verificar si el usuario debe cambiar su contraseña
                sQuery = "SELECT ageusr_cambiar_password FROM agencia_usuario WHERE ageusr_email = @email"
                cmd.CommandText = sQuery
                If cmd.ExecuteScalar Then '1=verdadero; 0=falso

                    Dim f As New frmCambioPassword
                    f.UsrId = txtUsuario.Text
                    f.ShowDialog()

                    If f.DialogResult = Windows.Forms.DialogResult.Cancel Then
                        cnx.Close()
                        ' Blocks leaving the field, so a user who declined the password change
                        ' never reaches the company lookup.
                        e.Cancel = True
                        Exit Sub
                    End If

                End If


                'Verificar cuántas empresas
                sQuery = "SELECT COUNT(*) FROM agencia_usuario WHERE ageusr_email = @email"
                cmd.CommandText = sQuery
                Try
                    ' Same three-way split as in frmLogin_Load, except that a count of 0 also
                    ' cancels validation.
                    Select Case CInt(cmd.ExecuteScalar)

                        Case Is > 1

                            'Limpiar combo
                            Me.cmbEmpresa.DataSource = Nothing
                            Me.cmbEmpresa.Items.Clear()
                            Me.cmbEmpresa.Text = ""

                            sQuery = "SELECT a.agencia_id, a.agencia_razon_social "
                            sQuery += "FROM "
                            sQuery += "agencia a, "
                            sQuery += "agencia_usuario b "
                            sQuery += "WHERE "
                            sQuery += "b.agencia_id = a.agencia_id AND "
                            sQuery += "b.ageusr_email = @email"
                            cmd.CommandText = sQuery
                            Dim da As New SqlDataAdapter
                            da.SelectCommand = cmd

                            'Obtener las empresas relacionadas con este usuario
                            Dim ds As New DataSet
                            da.Fill(ds, "Agencia")
                            Me.cmbEmpresa.ValueMember = "agencia_id"
                            Me.cmbEmpresa.DisplayMember = "agencia_razon_social"
                            Me.cmbEmpresa.DataSource = ds.Tables!Agencia

                            'Mostrar campo para elegir agencia
                            Me.lblEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                            Me.cmbEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Visible

                        Case 1
                            Me.lblEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                            Me.cmbEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

                        Case 0
                            MessageBox.Show("El usuario: " & txtUsuario.Text & " no está dado de alta.", "USUARIO NO DADO DE ALTA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' Keeps focus in the field so an unregistered name is not carried on
                            ' to the login button.
                            e.Cancel = True

                    End Select
                Catch ex As Exception
                    'Cerrar la conexión con la base de datos
                    cnx.Close()
                    ' This path leaves e.Cancel unset, so focus may still leave the field after a
                    ' database error.
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    'Salir
                    Exit Sub
                End Try

                'Cerrar la conexión con la base de datos
                cnx.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Checks the e-mail and password and loads the user and agency data into variables. It can
    ''' also pull cost-centre and bank data from a second connection. On success it closes the form
    ''' with DialogResult.OK.
    ''' </summary>
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click

        Dim cnnTELROVIK As SqlConnection = DbConn()
        If Not cnnTELROVIK Is Nothing Then
            Dim cmd As New SqlCommand()
            cmd.Connection = cnnTELROVIK
            cmd.Parameters.AddWithValue("@email", Me.txtUsuario.Text)
            ' Both parameters stay on the command for the password update, the credential count
            ' and the data query.
            cmd.Parameters.AddWithValue("@password", Me.txtPassword.Text)

            Dim rs As SqlDataReader
            Dim sQuery As String = ""

            ' When bCambiarPwd is set, the typed password is taken as the new one. It is written
            ' first and the change flag column reset to 0, then the same text is checked as the
            ' login password below.
            If bCambiarPwd Then

                'Verificamos que se haya ingresado el nuevo pawword
                If Me.txtPassword.Text.Length = 0 Then
                    MessageBox.Show("Necesita ingresar su nuevo password.", "FALTA PASSWORD", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtPassword.Focus()
                    cnnTELROVIK.Close()
                    ' An empty new password is refused before any write, with focus returned to
                    ' the password box.
                    Exit Sub
                Else
                    sQuery = "UPDATE agencia_usuario SET ageusr_password = @password, ageusr_cambiar_password = 0 WHERE ageusr_email = @email"
                    cmd.CommandText = sQuery
                    cmd.ExecuteScalar()
                    ' Clearing the flag stops a second click from writing the password again.
                    bCambiarPwd = False
                End If
            End If

            'Verificamos que el usuario exista y esté activo
            sQuery = "SELECT COUNT(*) FROM agencia_usuario WHERE ageusr_email = @email AND ageusr_password = @password AND ageusr_estatus = 1"
            cmd.CommandText = sQuery
            ' Only a row with the matching e-mail, the matching password and ageusr_estatus = 1
            ' counts, so an inactive user gets the same "incorrect" message as a wrong password.
            If CInt(cmd.ExecuteScalar) > 0 Then

                'Obtenemos los datos del usuario
                sQuery = "SELECT "
                sQuery += "a.agencia_id, "
                sQuery += "a.ageusr_nombre, "
                ' The initials are the upper-cased first letter of the name plus the character
                ' after the first space, so "juan perez" gives "Jp". With no space CHARINDEX
                ' returns 0, the start becomes 1, and "juan" gives "Jj".
                sQuery += "UPPER(SUBSTRING(a.ageusr_nombre,1,1)) + SUBSTRING(a.ageusr_nombre, CHARINDEX(' ', ageusr_nombre) + 1,1) AS ageusr_iniciales, "
                sQuery += "a.ageusr_email, "
                sQuery += "b.agencia_razon_social, "
                sQuery += "b.agencia_servidor_ant, "
                sQuery += "b.agencia_pagina_web, "
                sQuery += "b.agencia_logo, "
                sQuery += "b.mon_id, "
                sQuery += "b.pais_id, "
                sQuery += "b.agencia_mostrar_cotaereos, "
                sQuery += "b.agencia_ligar_bo "
                sQuery += "FROM "
                sQuery += "agencia_usuario a, "
                sQuery += "agencia b "
                sQuery += "WHERE "
                sQuery += "a.agencia_id = b.agencia_id AND "
                sQuery += "a.ageusr_email = @email AND ageusr_password = @password"

                ' With one linked company the picker is hidden and no filter is added, so the join
                ' returns that company's single row. With several, the selected agencia_id narrows
                ' the result to one row.
                If Me.cmbEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Visible Then
                    sQuery += " AND b.agencia_id = @agencia_id"
                    cmd.Parameters.AddWithValue("@agencia_id", Me.cmbEmpresa.SelectedValue)
                End If
                cmd.CommandText = sQuery
                Try

                    rs = cmd.ExecuteReader
                    ' Each row overwrites the same variables, so if more than one row comes back
                    ' the last row's values are kept.
                    While rs.Read
                        strUsrNombre = rs.Item("ageusr_nombre")
                        strUsrIniciales = rs.Item("ageusr_iniciales")
                        strUsrEmail = rs.Item("ageusr_email")
                        dblAgSel = rs.Item("agencia_id")
                        strAgRazonSocial = rs.Item("agencia_razon_social")
                        strServidorANT = rs.Item("agencia_servidor_ant")
                        strAgWP = rs.Item("agencia_pagina_web")
                        dblAgMoneda = rs.Item("mon_id")
                        dblAgPais = rs.Item("pais_id")
                        bMostrarCotAereos = rs.Item("agencia_mostrar_cotaereos")
                        bAgLigarBO = rs.Item("agencia_ligar_bo")

                        ' A NULL logo leaves imgAgLogo as it was. The stream is not disposed here
                        ' because an Image created by FromStream needs its stream open while the
                        ' image is in use.
                        If Not IsDBNull(rs.Item("agencia_logo")) Then
                            Dim imgStream As New IO.MemoryStream(DirectCast(rs.Item("agencia_logo"), Byte()))
                            imgAgLogo = Image.FromStream(imgStream)
                        End If

                        ' Cost-centre and bank data are read only when the agency has a non-empty
                        ' agencia_servidor_ant. They come through a separate connection from DbBO,
                        ' since the open reader rs keeps cnnTELROVIK busy.
                        If strServidorANT.Length > 0 Then

                            Dim cnxBO As SqlConnection = DbBO()

                            If Not cnxBO Is Nothing Then
                                Dim cmdBO As New SqlCommand()
                                cmdBO.Connection = cnxBO
                                ' The e-mail read from the first database is the key that finds
                                ' the user in the second one.
                                cmdBO.Parameters.AddWithValue("@email", strUsrEmail)

                                sQuery = "SELECT TOP 1 a.cencos_nombre "
                                sQuery += "FROM "
                                sQuery += "centro_costo a, "
                                sQuery += "usuario b "
                                sQuery += "WHERE "
                                sQuery += "a.cencos_id = b.cencos_id AND "
                                sQuery += "b.usr_email = @email"
                                cmdBO.CommandText = sQuery

                                Try
                                    ' When no row matches, CStr(Nothing) & "" gives an empty
                                    ' string. Any exception, such as a DBNull that CStr cannot
                                    ' convert, is caught and also gives an empty string, so each
                                    ' of these four values ends up holding a string.
                                    strUsrCentroCosto = CStr(cmdBO.ExecuteScalar) & ""
                                Catch ex As Exception
                                    strUsrCentroCosto = ""
                                End Try

                                sQuery = "SELECT TOP 1 a.cencos_id "
                                sQuery += "FROM "
                                sQuery += "centro_costo a, "
                                sQuery += "usuario b "
                                sQuery += "WHERE "
                                sQuery += "a.cencos_id = b.cencos_id AND "
                                sQuery += "b.usr_email = @email"
                                cmdBO.CommandText = sQuery

                                Try
                                    strUsrCentroCostoId = CStr(cmdBO.ExecuteScalar) & ""
                                Catch ex As Exception
                                    strUsrCentroCostoId = ""
                                End Try

                                sQuery = "SELECT TOP 1 a.cencos_iniciales "
                                sQuery += "FROM "
                                sQuery += "centro_costo a, "
                                sQuery += "usuario b "
                                sQuery += "WHERE "
                                sQuery += "a.cencos_id = b.cencos_id AND "
                                sQuery += "b.usr_email = @email"
                                cmdBO.CommandText = sQuery

                                Try
                                    strUsrCentroCostoIniciales = CStr(cmdBO.ExecuteScalar) & ""
                                Catch ex As Exception
                                    strUsrCentroCostoIniciales = ""
                                End Try

                                sQuery = "SELECT TOP 1 usr_id "
                                sQuery += "FROM "
                                sQuery += "usuario "
                                sQuery += "WHERE "
                                sQuery += "usr_email = @email"
                                cmdBO.CommandText = sQuery

                                Try
                                    strUsrIdBO = CStr(cmdBO.ExecuteScalar) & ""
                                Catch ex As Exception
                                    strUsrIdBO = ""
                                End Try

                                sQuery = "SELECT cc_numero, cb_nombre_banco FROM cuenta_bancaria"
                                cmdBO.CommandText = sQuery

                                Try
                                    ' Rows are stored by account number. If reading fails part
                                    ' way, the empty Catch drops the error and keeps whatever
                                    ' entries were already stored.
                                    Dim rs2 As SqlDataReader = cmdBO.ExecuteReader()
                                    Do While rs2.Read()
                                        mapCtasBanco(rs2.Item("cc_numero")) = rs2.Item("cb_nombre_banco")
                                    Loop
                                    rs2.Close()
                                Catch ex As Exception

                                End Try

                                ' Only cnxBO closes here; cnnTELROVIK stays open until the reader
                                ' loop ends.
                                cnxBO.Close()

                            End If
                        End If

                    End While
                    rs.Close()

                    'Grabar valor en el registro de windows
                    If Me.chbRecordarUsr.Checked Then
                        ' The remember checkbox decides whether the next frmLogin_Load finds this
                        ' name or an empty one.
                        SaveSetting("TELROVIK", "TELROVIK", "UsrId", Me.txtUsuario.Text)
                    Else
                        SaveSetting("TELROVIK", "TELROVIK", "UsrId", "")
                    End If

                    cnnTELROVIK.Close()
                    ' Setting DialogResult to OK before Close is what tells the caller that the
                    ' login succeeded.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Catch ex As Exception
                    'Cerrar la conexión con la base de datos
                    cnnTELROVIK.Close()
                    ' Any failure while reading or loading leaves the form open with DialogResult
                    ' unset and focus back on the user field.
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtUsuario.Focus()
                    Exit Sub
                End Try

            Else
                ' A wrong e-mail, a wrong password and an inactive status all end here, and the
                ' connection is closed after the If.
                MessageBox.Show("El e-mail o password son incorrectos.", "DATOS INCORRECTOS", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

            'Cerrar la conexión con la base de datos
            cnnTELROVIK.Close()

        End If

    End Sub

    Private Sub lblPerdistePassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPerdistePassword.Click

    End Sub

End Class
