' Edits one client record: a nonzero Clave loads that client of agency dblAgSel, and zero clears
' the inputs for a new capture. Both paths refill the currency, industry-type and
' accounting-software combos and the agency tree from the database. Each helper gets its own
' connection from DbConn and closes it when done. Saving runs inside one transaction: a new client
' gets the next cliente_id of dblAgSel plus a copy with its own next id in each checked agency,
' while an existing client is updated only in dblAgSel. Clave decides between insert and update,
' so it must be set before the form loads.
Imports System.Data.SqlClient
Imports C1.Win.C1InputPanel

Public Class frmClientesEdit
    ''' <summary>
    ''' Key of the client being edited; 0 marks a new capture, and Guardar branches on this value to
    ''' insert or update.
    ''' </summary>
    Dim dblClave As Double = 0

    ''' <summary>
    ''' Modifica el valor de la clave del cliente.
    ''' </summary>
    Public Property Clave() As Double
        Get
            Return dblClave
        End Get
        Set(ByVal value As Double)
            ' Nothing is reloaded here; the value only takes effect in the Load handler or in the
            ' next Guardar.
            dblClave = value
        End Set
    End Property

    ''' <summary>
    ''' Evento del Form Load
    ''' </summary>
    Private Sub frmClientesEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The wait cursor covers the database reads below and is restored once they finish.
        Cursor = Cursors.WaitCursor
        WindowState = FormWindowState.Maximized

        ' Clave is read here, so callers must assign it before the form is shown; a key such as 15
        ' loads client 15 of agency dblAgSel, while 0 starts a blank capture.
        If Clave <> 0 Then
            ObtieneInformacion(Clave)
        Else
            NuevaCaptura()
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Genera una nueva captura
    ''' </summary>
    Private Sub biNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biNuevo.Click
        ' Discards whatever is on screen without asking and resets Clave to 0, so the next save
        ' inserts rather than updates.
        NuevaCaptura()
    End Sub

    ''' <summary>
    ''' Guarda un registro
    ''' </summary>
    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        ' Nothing is written unless the user answers Yes.
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    ''' <summary>
    ''' Cerrar formulario
    ''' </summary>
    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Close()
    End Sub

    ''' <summary>
    ''' Genera una nueva captura
    ''' </summary>
    Private Sub NuevaCaptura()
        '------------------------------------------------------------
        'Limpia los datos de la pantalla
        '------------------------------------------------------------
        Clave = 0

        ' Clave was reset to 0 just above, so a capture started from an edited record becomes an
        ' insert on the next save.
        Dim iXc As Object
        Dim iXc2 As InputTextBox
        Dim iXc3 As InputDatePicker
        Dim iXc4 As InputCheckBox

        ' Dispatch uses the exact runtime type name, so a subclass of these input types is left
        ' untouched; text boxes go blank, date pickers take the current date and time, and check
        ' boxes start checked.
        For Each iXc In ipModulo.Items
            Select Case iXc.GetType.Name
                Case "InputTextBox"
                    iXc2 = iXc
                    iXc2.Text = ""
                Case "InputDatePicker"
                    iXc3 = iXc
                    iXc3.Value = Now
                Case "InputCheckBox"
                    iXc4 = iXc
                    iXc4.Checked = True
            End Select
        Next

        '------------------------------------------------------------
        'Llena los combos
        '------------------------------------------------------------
        Monedas()
        TiposIndustria()
        SoftwareContable()

        '------------------------------------------------------------
        'Trae todas las Agencias
        '------------------------------------------------------------
        Agencias()

        ' The tree is enabled because new clients can be copied to other agencies;
        ' ObtieneInformacion clears and disables it again for an existing record.
        tvAgencias.Enabled = True
    End Sub

    ''' <summary>
    ''' Llena el combo de Monedas
    ''' </summary>
    Private Sub Monedas()
        ' DataSource is detached before Items.Clear because a WinForms combo does not allow
        ' changing Items while it is data-bound.
        cmbMoneda.DataSource = Nothing
        cmbMoneda.Items.Clear()
        cmbMoneda.Text = ""

        ' A Nothing result from DbConn leaves the combo empty and returns without a message.
        Dim Conn As SqlConnection = DbConn()
        If Conn Is Nothing Then Exit Sub

        Dim cmd As New SqlCommand
        cmd.Connection = Conn
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim sql As String = ""

        ' Display text joins name and code with a comma, e.g. name Euro and code EUR become "Euro,
        ' EUR", while mon_id stays the bound value.
        sql = "SELECT mon_id, (mon_nombre + ', ' + mon_codigo) AS mon_nombre FROM moneda ORDER BY mon_nombre ASC"
        cmd.CommandText = sql

        da = New SqlDataAdapter
        da.SelectCommand = cmd
        ds = New DataSet
        da.Fill(ds, "Moneda")

        ' ValueMember and DisplayMember are set before DataSource so the binding uses them when
        ' the table is attached.
        cmbMoneda.ValueMember = "mon_id"
        cmbMoneda.DisplayMember = "mon_nombre"
        cmbMoneda.DataSource = ds.Tables("Moneda")

        ' Preselection must follow the DataSource assignment; a zero dblAgMoneda leaves the
        ' binding's default selection.
        If dblAgMoneda <> 0 Then
            cmbMoneda.SelectedValue = dblAgMoneda
        End If

        ' The adapter already copied the rows into the DataSet, so the combo keeps its list after
        ' the connection closes.
        Conn.Close()
    End Sub

    ''' <summary>
    ''' Llena el combo de Tipo Industria
    ''' </summary>
    Private Sub TiposIndustria()
        ' Same reset-and-bind sequence as Monedas, without a preselected value.
        cmbTipoIndustria.DataSource = Nothing
        cmbTipoIndustria.Items.Clear()
        cmbTipoIndustria.Text = ""

        Dim Conn As SqlConnection = DbConn()
        If Conn Is Nothing Then Exit Sub

        Dim sql As String = "SELECT "
        sql += "ti_id, "
        sql += "ti_descripcion "
        sql += "FROM "
        sql += "tipo_industria "
        sql += "ORDER BY "
        sql += "ti_descripcion ASC"

        Dim cmd As New SqlCommand(sql, Conn)
        Dim da As New SqlDataAdapter()
        da.SelectCommand = cmd

        Dim ds As New DataSet
        da.Fill(ds, "TipoIndustria")

        cmbTipoIndustria.ValueMember = "ti_id"
        cmbTipoIndustria.DisplayMember = "ti_descripcion"

        cmbTipoIndustria.DataSource = ds.Tables("TipoIndustria")

        Conn.Close()
    End Sub

    ''' <summary>
    ''' Llena el combo de Software Contable
    ''' </summary>
    Private Sub SoftwareContable()
        ' Same sequence for the accounting-software list; the value is sc_id and the text is
        ' sc_nombre.
        cmbSoftwareContable.DataSource = Nothing
        cmbSoftwareContable.Items.Clear()
        cmbSoftwareContable.Text = ""

        Dim Conn As SqlConnection = DbConn()
        If Conn Is Nothing Then Exit Sub

        Dim sql As String = "SELECT "
        sql += "sc_id, "
        sql += "sc_nombre "
        sql += "FROM "
        sql += "software_contable "
        sql += "ORDER BY "
        sql += "sc_nombre ASC"

        Dim cmd As New SqlCommand(sql, Conn)
        Dim da As New SqlDataAdapter()
        da.SelectCommand = cmd

        Dim ds As New DataSet
        da.Fill(ds, "SoftwareContable")

        cmbSoftwareContable.ValueMember = "sc_id"
        cmbSoftwareContable.DisplayMember = "sc_nombre"

        cmbSoftwareContable.DataSource = ds.Tables("SoftwareContable")

        Conn.Close()
    End Sub

    ''' <summary>
    ''' Trae la lista de Agencias
    ''' </summary>
    Private Sub Agencias()
        ' Nodes are cleared first because NuevaCaptura can run several times on the same form.
        tvAgencias.Nodes.Clear()

        Dim Conn As SqlConnection = DbConn()
        If Conn Is Nothing Then Exit Sub

        Dim cmd As New SqlCommand
        cmd.Connection = Conn
        Dim dr As SqlDataReader
        Dim sql As String = ""

        ' Joins agencies to agencia_usuario by agencia_id to list only agencies linked to the
        ' email in strUsrEmail, leaving out dblAgSel, the agency that receives the main record in
        ' Guardar.
        sql = "SELECT "
        sql += "a.agencia_razon_social, "
        sql += "a.agencia_id "
        sql += "FROM "
        sql += "agencia a, "
        sql += "agencia_usuario b "
        sql += "WHERE "
        sql += "b.agencia_id = a.agencia_id AND "
        sql += "b.ageusr_email = @ageusr_email AND "
        sql += "a.agencia_id <> " & dblAgSel

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@ageusr_email", strUsrEmail)

        Dim tnAgencia As TreeNode
        Try
            ' No Open call precedes ExecuteReader here or in the other readers, so the connection
            ' from DbConn must already be open.
            dr = cmd.ExecuteReader
            While dr.Read
                ' Tag keeps agencia_id for Guardar, which concatenates it into its queries; every
                ' node starts checked, so a new client is copied to all listed agencies unless the
                ' user unchecks some.
                tnAgencia = tvAgencias.Nodes.Add(dr("agencia_razon_social"))
                tnAgencia.Tag = dr("agencia_id")
                tnAgencia.Checked = True
            End While
            dr.Close()
        Catch ex As Exception
        End Try

        ' Whether reading succeeds or fails, control reaches this Close, and a failure leaves only
        ' the nodes added before it.
        Conn.Close()
    End Sub

    ''' <summary>
    ''' Permite o no la captura del porcentaje aplicable a anticipos
    ''' </summary>
    Private Sub chbPctAnticipo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbPctAnticipo.CheckedChanged
        ' Both branches write 0, so toggling the check box always discards a typed percentage;
        ' only the enabled state differs.
        If chbPctAnticipo.Checked = True Then
            txtPctAnticipo.Enabled = True
            txtPctAnticipo.Text = 0
        Else
            txtPctAnticipo.Enabled = False
            txtPctAnticipo.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Obtiene la información de un registro
    ''' </summary>
    ''' <param name="dblId">Clave del cliente</param>
    Private Sub ObtieneInformacion(ByVal dblId As Double)
        ' NuevaCaptura runs first to reset inputs and bind the combos that the SelectedValue
        ' assignments below need; it also sets Clave to 0, which is why Clave is assigned after
        ' it.
        NuevaCaptura()

        ' Existing clients are never copied to other agencies, so the tree is emptied and locked.
        tvAgencias.Nodes.Clear()
        tvAgencias.Enabled = False

        Clave = dblId

        Dim Conn As SqlConnection = DbConn()
        If Conn Is Nothing Then Exit Sub

        Dim cmd As New SqlCommand
        cmd.Connection = Conn
        Dim dr As SqlDataReader

        ' The lookup is limited to agency dblAgSel; with no matching row the fields stay blank
        ' from NuevaCaptura but Clave keeps dblId, so saving takes the update path.
        Dim sql As String = "SELECT * FROM cliente WHERE agencia_id = " & dblAgSel & " AND cliente_id = " & dblId

        cmd.CommandText = sql

        Try
            dr = cmd.ExecuteReader()

            ' Each column is converted implicitly to String, so a DBNull value throws
            ' InvalidCastException, jumps to the Catch and leaves the later fields unfilled.
            While dr.Read()
                txtIdCliente.Text = dr("cliente_id")
                txtRazonSocial.Text = dr("cliente_razon_social")
                txtRFC.Text = dr("cliente_rfc")
                txtCalle.Text = dr("cliente_calle")
                txtNoExterior.Text = dr("cliente_no_ext")
                txtNoInterior.Text = dr("cliente_no_int")
                txtColonia.Text = dr("cliente_colonia")
                txtMunicipio.Text = dr("cliente_municipio")
                txtCP.Text = dr("cliente_cp")
                txtPais.Text = dr("cliente_pais")
                txtEstado.Text = dr("cliente_estado")
                txtCiudad.Text = dr("cliente_ciudad")
                txtContacto.Text = dr("cte_nombre_email")
                txtMailContacto.Text = dr("cte_email")
                txtPaginaWeb.Text = dr("cliente_pagina_web")

                ' Combos are selected by key value converted to Double, which relies on the lists
                ' bound by NuevaCaptura above.
                cmbMoneda.SelectedValue = CDbl(dr("mon_id"))
                cmbTipoIndustria.SelectedValue = CDbl(dr("ti_id"))
                cmbSoftwareContable.SelectedValue = CDbl(dr("sc_id"))

                txtClaveBO.Text = dr("cliente_clave_bo")

                ' Only a stored 1 checks the box; any other number unchecks it, and a change of
                ' state fires chbPctAnticipo_CheckedChanged, which writes 0 to the percentage box.
                If CInt(dr("cte_aplica_anticipo")) = 1 Then
                    chbPctAnticipo.Checked = True
                Else
                    chbPctAnticipo.Checked = False
                End If

                ' This must come after the check box is set; written earlier, the 0 from the
                ' CheckedChanged handler would replace the stored percentage.
                txtPctAnticipo.Text = dr("cte_pct_anticipo")

                ' Same 1-or-anything-else rule for the active status.
                If CInt(dr("cliente_estatus")) = 1 Then
                    chbEstatus.Checked = True
                Else
                    chbEstatus.Checked = False
                End If
            End While

            dr.Close()

        Catch ex As Exception
            ' Exit Sub skips the Close after the block, so the connection is closed here before
            ' the message.
            Conn.Close()

            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Conn.Close()
    End Sub

    ''' <summary>
    ''' Guarda la información
    ''' </summary>
    Private Sub Guardar()
        '------------------------------------------------------------------
        'Verifica que la conexión esté activa
        '------------------------------------------------------------------
        Dim Conn As SqlConnection = DbConn()
        ' A missing connection ends the save without a message; nothing has been written yet.
        If Conn Is Nothing Then Exit Sub

        Dim tran As SqlTransaction = Conn.BeginTransaction

        '------------------------------------------------------------------
        'Crea el nuevo comando
        '------------------------------------------------------------------
        Dim cmd As New SqlCommand
        cmd.Connection = Conn
        ' Once the connection has a pending transaction, ADO.NET requires every command on it to
        ' carry that transaction, so one rollback undoes the main record and all agency copies
        ' together.
        cmd.Transaction = tran

        Dim sql As String = ""

        '------------------------------------------------------------------
        'Verifica si va a crear o modificar el registro
        '------------------------------------------------------------------
        If Clave = 0 Then
            '------------------------------------------------------------------
            'Si va a crear el registro, calcula la clave del cliente
            '------------------------------------------------------------------
            sql = "SELECT ISNULL(MAX(cliente_id), 0) + 1 FROM cliente WHERE agencia_id = " & dblAgSel
            ' Next key is the agency's highest cliente_id plus 1: ids 1 to 7 give 8, and an agency
            ' without clients gives ISNULL(NULL, 0) + 1 = 1.
            cmd.CommandText = sql

            Try
                ' The scalar comes back as Object and is converted implicitly to Double; Clave now
                ' holds the key the INSERT below uses.
                Clave = cmd.ExecuteScalar()
            Catch ex As Exception
                tran.Rollback()
                Conn.Close()

                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            '------------------------------------------------------------------
            'Inserta el nuevo cliente
            '------------------------------------------------------------------
            cmd.Parameters.Clear()
            ' With no column list, the VALUES order must match the table's column order exactly,
            ' from agency and new id down to the advance percentage; the command's parameters were
            ' cleared just before because the same command is reused.
            sql = "INSERT INTO [corponline].[dbo].[cliente]"
            sql += "VALUES("
            sql += CStr(dblAgSel)
            sql += "," & Clave
            sql += ",0"
            sql += ",@ti_id"
            cmd.Parameters.AddWithValue("@ti_id", cmbTipoIndustria.SelectedValue)
            sql += ",@razon_social"
            cmd.Parameters.AddWithValue("@razon_social", txtRazonSocial.Text)
            sql += ",@rfc"
            cmd.Parameters.AddWithValue("@rfc", txtRFC.Text)
            sql += ",@calle"
            cmd.Parameters.AddWithValue("@calle", txtCalle.Text)
            sql += ",@no_ext"
            cmd.Parameters.AddWithValue("@no_ext", txtNoExterior.Text)
            sql += ",@no_int"
            cmd.Parameters.AddWithValue("@no_int", txtNoInterior.Text)
            sql += ",@colonia"
            cmd.Parameters.AddWithValue("@colonia", txtColonia.Text)
            sql += ",@municipio"
            cmd.Parameters.AddWithValue("@municipio", txtMunicipio.Text)
            sql += ",@cp"
            cmd.Parameters.AddWithValue("@cp", txtCP.Text)
            sql += ",@pais"
            cmd.Parameters.AddWithValue("@pais", txtPais.Text)
            sql += ",@estado"
            cmd.Parameters.AddWithValue("@estado", txtEstado.Text)
            sql += ",@ciudad"
            cmd.Parameters.AddWithValue("@ciudad", txtCiudad.Text)
            ' Like the literal 0 after the key, this positional NULL has no counterpart in the
            ' UPDATE, so editing never changes that column.
            sql += ",NULL"
            sql += ",@pagina_web"
            cmd.Parameters.AddWithValue("@pagina_web", txtPaginaWeb.Text)
            sql += ",@sc_id"
            cmd.Parameters.AddWithValue("@sc_id", cmbSoftwareContable.SelectedValue)
            sql += ",@mon_id"
            cmd.Parameters.AddWithValue("@mon_id", cmbMoneda.SelectedValue)
            sql += ",@clave_bo"
            cmd.Parameters.AddWithValue("@clave_bo", txtClaveBO.Text)

            '------------------------------------------------------------------
            'Verifica si el cliente está activo
            '------------------------------------------------------------------
            If chbEstatus.Checked Then
                sql += ",1"
            Else
                sql += ",0"
            End If

            sql += ",@nombre_email"
            cmd.Parameters.AddWithValue("@nombre_email", txtContacto.Text)
            sql += ",@email"
            cmd.Parameters.AddWithValue("@email", txtMailContacto.Text)

            '------------------------------------------------------------------
            'Define si aplica o no el porcentaje de anticipo
            '------------------------------------------------------------------
            If chbPctAnticipo.Checked Then
                sql += ",1"
            Else
                sql += ",0"
            End If

            ' Non-numeric or empty text stores 0 instead of failing, e.g. "abc" gives 0 while
            ' "12.5" binds 12.5; IsNumeric and CDbl follow the current culture's decimal
            ' separator.
            If IsNumeric(txtPctAnticipo.Text) Then
                sql += ",@pct_anticipo)"
                cmd.Parameters.AddWithValue("@pct_anticipo", CDbl(txtPctAnticipo.Text))
            Else
                sql += ",0)"
            End If

            cmd.CommandText = sql

            Try
                ' ExecuteScalar runs the INSERT and its result is discarded.
                cmd.ExecuteScalar()
            Catch ex As Exception
                ' Clave goes back to 0 so a retry still inserts instead of updating a key that was
                ' rolled back.
                Clave = 0
                tran.Rollback()
                Conn.Close()

                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' The new id is shown as soon as the main insert succeeds, before the agency copies
            ' run.
            txtIdCliente.Text = Clave

            Dim dblAge As Double

            ' Each checked agency gets its own copy keyed by the next cliente_id of that agency,
            ' so one client can have different ids in different agencies.
            For Each tnAgencia As TreeNode In tvAgencias.Nodes
                If tnAgencia.Checked Then
                    dblAge = 0

                    sql = "SELECT ISNULL(MAX(cliente_id), 0) + 1 FROM cliente WHERE agencia_id = " & tnAgencia.Tag
                    cmd.CommandText = sql

                    Try
                        dblAge = cmd.ExecuteScalar()
                    Catch ex As Exception
                        Clave = 0
                        tran.Rollback()
                        Conn.Close()

                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    If dblAge > 0 Then
                        '------------------------------------------------------------------
                        'Inserta el nuevo cliente
                        '------------------------------------------------------------------
                        cmd.Parameters.Clear()
                        ' Same positional VALUES list as the main insert, with the node's agency
                        ' and its own key; a change to one list must be repeated in the other and
                        ' in the UPDATE.
                        sql = "INSERT INTO [corponline].[dbo].[cliente]"
                        sql += "VALUES("
                        sql &= tnAgencia.Tag
                        sql += "," & dblAge
                        sql += ",0"
                        sql += ",@ti_id"
                        cmd.Parameters.AddWithValue("@ti_id", cmbTipoIndustria.SelectedValue)
                        sql += ",@razon_social"
                        cmd.Parameters.AddWithValue("@razon_social", txtRazonSocial.Text)
                        sql += ",@rfc"
                        cmd.Parameters.AddWithValue("@rfc", txtRFC.Text)
                        sql += ",@calle"
                        cmd.Parameters.AddWithValue("@calle", txtCalle.Text)
                        sql += ",@no_ext"
                        cmd.Parameters.AddWithValue("@no_ext", txtNoExterior.Text)
                        sql += ",@no_int"
                        cmd.Parameters.AddWithValue("@no_int", txtNoInterior.Text)
                        sql += ",@colonia"
                        cmd.Parameters.AddWithValue("@colonia", txtColonia.Text)
                        sql += ",@municipio"
                        cmd.Parameters.AddWithValue("@municipio", txtMunicipio.Text)
                        sql += ",@cp"
                        cmd.Parameters.AddWithValue("@cp", txtCP.Text)
                        sql += ",@pais"
                        cmd.Parameters.AddWithValue("@pais", txtPais.Text)
                        sql += ",@estado"
                        cmd.Parameters.AddWithValue("@estado", txtEstado.Text)
                        sql += ",@ciudad"
                        cmd.Parameters.AddWithValue("@ciudad", txtCiudad.Text)
                        sql += ",NULL"
                        sql += ",@pagina_web"
                        cmd.Parameters.AddWithValue("@pagina_web", txtPaginaWeb.Text)
                        sql += ",@sc_id"
                        cmd.Parameters.AddWithValue("@sc_id", cmbSoftwareContable.SelectedValue)
                        sql += ",@mon_id"
                        cmd.Parameters.AddWithValue("@mon_id", cmbMoneda.SelectedValue)
                        sql += ",@clave_bo"
                        cmd.Parameters.AddWithValue("@clave_bo", txtClaveBO.Text)

                        '------------------------------------------------------------------
                        'Verifica si el cliente está activo
                        '------------------------------------------------------------------
                        If chbEstatus.Checked Then
                            sql += ",1"
                        Else
                            sql += ",0"
                        End If

                        sql += ",@nombre_email"
                        cmd.Parameters.AddWithValue("@nombre_email", txtContacto.Text)
                        sql += ",@email"
                        cmd.Parameters.AddWithValue("@email", txtMailContacto.Text)

                        '------------------------------------------------------------------
                        'Define si aplica o no el porcentaje de anticipo
                        '------------------------------------------------------------------
                        If chbPctAnticipo.Checked Then
                            sql += ",1"
                        Else
                            sql += ",0"
                        End If

                        If IsNumeric(txtPctAnticipo.Text) Then
                            sql += ",@pct_anticipo)"
                            cmd.Parameters.AddWithValue("@pct_anticipo", CDbl(txtPctAnticipo.Text))
                        Else
                            sql += ",0)"
                        End If

                        cmd.CommandText = sql

                        Try
                            cmd.ExecuteScalar()
                        Catch ex As Exception
                            ' A failing copy also undoes the main insert and any earlier copies,
                            ' since all share the transaction.
                            Clave = 0
                            tran.Rollback()
                            Conn.Close()

                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    End If
                End If
            Next
        Else
            '------------------------------------------------------------------
            'Si va a actualizar el cliente
            '------------------------------------------------------------------
            cmd.Parameters.Clear()
            ' Only the row of agency dblAgSel is updated; copies made in other agencies at
            ' creation keep their data.
            sql = "UPDATE [corponline].[dbo].[cliente] "
            sql += "SET "
            sql += "ti_id = @ti_id"
            cmd.Parameters.AddWithValue("@ti_id", cmbTipoIndustria.SelectedValue)
            sql += ",cliente_razon_social = @razon_social"
            cmd.Parameters.AddWithValue("@razon_social", txtRazonSocial.Text)
            sql += ",cliente_rfc = @rfc"
            cmd.Parameters.AddWithValue("@rfc", txtRFC.Text)
            sql += ",cliente_calle = @calle"
            cmd.Parameters.AddWithValue("@calle", txtCalle.Text)
            sql += ",cliente_no_ext = @no_ext"
            cmd.Parameters.AddWithValue("@no_ext", txtNoExterior.Text)
            sql += ",cliente_no_int = @no_int"
            cmd.Parameters.AddWithValue("@no_int", txtNoInterior.Text)
            sql += ",cliente_colonia = @colonia"
            cmd.Parameters.AddWithValue("@colonia", txtColonia.Text)
            sql += ",cliente_municipio = @municipio"
            cmd.Parameters.AddWithValue("@municipio", txtMunicipio.Text)
            sql += ",cliente_cp = @cp"
            cmd.Parameters.AddWithValue("@cp", txtCP.Text)
            sql += ",cliente_pais = @pais"
            cmd.Parameters.AddWithValue("@pais", txtPais.Text)
            sql += ",cliente_estado = @estado"
            cmd.Parameters.AddWithValue("@estado", txtEstado.Text)
            sql += ",cliente_ciudad = @ciudad"
            cmd.Parameters.AddWithValue("@ciudad", txtCiudad.Text)
            sql += ",cliente_pagina_web = @pagina_web"
            cmd.Parameters.AddWithValue("@pagina_web", txtPaginaWeb.Text)
            sql += ",sc_id = @sc_id"
            cmd.Parameters.AddWithValue("@sc_id", cmbSoftwareContable.SelectedValue)
            sql += ",mon_id = @mon_id"
            cmd.Parameters.AddWithValue("@mon_id", cmbMoneda.SelectedValue)
            sql += ",cliente_clave_bo = @clave_bo"
            cmd.Parameters.AddWithValue("@clave_bo", txtClaveBO.Text)

            '------------------------------------------------------------------
            'Verifica si el cliente está activo
            '------------------------------------------------------------------
            If chbEstatus.Checked Then
                sql += ",cliente_estatus = 1"
            Else
                sql += ",cliente_estatus = 0"
            End If

            sql += ",cte_nombre_email = @nombre_email"
            cmd.Parameters.AddWithValue("@nombre_email", txtContacto.Text)
            sql += ",cte_email = @email"
            cmd.Parameters.AddWithValue("@email", txtMailContacto.Text)

            '------------------------------------------------------------------
            'Define si aplica o no el porcentaje de anticipo
            '------------------------------------------------------------------
            If chbPctAnticipo.Checked Then
                sql += ",cte_aplica_anticipo = 1"
            Else
                sql += ",cte_aplica_anticipo = 0"
            End If

            ' Same numeric rule as the insert: non-numeric text stores 0.
            If IsNumeric(txtPctAnticipo.Text) Then
                sql += ",cte_pct_anticipo = @pct_anticipo "
                cmd.Parameters.AddWithValue("@pct_anticipo", CDbl(txtPctAnticipo.Text))
            Else
                sql += ",cte_pct_anticipo = 0 "
            End If

            ' The trailing space left by the percentage clause keeps WHERE apart from the SET
            ' list.
            sql += "WHERE "
            sql += "agencia_id = " & CStr(dblAgSel) & " AND "
            sql += "cliente_id = " & CStr(Clave)

            cmd.CommandText = sql

            Try
                ' Zero matching rows raises no error, so a key with no row in dblAgSel still
                ' reaches the success message.
                cmd.ExecuteScalar()
            Catch ex As Exception
                ' Clave is kept on this path, so the form stays in edit mode after a failed
                ' update.
                tran.Rollback()
                Conn.Close()

                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' Commit is reached only when every statement succeeded, because each failure path above
        ' rolls back and exits first.
        tran.Commit()
        Conn.Close()

        MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
End Class
