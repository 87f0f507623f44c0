' Edits one event of the selected agency: a header of fields and combos, plus three grids for
' contacts, responsables and sedes, all read and written with SQL against the agency's event
' tables. On load the lookup combos are filled before any value is set, and Clave holds the event
' id, with 0 meaning the event is not stored yet. ObtieneInformacion fills the header and grids
' from the database and chooses which toolbar actions show from the event status. Guardar writes
' the header, contacts, responsables and sedes in one transaction, inserting when Clave is 0.
' biUpResp and biUpSede save a single grid against the stored event, and Cancelar sets its status
' to 0. The sedes grid keeps each row's stored id in a hidden column, 0 for rows not yet inserted,
' and that value decides insert or update in both sede save paths.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Public Class frmEventoEdit

    ''' <summary>
    ''' Catalog id handed to frmEventoListado when searching; nothing else in this form reads it.
    ''' </summary>
    Private dblCatId As Double = 0
    ''' <summary>
    ''' Id of the event being edited within the selected agency. Zero marks a capture not stored
    ''' yet: Guardar then inserts and assigns the next id, and a failed insert puts it back to 0 so
    ''' the next save inserts again.
    ''' </summary>
    Private dblClave As Double = 0

    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property
    ''' <summary>
    ''' Read and written by this form's own methods as well as by callers; the Load handler acts
    ''' only on a zero value.
    ''' </summary>
    Public Property Clave() As Double
        Get
            Return dblClave
        End Get
        Set(ByVal Value As Double)
            dblClave = Value
        End Set
    End Property

    Private Sub frmEventoEdit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The wait cursor covers the five lookup queries and the reset below, and is restored at
        ' the end.
        Cursor = Cursors.WaitCursor

        WindowState = FormWindowState.Maximized

        ' Lookups load before any record values are set, since ObtieneInformacion later selects
        ' stored ids through SelectedValue, and a combo with no items has nothing to select. Each
        ' call gets its own connection from DbConn and closes it.
        Clientes()
        ClasificacionEvento()
        TiposEvento()
        TiposAsistente()
        Monedas()

        ' Only a zero Clave leads to a blank capture here.
        If Clave = 0 Then
            'Nueva captura
            NuevaCaptura()
        Else
            'Actualización
        End If

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the event list modally with CatId. Only an OK result loads an event, and its id is
    ''' taken from dblConEveId, which this form reads but never sets.
    ''' </summary>
    Private Sub biConsultar_Click(sender As Object, e As System.EventArgs) Handles biConsultar.Click
        Dim frm As New frmEventoListado
        frm.CatId = CatId
        frm.ShowDialog()

        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            ObtieneInformacion(dblConEveId)
        End If
    End Sub

    Private Sub biNuevo_Click(sender As System.Object, e As System.EventArgs) Handles biNuevo.Click
        NuevaCaptura()
    End Sub

    ''' <summary>
    ''' Saving asks first; answering No leaves both the form and the database untouched.
    ''' </summary>
    Private Sub biGuardar_Click(sender As Object, e As System.EventArgs) Handles biGuardar.Click
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    ''' <summary>
    ''' Cancelling needs, in this order, a stored event (Clave other than 0), a Yes to the question
    ''' and an OK from frmPasswordAutorizacion; any other outcome does nothing.
    ''' </summary>
    Private Sub biCancelar_Click(sender As System.Object, e As System.EventArgs) Handles biCancelar.Click
        If Clave <> 0 Then
            If MessageBox.Show("Está seguro que quiere cancelar el evento?", "CANCELAR EVENTO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' Only the dialog's result gates Cancelar; nothing else from the dialog is passed
                ' along.
                Dim frm As New frmPasswordAutorizacion
                frm.ShowDialog()

                If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                    Cancelar()
                End If
            End If
        End If
    End Sub

    Private Sub biCerrar_Click(sender As System.Object, e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

    Private Sub NuevaCaptura()

        ' Resetting Clave first makes the next Guardar insert a new event rather than update the
        ' one shown before.
        Clave = 0

        ' Items are told apart by the name of their runtime type, so only text boxes, date pickers
        ' and check boxes are reset, while combos and other panel items keep their current value.
        ' Check boxes are set to checked, not cleared, so a blank capture starts with every option
        ' turned on.
        For Each item As Object In ipDatosGenerales.Items
            Select Case item.GetType.Name
                Case "InputTextBox"
                    Dim t As C1.Win.C1InputPanel.InputTextBox = item
                    t.Text = ""
                Case "InputDatePicker"
                    Dim d As C1.Win.C1InputPanel.InputDatePicker = item
                    d.Value = Now
                Case "InputCheckBox"
                    Dim c As C1.Win.C1InputPanel.InputCheckBox = item
                    c.Checked = True
            End Select
        Next

        ' With True each grid is unbound and cut to its header row; the responsables call also
        ' re-reads its name and function maps, and the sedes call its country map.
        ConfiguraContactos(True)
        ConfiguraResponsables(True)
        ConfiguraSedes(True)

        c1eObservaciones.Text = ""

        ' The shown user and department come from the session values; for a new event Guardar
        ' stores this department text together with strUsrEmail.
        txtUsuario.Text = strUsrNombre
        txtDepartamento.Text = strUsrCentroCosto

        ' Stays hidden until a loaded event has status 0 or Cancelar succeeds.
        lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

        ' A new capture shows every action again, as the form does when it opens, whatever the
        ' status of the event loaded before.
        biCancelar.Visible = True
        biGuardar.Visible = True
        biUpResp.Visible = True
        biUpSede.Visible = True

    End Sub

    ''' <summary>
    ''' Loads event dblId of the selected agency into the header and the three grids, then sets the
    ''' toolbar from its status. NuevaCaptura runs first so nothing from the previous event
    ''' survives, and only then is Clave set, because every later query and save depends on it. One
    ''' command object serves the header, contacts, responsables and sedes queries in turn on a
    ''' single connection.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblId As Double)

        NuevaCaptura()

        Clave = dblId

        Dim SQLConn As SqlConnection = DbConn()

        If SQLConn IsNot Nothing Then

            Dim SQLCmd As SqlCommand
            SQLCmd = New SqlCommand
            SQLCmd.Connection = SQLConn
            ' A timeout of 0 lets these reads run without a time limit.
            SQLCmd.CommandTimeout = 0

            Dim strSQL As String

            ' The inner join on agency and owner email means that an event whose stored email has
            ' no match in agencia_usuario returns no row. The loop then does not run, and the form
            ' stays blank while Clave already holds dblId.
            strSQL = "SELECT * FROM telrovik_agencia_evento a, agencia_usuario b WHERE a.agencia_id = b.agencia_id AND a.ageusr_email = b.ageusr_email AND a.agencia_id = " & dblAgSel & " AND a.evento_id = " & Clave
            SQLCmd.CommandText = strSQL

            ' Any error while reading is shown. Fields and grids keep whatever was loaded before
            ' the failure, and the connection is still closed below.
            Try

                Dim drd As SqlDataReader = SQLCmd.ExecuteReader

                Do While drd.Read
                    ' Values are assigned straight from the reader. A NULL in any of these columns
                    ' makes the conversion throw and jumps to the catch, so only the fields set
                    ' before it keep their values.
                    txtFileEvento.Text = drd("evento_file")
                    dtFechaCaptura.Value = drd("evento_fecha_captura")
                    txtNombreEvento.Text = drd("evento_nombre")

                    ' Each combo selects the stored id among the items loaded at form load. An id
                    ' missing from a list, such as an event type whose tipeve_estatus is not 1,
                    ' has no item to select.
                    cmbClasificacionEvento.SelectedValue = CDbl(drd("claeve_id"))
                    cmbCliente.SelectedValue = CDbl(drd("cliente_id"))
                    cmbTipoEvento.SelectedValue = CDbl(drd("tipeve_id"))
                    cmbTipoAsistentes.SelectedValue = CDbl(drd("tipasist_id"))

                    txtAsistentes.Text = drd("evento_no_asistentes")
                    cmbMoneda.SelectedValue = CDbl(drd("mon_id"))

                    chbMultiMoneda.Checked = drd("evento_multi_moneda")
                    chbServTerrestres.Checked = drd("evento_srv_terrestres")
                    chbServAereos.Checked = drd("evento_srv_aereos")

                    chbPreRegistro.Checked = drd("evento_preregistro_web")
                    chbRegistroSitio.Checked = drd("evento_registro_sitio")


                    ' The name comes from the joined agencia_usuario row, so it shows the user
                    ' whose email the event stores, not the signed-in user.
                    txtUsuario.Text = drd("ageusr_nombre")
                    txtDepartamento.Text = drd("evento_departamento")

                    ' Observaciones are stored as the editor's XML: Guardar writes them with
                    ' SaveXml and they are read back here.
                    c1eObservaciones.LoadXml(drd("evento_observaciones"), Nothing)

                    ' The status decides which actions are offered. Status 1, which a new insert
                    ' writes, shows Cancel and Save but hides both list updates. Status 2 or 3
                    ' hides only Cancel. Status 0 (written by Cancelar), 4 and 5 leave only the
                    ' responsables update, and 0 also shows the cancelled label. Any other value
                    ' matches no case, so the buttons keep the all-visible state NuevaCaptura
                    ' left.
                    Select Case CInt(drd("evento_estatus"))
                        Case 1
                            biCancelar.Visible = True
                            biGuardar.Visible = True
                            biUpResp.Visible = False
                            biUpSede.Visible = False
                        Case 2, 3
                            biCancelar.Visible = False
                            biGuardar.Visible = True
                            biUpResp.Visible = True
                            biUpSede.Visible = True
                        Case 0, 4, 5
                            biCancelar.Visible = False
                            biGuardar.Visible = False
                            biUpResp.Visible = True
                            biUpSede.Visible = False

                            If CInt(drd("evento_estatus")) = 0 Then
                                lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                            Else
                                lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                            End If

                    End Select

                Loop

                ' The reader must be closed before the same connection runs the next command,
                ' because no second connection is opened.
                drd.Close()

                ' The contacts grid is cleared and then bound to a new table. The second
                ' ConfiguraContactos call only resets the captions, because binding brings in the
                ' table's own columns.
                ConfiguraContactos(True)

                strSQL = "SELECT "
                strSQL = strSQL & "evecon_nombre"
                strSQL = strSQL & ",evecon_funcion"
                strSQL = strSQL & ",evecon_email"
                strSQL = strSQL & ",evecon_telefono "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "telrovik_agencia_evento_contacto "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
                strSQL = strSQL & "evento_id = " & Clave & " "
                strSQL = strSQL & "ORDER BY "
                ' Contacts come back ordered by name, so the grid order follows the names, and so
                ' do the evecon_id numbers that Guardar assigns by row.
                strSQL = strSQL & "evecon_nombre ASC"

                SQLCmd.CommandText = strSQL
                Dim da_contactos As New SqlDataAdapter
                Dim dt_contactos As New DataTable

                ' The adapter reuses SQLCmd, so its text must be set before Fill. Fill leaves an
                ' already open connection open for the next query.
                da_contactos.SelectCommand = SQLCmd

                da_contactos.Fill(dt_contactos)
                fgCon.DataSource = dt_contactos

                ConfiguraContactos(False)
                fgCon.AutoSizeCols()

                ConfiguraResponsables(True)

                strSQL = "SELECT "
                ' ageusr_email is selected twice. Column 0 holds it under the name map built by
                ' ConfiguraResponsables, so it shows the user's name, and column 2 shows the plain
                ' email. fgResp_AfterEdit keeps the two in step after an edit.
                strSQL = strSQL & "ageusr_email"
                strSQL = strSQL & ",tipofuncion_id"
                strSQL = strSQL & ",ageusr_email "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "telrovik_agencia_evento_responsable "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
                strSQL = strSQL & "evento_id = " & Clave & " "

                SQLCmd.CommandText = strSQL
                Dim da_responsables As New SqlDataAdapter
                Dim dt_responsables As New DataTable

                da_responsables.SelectCommand = SQLCmd

                da_responsables.Fill(dt_responsables)
                fgResp.DataSource = dt_responsables

                ' The False call rebuilds the name and function maps and the captions on the bound
                ' columns.
                ConfiguraResponsables(False)
                fgResp.AutoSizeCols()

                ConfiguraSedes(True)

                strSQL = "SELECT  "
                strSQL = strSQL & "pais_id"
                strSQL = strSQL & ",edo_id"
                strSQL = strSQL & ",cd_id"
                strSQL = strSQL & ",evesede_fecha_inicia"
                strSQL = strSQL & ",evesede_fecha_termina"
                strSQL = strSQL & ",evesede_id "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "telrovik_agencia_evento_sede "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
                strSQL = strSQL & "evento_id = " & Clave
                SQLCmd.CommandText = strSQL

                ' Sedes are added row by row rather than bound, because each row needs its own
                ' state and city maps.
                drd = SQLCmd.ExecuteReader

                Do While drd.Read
                    fgSede.Rows.Add()
                    ' Order matters here. The country must be in the row before Estado builds the
                    ' state map from it, and the state must be there before Ciudad builds the city
                    ' map, so that each stored id can show its name.
                    fgSede.SetData(fgSede.Rows.Count - 1, 0, CDbl(drd("pais_id")))
                    Estado(fgSede.Rows.Count - 1)
                    fgSede.SetData(fgSede.Rows.Count - 1, 1, CDbl(drd("edo_id")))
                    Ciudad(fgSede.Rows.Count - 1)
                    fgSede.SetData(fgSede.Rows.Count - 1, 2, CDbl(drd("cd_id")))
                    fgSede.SetData(fgSede.Rows.Count - 1, 3, CDate(drd("evesede_fecha_inicia")))
                    fgSede.SetData(fgSede.Rows.Count - 1, 4, CDate(drd("evesede_fecha_termina")))
                    ' Column 5 keeps the stored evesede_id, and because it is nonzero, Guardar and
                    ' biUpSede update this row instead of inserting it.
                    fgSede.SetData(fgSede.Rows.Count - 1, 5, CDbl(drd("evesede_id")))
                Loop

                drd.Close()
                fgSede.AutoSizeCols()

            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            SQLConn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Reloads the sede grid for the event in Clave on its own connection, filling it row by row in
    ''' the same way as ObtieneInformacion. A failing query raises to the caller.
    ''' </summary>
    Private Sub ObtieneSedes(ByVal dblId As Double)
        Dim SQLConn As SqlConnection = DbConn()
        If SQLConn IsNot Nothing Then

            Dim SQLCmdSedes As SqlCommand
            SQLCmdSedes = New SqlCommand
            SQLCmdSedes.Connection = SQLConn

            ' The grid is emptied first, so the rows read replace the ones shown instead of adding
            ' to them.
            ConfiguraSedes(True)

            Dim strSQL As String

            strSQL = "SELECT  "
            strSQL = strSQL & "pais_id"
            strSQL = strSQL & ",edo_id"
            strSQL = strSQL & ",cd_id"
            strSQL = strSQL & ",evesede_fecha_inicia"
            strSQL = strSQL & ",evesede_fecha_termina"
            strSQL = strSQL & ",evesede_id "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "telrovik_agencia_evento_sede "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
            strSQL = strSQL & "evento_id = " & Clave
            SQLCmdSedes.CommandText = strSQL

            Dim drd As SqlDataReader = SQLCmdSedes.ExecuteReader

            Do While drd.Read
                fgSede.Rows.Add()
                fgSede.SetData(fgSede.Rows.Count - 1, 0, CDbl(drd("pais_id")))
                Estado(fgSede.Rows.Count - 1)
                fgSede.SetData(fgSede.Rows.Count - 1, 1, CDbl(drd("edo_id")))
                Ciudad(fgSede.Rows.Count - 1)
                fgSede.SetData(fgSede.Rows.Count - 1, 2, CDbl(drd("cd_id")))
                fgSede.SetData(fgSede.Rows.Count - 1, 3, CDate(drd("evesede_fecha_inicia")))
                fgSede.SetData(fgSede.Rows.Count - 1, 4, CDate(drd("evesede_fecha_termina")))
                fgSede.SetData(fgSede.Rows.Count - 1, 5, CDbl(drd("evesede_id")))
            Loop

            drd.Close()
            fgSede.AutoSizeCols()

            SQLConn.Close()

        End If
    End Sub

    ''' <summary>
    ''' Fills the client combo with the selected agency's clients, sorted by business name. It shows
    ''' cliente_razon_social and returns cliente_id as SelectedValue.
    ''' </summary>
    Private Sub Clientes()

        ' The data source is removed before Items.Clear, because WinForms refuses to change Items
        ' on a bound combo; a reload therefore starts from an empty list.
        cmbCliente.DataSource = Nothing
        cmbCliente.Items.Clear()
        cmbCliente.Text = ""

        Dim SQLConn As SqlConnection = DbConn()
        ' When DbConn returns Nothing the combo stays empty and no error is shown.
        If SQLConn IsNot Nothing Then
            Dim strSQL As String
            strSQL = "SELECT "
            strSQL = strSQL & "cliente_id, "
            strSQL = strSQL & "cliente_razon_social "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "cliente "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "agencia_id = " & dblAgSel & " "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "cliente_razon_social ASC"
            Dim SQLCmd As New SqlCommand(strSQL, SQLConn)
            Dim SQLDa As New SqlDataAdapter
            SQLDa.SelectCommand = SQLCmd
            Dim DatSet As New DataSet
            SQLDa.Fill(DatSet, "Cliente")
            ' ValueMember and DisplayMember are set before DataSource so the binding uses them as
            ' soon as it is attached.
            cmbCliente.ValueMember = "cliente_id"
            cmbCliente.DisplayMember = "cliente_razon_social"
            cmbCliente.DataSource = DatSet.Tables("Cliente")
            SQLConn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as Clientes, for the agency's event classifications. Unlike the two type lists
    ''' there is no status filter, so every classification is offered.
    ''' </summary>
    Private Sub ClasificacionEvento()

        cmbClasificacionEvento.DataSource = Nothing
        cmbClasificacionEvento.Items.Clear()
        cmbClasificacionEvento.Text = ""

        Dim SQLConn As SqlConnection = DbConn()
        If SQLConn IsNot Nothing Then
            Dim strSQL As String
            strSQL = "SELECT "
            strSQL = strSQL & "claeve_id, "
            strSQL = strSQL & "claeve_nombre "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "telrovik_agencia_clasificacion_evento "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "agencia_id = " & dblAgSel & " "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "claeve_nombre ASC"
            Dim SQLCmd As New SqlCommand(strSQL, SQLConn)
            Dim SQLDa As New SqlDataAdapter
            SQLDa.SelectCommand = SQLCmd
            Dim DatSet As New DataSet
            SQLDa.Fill(DatSet, "ClasificacionEvento")
            cmbClasificacionEvento.ValueMember = "claeve_id"
            cmbClasificacionEvento.DisplayMember = "claeve_nombre"
            cmbClasificacionEvento.DataSource = DatSet.Tables("ClasificacionEvento")
            SQLConn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Same pattern, but only event types with tipeve_estatus = 1 are listed.
    ''' </summary>
    Private Sub TiposEvento()

        cmbTipoEvento.DataSource = Nothing
        cmbTipoEvento.Items.Clear()
        cmbTipoEvento.Text = ""

        Dim SQLConn As SqlConnection = DbConn()
        If SQLConn IsNot Nothing Then
            Dim strSQL As String
            strSQL = "SELECT "
            strSQL = strSQL & "tipeve_id, "
            strSQL = strSQL & "tipeve_nombre "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "telrovik_agencia_tipo_evento "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
            strSQL = strSQL & "tipeve_estatus = 1 "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "tipeve_nombre ASC"
            Dim SQLCmd As New SqlCommand(strSQL, SQLConn)
            Dim SQLDa As New SqlDataAdapter
            SQLDa.SelectCommand = SQLCmd
            Dim DatSet As New DataSet
            SQLDa.Fill(DatSet, "TipoEvento")
            cmbTipoEvento.ValueMember = "tipeve_id"
            cmbTipoEvento.DisplayMember = "tipeve_nombre"
            cmbTipoEvento.DataSource = DatSet.Tables("TipoEvento")
            SQLConn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Same pattern, listing only attendee types with tipasist_estatus = 1.
    ''' </summary>
    Private Sub TiposAsistente()

        cmbTipoAsistentes.DataSource = Nothing
        cmbTipoAsistentes.Items.Clear()
        cmbTipoAsistentes.Text = ""

        Dim SQLConn As SqlConnection = DbConn()
        If SQLConn IsNot Nothing Then
            Dim strSQL As String
            strSQL = "SELECT "
            strSQL = strSQL & "tipasist_id, "
            strSQL = strSQL & "tipasist_nombre "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "telrovik_agencia_tipo_asistente "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
            strSQL = strSQL & "tipasist_estatus = 1 "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "tipasist_nombre ASC"
            Dim SQLCmd As New SqlCommand(strSQL, SQLConn)
            Dim SQLDa As New SqlDataAdapter
            SQLDa.SelectCommand = SQLCmd
            Dim DatSet As New DataSet
            SQLDa.Fill(DatSet, "TipoAsistente")
            cmbTipoAsistentes.ValueMember = "tipasist_id"
            cmbTipoAsistentes.DisplayMember = "tipasist_nombre"
            cmbTipoAsistentes.DataSource = DatSet.Tables("TipoAsistente")
            SQLConn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Currencies are not filtered by agency. The label joins name and code: a row with name Peso
    ''' and code MXN shows as "Peso, MXN".
    ''' </summary>
    Private Sub Monedas()
        cmbMoneda.DataSource = Nothing
        cmbMoneda.Items.Clear()
        cmbMoneda.Text = ""
        Dim SQLConn As SqlConnection = DbConn()
        If SQLConn IsNot Nothing Then
            Dim SQLCmd As SqlCommand
            SQLCmd = New SqlCommand
            SQLCmd.Connection = SQLConn
            Dim strSQL As String = ""
            Dim SQLDa As SqlDataAdapter
            Dim DatSet As DataSet
            strSQL = "SELECT mon_id, (mon_nombre + ', ' + mon_codigo) AS mon_nombre FROM moneda ORDER BY mon_nombre ASC"

            SQLCmd.CommandText = strSQL
            SQLDa = New SqlDataAdapter
            SQLDa.SelectCommand = SQLCmd
            DatSet = New DataSet
            SQLDa.Fill(DatSet, "Moneda")
            cmbMoneda.ValueMember = "mon_id"
            cmbMoneda.DisplayMember = "mon_nombre"
            cmbMoneda.DataSource = DatSet.Tables("Moneda")

            ' The agency's default currency is preselected only when dblAgMoneda is set; with 0
            ' the combo keeps the binding's own selection.
            If dblAgMoneda <> 0 Then
                cmbMoneda.SelectedValue = dblAgMoneda
            End If
            SQLConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets the four captions of the contacts grid. With bLimpiar it first unbinds the grid and
    ''' leaves only row 0, the header, which is why every loop over grid rows starts at 1. After
    ''' binding it is called with False so the captions apply to the bound columns.
    ''' </summary>
    Private Sub ConfiguraContactos(ByVal bLimpiar As Boolean)

        If bLimpiar = True Then
            fgCon.DataSource = Nothing
            fgCon.Rows.Count = 1
            fgCon.Cols.Count = 4
        End If

        fgCon.Cols(0).Caption = "Nombre"
        fgCon.Cols(1).Caption = "Función"
        fgCon.Cols(2).Caption = "Email"
        fgCon.Cols(3).Caption = "Teléfono"

        fgCon.AutoSizeCols()

    End Sub

    Private Sub ConfiguraResponsables(ByVal bLimpiar As Boolean)

        If bLimpiar = True Then
            fgResp.DataSource = Nothing
            fgResp.Rows.Count = 1
            fgResp.Cols.Count = 3
        End If

        ' Two lookup maps, email to user name and function id to function name, are built fresh on
        ' each call. They are attached to columns 0 and 1 so that the grid stores ids but shows
        ' names.
        Dim ldResponsables As New ListDictionary
        Dim ldTiposFunciones As New ListDictionary

        Dim SQLConn As SqlConnection = DbConn()
        If SQLConn IsNot Nothing Then
            Dim SQLCmd As SqlCommand
            SQLCmd = New SqlCommand
            SQLCmd.Connection = SQLConn

            Dim strSQL As String = ""
            Dim drd As SqlDataReader

            strSQL = "SELECT ageusr_email, ageusr_nombre FROM agencia_usuario WHERE agencia_id = " & dblAgSel
            SQLCmd.CommandText = strSQL

            ' Errors are swallowed here. A failing query, or a duplicate key that makes
            ' ListDictionary.Add throw, stops the loading at that point, and the maps keep only
            ' the entries added so far.
            Try
                drd = SQLCmd.ExecuteReader
                Do While drd.Read
                    ldResponsables.Add(drd("ageusr_email"), drd("ageusr_nombre"))
                Loop
                drd.Close()

                strSQL = "SELECT tipofuncion_id, tipofuncion_nombre FROM telrovik_agencia_tipo_funcion WHERE agencia_id = " & dblAgSel
                SQLCmd.CommandText = strSQL
                drd = SQLCmd.ExecuteReader
                Do While drd.Read
                    ldTiposFunciones.Add(drd("tipofuncion_id"), drd("tipofuncion_nombre"))
                Loop

            Catch ex As Exception
            End Try

            SQLConn.Close()

        End If

        fgResp.Cols(0).Caption = "Nombre"
        fgResp.Cols(0).DataMap = ldResponsables

        fgResp.Cols(1).Caption = "Función"
        fgResp.Cols(1).DataMap = ldTiposFunciones

        ' Column 2 has no map, so it shows the email that fgResp_AfterEdit copies from column 0.
        fgResp.Cols(2).Caption = "Email"

        fgResp.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' Appends an empty contact row, scrolls to it and puts the cursor in its first cell; nothing
    ''' is stored until Guardar.
    ''' </summary>
    Private Sub biAddCon_Click(sender As System.Object, e As System.EventArgs) Handles biAddCon.Click
        fgCon.Rows.Add()
        fgCon.TopRow = fgCon.Rows.Count - 1
        fgCon.Select(fgCon.Rows.Count - 1, 0)
        fgCon.Focus()
        fgCon.AutoSizeCols()

    End Sub

    Private Sub biDelCon_Click(sender As Object, e As System.EventArgs) Handles biDelCon.Click
        ' Row is above 0 only on a data row, so the header is never removed and nothing happens
        ' when no row is selected. The removal affects only the grid, because Guardar deletes and
        ' rewrites all contacts.
        If fgCon.Row > 0 Then
            fgCon.Rows.Remove(fgCon.Row)
        End If
    End Sub

    ''' <summary>
    ''' Appends an empty responsable row and selects its name cell; it is stored by Guardar or
    ''' biUpResp.
    ''' </summary>
    Private Sub biAddResp_Click(sender As System.Object, e As System.EventArgs) Handles biAddResp.Click
        fgResp.Rows.Add()
        fgResp.TopRow = fgResp.Rows.Count - 1
        fgResp.Select(fgResp.Rows.Count - 1, 0)
        fgResp.Focus()
        fgResp.AutoSizeCols()
    End Sub

    Private Sub biDelResp_Click(sender As Object, e As System.EventArgs) Handles biDelResp.Click
        ' Same guard as for contacts. The database changes only through Guardar or biUpResp, and
        ' both rewrite the full list.
        If fgResp.Row > 0 Then
            fgResp.Rows.Remove(fgResp.Row)
        End If
    End Sub

    Private Sub fgCon_AfterEdit(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCon.AfterEdit
        fgCon.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' After a user is chosen in column 0, its stored value (the email key of the name map) is
    ''' copied into column 2 so the email column matches. Edits to the function column leave column
    ''' 2 alone.
    ''' </summary>
    Private Sub fgResp_AfterEdit(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResp.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 0
                    fgResp.SetData(e.Row, 2, fgResp.GetData(e.Row, e.Col))
            End Select
        End If
        fgResp.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Saves only the responsables list for the event in Clave, inside one transaction: every
    ''' stored responsable is deleted, then one row is inserted per grid row. Any failure rolls
    ''' everything back, so the stored list is either the old one or the full new one.
    ''' </summary>
    Private Sub biUpResp_Click(sender As System.Object, e As System.EventArgs) Handles biUpResp.Click

        If MessageBox.Show("Está seguro que quiere actualizar el listado de responsables?", "ACTUALIZAR LISTADO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            Dim SQLConn As SqlConnection = DbConn()

            If SQLConn IsNot Nothing Then

                Dim SQLTrans As SqlTransaction = SQLConn.BeginTransaction
                Dim SQLCmd As SqlCommand
                SQLCmd = New SqlCommand
                SQLCmd.Connection = SQLConn
                SQLCmd.Transaction = SQLTrans

                Dim strSQL As String = ""

                strSQL = ""
                strSQL = "DELETE FROM [corponline].[dbo].[telrovik_agencia_evento_responsable] WHERE agencia_id = " & dblAgSel & " AND evento_id = " & Clave
                SQLCmd.CommandText = strSQL

                Try
                    SQLCmd.ExecuteScalar()
                Catch ex As Exception
                    SQLTrans.Rollback()
                    SQLConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub 'No pasó
                End Try

                Dim d As Integer

                ' Rows start at 1, after the header. Empty cells become empty strings through the
                ' & "" concatenation, so an untouched row is inserted with a blank email and
                ' function.
                For d = 1 To fgResp.Rows.Count - 1
                    strSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_responsable]"
                    strSQL = strSQL & "([agencia_id]"
                    strSQL = strSQL & ",[evento_id]"
                    strSQL = strSQL & ",[ageusr_email]"
                    strSQL = strSQL & ",[tipofuncion_id]) "
                    strSQL = strSQL & "VALUES("
                    strSQL = strSQL & dblAgSel
                    strSQL = strSQL & "," & Clave
                    strSQL = strSQL & ",@ageusr_email"
                    strSQL = strSQL & ",@tipofuncion_id)"
                    SQLCmd.CommandText = strSQL
                    ' Parameters are cleared on each pass because the same command is reused;
                    ' otherwise each row would add another pair with the same names.
                    SQLCmd.Parameters.Clear()
                    SQLCmd.Parameters.AddWithValue("@ageusr_email", fgResp.GetData(d, 0) & "")
                    SQLCmd.Parameters.AddWithValue("@tipofuncion_id", fgResp.GetData(d, 1) & "")

                    Try
                        SQLCmd.ExecuteScalar()
                    Catch ex As Exception
                        SQLTrans.Rollback()
                        SQLConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub 'No pasó
                    End Try
                Next

                ' The commit comes only after every insert has worked. The grid needs no update
                ' afterwards, since it keeps no stored ids for responsables.
                SQLTrans.Commit()
                SQLConn.Close()

                MessageBox.Show("El listado se actualizó correctamente!", "LISTADO ACTUALIZADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets up six sede columns: country, state, city, start and end dates, and a hidden stored id.
    ''' Country uses one map from Paises for the whole column, while the state and city maps are set
    ''' per cell by Estado and Ciudad, because their choices depend on that row's country and state.
    ''' </summary>
    Private Sub ConfiguraSedes(ByVal bLimpiar As Boolean)

        If bLimpiar = True Then
            fgSede.DataSource = Nothing
            fgSede.Rows.Count = 1
            fgSede.Cols.Count = 6
        End If

        fgSede.Cols(0).Caption = "País"
        fgSede.Cols(0).DataMap = Paises()
        fgSede.Cols(1).Caption = "Estado"
        fgSede.Cols(2).Caption = "Ciudad"
        fgSede.Cols(3).Caption = "Fecha Inicia"
        ' DateTime types make the date columns edit and return dates, which the save code formats
        ' as yyyyMMdd.
        fgSede.Cols(3).DataType = GetType(DateTime)
        fgSede.Cols(4).Caption = "Fecha Termina"
        fgSede.Cols(4).DataType = GetType(DateTime)

        ' Column 5 stays hidden; it holds the stored evesede_id, or 0 for a row not yet inserted.
        fgSede.Cols(5).Visible = False

        fgSede.AutoSizeCols()

    End Sub


    ''' <summary>
    ''' New sede rows start in the agency's country (dblAgPais) with its state map ready, both dates
    ''' set to now and id 0, so the next save inserts them. The city map is built only once a state
    ''' is chosen, through fgSede_AfterEdit.
    ''' </summary>
    Private Sub biAddSede_Click(sender As Object, e As System.EventArgs) Handles biAddSede.Click
        fgSede.Rows.Add()
        fgSede.TopRow = fgSede.Rows.Count - 1
        fgSede.SetData((fgSede.Rows.Count - 1), 0, dblAgPais)
        Estado((fgSede.Rows.Count - 1))
        fgSede.SetData((fgSede.Rows.Count - 1), 3, Now)
        fgSede.SetData((fgSede.Rows.Count - 1), 4, Now)
        fgSede.SetData((fgSede.Rows.Count - 1), 5, 0)
        fgSede.Select(fgSede.Rows.Count - 1, 0)
        fgSede.Focus()

        fgSede.AutoSizeCols()

    End Sub

    Private Sub biDelSede_Click(sender As Object, e As System.EventArgs) Handles biDelSede.Click
        ' The row leaves only the grid. Neither save path deletes sede rows; both insert or update
        ' just the rows still in the grid.
        If fgSede.Row > 0 Then
            fgSede.Rows.Remove(fgSede.Row)
        End If
    End Sub

    ''' <summary>
    ''' Editing the country rebuilds that row's state map, and editing the state rebuilds its city
    ''' map; the cell values already chosen are not cleared.
    ''' </summary>
    Private Sub fgSede_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgSede.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 0
                    Estado(e.Row)
                Case 1
                    Ciudad(e.Row)
            End Select
        End If
        fgSede.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' StyleNew gives the cell its own style, so the state map set here applies to this row only. A
    ''' row whose column 0 holds a country id gets Estados of that id as the choices in column 1.
    ''' </summary>
    Private Sub Estado(ByVal intRow As Integer)
        fgSede.GetCellRange(intRow, 1).StyleNew.DataMap = Estados(fgSede.GetData(intRow, 0))
    End Sub

    ''' <summary>
    ''' Same per-cell approach for column 2, keyed by both the country and the state, so the row's
    ''' state must already be set.
    ''' </summary>
    Private Sub Ciudad(ByVal intRow As Integer)
        fgSede.GetCellRange(intRow, 2).StyleNew.DataMap = Ciudades(fgSede.GetData(intRow, 0), fgSede.GetData(intRow, 1))
    End Sub

    ''' <summary>
    ''' Saves only the sede grid for the event in Clave inside one transaction. Rows with id 0 are
    ''' inserted under fresh ids and the rest are updated by their id. New ids are written back to
    ''' the grid only after the commit.
    ''' </summary>
    Private Sub biUpSede_Click(sender As Object, e As System.EventArgs) Handles biUpSede.Click

        If MessageBox.Show("Está seguro que quiere actualizar el listado de sedes?", "ACTUALIZAR LISTADO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            Dim SQLConn As SQLClient.SqlConnection = DbConn()

            If SQLConn IsNot Nothing Then

                Dim SQLTrans As SqlTransaction = SQLConn.BeginTransaction
                Dim SQLCmd As SQLClient.SqlCommand
                SQLCmd = New SQLClient.SqlCommand
                SQLCmd.Connection = SQLConn
                SQLCmd.Transaction = SQLTrans

                Dim strSQL As String = ""
                Dim dblClaveSede As Double
                Dim dctSedes As New Dictionary(Of Integer, Double)

                strSQL = ""
                ' The next id is the event's highest evesede_id plus one, or 1 when it has none.
                ' For example, stored ids 1 and 2 give 3, and two new rows get 3 and 4 in grid
                ' order.
                strSQL = "SELECT ISNULL(MAX(evesede_id),0) + 1 FROM [corponline].[dbo].[telrovik_agencia_evento_sede] WHERE agencia_id = " & dblAgSel & " AND evento_id = " & Clave
                SQLCmd.CommandText = strSQL

                Try
                    dblClaveSede = SQLCmd.ExecuteScalar
                Catch ex As Exception
                    SQLTrans.Rollback()
                    SQLConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub 'No pasó
                End Try

                If dblClaveSede <> 0 Then

                    Dim d As Integer

                    For d = 1 To fgSede.Rows.Count - 1

                        ' A zero in the hidden column marks a row not yet stored.
                        If fgSede.GetData(d, 5) = 0 Then

                            strSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_sede]"
                            strSQL = strSQL & "([agencia_id]"
                            strSQL = strSQL & ",[evento_id]"
                            strSQL = strSQL & ",[evesede_id]"
                            strSQL = strSQL & ",[pais_id]"
                            strSQL = strSQL & ",[edo_id]"
                            strSQL = strSQL & ",[cd_id]"
                            strSQL = strSQL & ",[evesede_fecha_inicia]"
                            strSQL = strSQL & ",[evesede_fecha_termina]) "
                            strSQL = strSQL & "VALUES("
                            strSQL = strSQL & dblAgSel
                            strSQL = strSQL & "," & Clave
                            strSQL = strSQL & "," & dblClaveSede
                            strSQL = strSQL & "," & fgSede.GetData(d, 0)
                            strSQL = strSQL & "," & fgSede.GetData(d, 1)
                            strSQL = strSQL & "," & fgSede.GetData(d, 2)
                            ' Dates are sent as yyyyMMdd literals, a format SQL Server reads the
                            ' same way whatever its language settings.
                            strSQL = strSQL & ",'" & Format(fgSede.GetData(d, 3), "yyyyMMdd") & "'"
                            strSQL = strSQL & ",'" & Format(fgSede.GetData(d, 4), "yyyyMMdd") & "')"

                            ' The grid row is remembered with its new id instead of being marked
                            ' at once, so a later rollback leaves the row still marked as new.
                            dctSedes(d) = dblClaveSede
                            dblClaveSede = dblClaveSede + 1

                        Else

                            strSQL = "UPDATE [corponline].[dbo].[telrovik_agencia_evento_sede] "
                            strSQL = strSQL & "SET "
                            strSQL = strSQL & "pais_id = " & fgSede.GetData(d, 0)
                            strSQL = strSQL & ",edo_id = " & fgSede.GetData(d, 1)
                            strSQL = strSQL & ",cd_id = " & fgSede.GetData(d, 2)
                            strSQL = strSQL & ",evesede_fecha_inicia = '" & Format(fgSede.GetData(d, 3), "yyyyMMdd") & "'"
                            strSQL = strSQL & ",evesede_fecha_termina = '" & Format(fgSede.GetData(d, 4), "yyyyMMdd") & "' "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
                            strSQL = strSQL & "evento_id = " & Clave & " AND "
                            strSQL = strSQL & "evesede_id = " & fgSede.GetData(d, 5)

                        End If

                        SQLCmd.CommandText = strSQL

                        Try
                            SQLCmd.ExecuteScalar()
                        Catch ex As Exception
                            SQLTrans.Rollback()
                            SQLConn.Close()
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub 'No pasó
                        End Try

                    Next

                End If

                SQLTrans.Commit()

                ' Rows count as stored once their insert is committed; on an event never saved
                ' they stay new, so Guardar inserts them under the event's own id.
                If Clave <> 0 Then
                    For Each kvp In dctSedes
                        fgSede.SetData(kvp.Key, 5, kvp.Value)
                    Next
                End If

                SQLConn.Close()

                MessageBox.Show("El listado se actualizó correctamente!", "LISTADO ACTUALIZADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the whole form in one transaction. First the event header is inserted when Clave is 0
    ''' and updated otherwise. Then contacts and responsables are replaced by a delete followed by
    ''' inserts, and sedes are inserted or updated by their hidden id. Each failure rolls back,
    ''' shows the error and, for a new event, puts Clave back to 0. After the commit the new sede
    ''' ids go into the grid and a new event's file code is shown.
    ''' </summary>
    Private Sub Guardar()
        Dim SQLConn As SqlConnection = DbConn()

        If SQLConn IsNot Nothing Then

            Dim SQLTrans As SqlTransaction = SQLConn.BeginTransaction
            Dim SQLCmd As SqlCommand
            SQLCmd = New SqlCommand
            SQLCmd.Connection = SQLConn
            SQLCmd.Transaction = SQLTrans

            Dim strSQL As String = ""
            ' bNuevo records whether this call inserted. Clave is no longer 0 once the new id is
            ' taken, and later failures need this flag to know they must reset it.
            Dim bNuevo As Boolean = True
            Dim strFileEvento As String = ""

            If Clave = 0 Then

                bNuevo = True

                ' The new id is the agency's highest evento_id plus one, or 1 for its first event.
                ' It is read inside the same transaction that then inserts it.
                strSQL = "SELECT ISNULL(MAX(evento_id),0) + 1 FROM [corponline].[dbo].[telrovik_agencia_evento] WHERE agencia_id = " & dblAgSel
                SQLCmd.CommandText = strSQL

                Try
                    Clave = SQLCmd.ExecuteScalar
                Catch ex As Exception
                    SQLTrans.Rollback()
                    SQLConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub 'No pasó
                End Try

                strSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento]"
                strSQL = strSQL & "([agencia_id]"
                strSQL = strSQL & ",[evento_id]"
                strSQL = strSQL & ",[evento_file]"
                strSQL = strSQL & ",[evento_fecha_captura]"
                strSQL = strSQL & ",[evento_nombre]"
                strSQL = strSQL & ",[claeve_id]"
                strSQL = strSQL & ",[cliente_id]"
                strSQL = strSQL & ",[tipeve_id]"
                strSQL = strSQL & ",[tipasist_id]"
                strSQL = strSQL & ",[evento_no_asistentes]"
                strSQL = strSQL & ",[mon_id]"
                strSQL = strSQL & ",[evento_multi_moneda]"
                strSQL = strSQL & ",[evento_srv_terrestres]"
                strSQL = strSQL & ",[evento_srv_aereos]"
                strSQL = strSQL & ",[evento_preregistro_web]"
                strSQL = strSQL & ",[evento_registro_sitio]"
                strSQL = strSQL & ",[evento_observaciones]"
                strSQL = strSQL & ",[ageusr_email]"
                strSQL = strSQL & ",[evento_estatus]"
                strSQL = strSQL & ",[evento_departamento]) "
                strSQL = strSQL & "VALUES("
                strSQL = strSQL & dblAgSel
                strSQL = strSQL & "," & Clave
                ' evento_file starts empty because its value comes from dbo.telrovikFileEvento, which
                ' is only called once this row exists. The update below stores it within the same
                ' transaction.
                strSQL = strSQL & ",''"
                ' The capture date is written as yyyyMMdd from the date picker.
                strSQL = strSQL & ",'" & Format(dtFechaCaptura.Value, "yyyyMMdd") & "'"
                strSQL = strSQL & ",@evento_nombre"
                ' Combo ids are written as text. A combo with no selection gives an empty value,
                ' so the statement fails and the catch rolls back.
                strSQL = strSQL & "," & cmbClasificacionEvento.SelectedValue
                strSQL = strSQL & "," & cmbCliente.SelectedValue
                strSQL = strSQL & "," & cmbTipoEvento.SelectedValue
                strSQL = strSQL & "," & cmbTipoAsistentes.SelectedValue
                strSQL = strSQL & ",@evento_no_asistentes"
                strSQL = strSQL & "," & cmbMoneda.SelectedValue
                ' In VB, CInt of a Boolean gives -1 for True and 0 for False, so these flags are
                ' written as -1 or 0.
                strSQL = strSQL & "," & CInt(chbMultiMoneda.Checked)
                strSQL = strSQL & "," & CInt(chbServTerrestres.Checked)
                strSQL = strSQL & "," & CInt(chbServAereos.Checked)
                strSQL = strSQL & "," & CInt(chbPreRegistro.Checked)
                strSQL = strSQL & "," & CInt(chbRegistroSitio.Checked)
                strSQL = strSQL & ",@evento_observaciones"
                strSQL = strSQL & ",@ageusr_email"
                ' Every new event starts with status 1, which ObtieneInformacion shows with Cancel
                ' and Save.
                strSQL = strSQL & ",1"
                strSQL = strSQL & ",@evento_departamento)"
                SQLCmd.CommandText = strSQL
                SQLCmd.Parameters.Clear()
                SQLCmd.Parameters.AddWithValue("@evento_nombre", txtNombreEvento.Text & "")
                SQLCmd.Parameters.AddWithValue("@evento_no_asistentes", txtAsistentes.Text & "")
                SQLCmd.Parameters.AddWithValue("@evento_observaciones", c1eObservaciones.SaveXml() & "")
                SQLCmd.Parameters.AddWithValue("@ageusr_email", strUsrEmail & "")
                SQLCmd.Parameters.AddWithValue("@evento_departamento", txtDepartamento.Text & "")

                Try
                    SQLCmd.ExecuteScalar()
                Catch ex As Exception
                    ' Clave goes back to 0 because the rollback undoes the insert, so the next
                    ' save must insert again.
                    Clave = 0
                    SQLTrans.Rollback()
                    SQLConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub 'No pasó
                End Try

                strSQL = "SELECT dbo.telrovikFileEvento(" & dblAgSel & "," & Clave & ")"
                SQLCmd.CommandText = strSQL
                ' If the function call or the update fails, the event insert is rolled back as
                ' well, so no event is kept without its file value.
                Try
                    strFileEvento = SQLCmd.ExecuteScalar
                    strSQL = "UPDATE [corponline].[dbo].[telrovik_agencia_evento] "
                    strSQL = strSQL & "SET "
                    strSQL = strSQL & "evento_file = '" & strFileEvento & "' "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "[agencia_id] = " & dblAgSel & " AND "
                    strSQL = strSQL & "[evento_id] = " & Clave
                    SQLCmd.CommandText = strSQL
                    SQLCmd.ExecuteScalar()
                Catch ex As Exception
                    Clave = 0
                    SQLTrans.Rollback()
                    SQLConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub 'No pasó
                End Try

            Else

                bNuevo = False

                ' An update rewrites only the editable fields; the file, capture date, owner,
                ' status and department keep their stored values.
                strSQL = "UPDATE [corponline].[dbo].[telrovik_agencia_evento] "
                strSQL = strSQL & "SET "
                strSQL = strSQL & "[evento_nombre] = @evento_nombre"
                strSQL = strSQL & ",[claeve_id] = " & cmbClasificacionEvento.SelectedValue
                strSQL = strSQL & ",[cliente_id] = " & cmbCliente.SelectedValue
                strSQL = strSQL & ",[tipeve_id] = " & cmbTipoEvento.SelectedValue
                strSQL = strSQL & ",[tipasist_id] = " & cmbTipoAsistentes.SelectedValue
                strSQL = strSQL & ",[evento_no_asistentes] = @evento_no_asistentes"
                strSQL = strSQL & ",[mon_id] = " & cmbMoneda.SelectedValue
                strSQL = strSQL & ",[evento_multi_moneda] = " & CInt(chbMultiMoneda.Checked)
                strSQL = strSQL & ",[evento_srv_terrestres] = " & CInt(chbServTerrestres.Checked)
                strSQL = strSQL & ",[evento_srv_aereos] = " & CInt(chbServAereos.Checked)
                strSQL = strSQL & ",[evento_preregistro_web] = " & CInt(chbPreRegistro.Checked)
                strSQL = strSQL & ",[evento_registro_sitio] = " & CInt(chbRegistroSitio.Checked)
                strSQL = strSQL & ",[evento_observaciones] = @evento_observaciones "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "[agencia_id] = " & dblAgSel & " AND "
                strSQL = strSQL & "[evento_id] = " & Clave

                SQLCmd.CommandText = strSQL
                SQLCmd.Parameters.Clear()
                SQLCmd.Parameters.AddWithValue("@evento_nombre", txtNombreEvento.Text & "")
                SQLCmd.Parameters.AddWithValue("@evento_no_asistentes", txtAsistentes.Text & "")
                SQLCmd.Parameters.AddWithValue("@evento_observaciones", c1eObservaciones.SaveXml() & "")

                Try
                    SQLCmd.ExecuteScalar()
                Catch ex As Exception
                    SQLTrans.Rollback()
                    SQLConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub 'No pasó
                End Try

            End If

            ' Contacts are replaced as a whole: all stored contacts of the event are deleted, then
            ' each grid row is inserted with evecon_id equal to its row number. For example, three
            ' grid rows become evecon_id 1, 2 and 3, whatever ids they had before.
            Dim i As Integer

            'Contactos
            strSQL = "DELETE FROM [corponline].[dbo].[telrovik_agencia_evento_contacto] WHERE agencia_id = " & dblAgSel & " AND evento_id = " & Clave
            SQLCmd.CommandText = strSQL

            Try
                SQLCmd.ExecuteScalar()
            Catch ex As Exception
                ' For a new event the rollback also undoes its insert, so Clave is reset to 0; an
                ' existing event keeps its id. Each later catch in this method follows the same
                ' rule.
                If bNuevo = True Then
                    Clave = 0
                End If
                SQLTrans.Rollback()
                SQLConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub 'No pasó
            End Try

            For i = 1 To fgCon.Rows.Count - 1
                strSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_contacto]"
                strSQL = strSQL & "([agencia_id]"
                strSQL = strSQL & ",[evento_id]"
                strSQL = strSQL & ",[evecon_id]"
                strSQL = strSQL & ",[evecon_nombre]"
                strSQL = strSQL & ",[evecon_funcion]"
                strSQL = strSQL & ",[evecon_email]"
                strSQL = strSQL & ",[evecon_telefono]) "
                strSQL = strSQL & "VALUES("
                strSQL = strSQL & dblAgSel
                strSQL = strSQL & "," & Clave
                strSQL = strSQL & "," & i
                strSQL = strSQL & ",@evecon_nombre"
                strSQL = strSQL & ",@evecon_funcion"
                strSQL = strSQL & ",@evecon_email"
                strSQL = strSQL & ",@evecon_telefono)"
                SQLCmd.CommandText = strSQL
                SQLCmd.Parameters.Clear()
                SQLCmd.Parameters.AddWithValue("@evecon_nombre", fgCon.GetData(i, 0) & "")
                SQLCmd.Parameters.AddWithValue("@evecon_funcion", fgCon.GetData(i, 1) & "")
                SQLCmd.Parameters.AddWithValue("@evecon_email", fgCon.GetData(i, 2) & "")
                SQLCmd.Parameters.AddWithValue("@evecon_telefono", fgCon.GetData(i, 3) & "")

                Try
                    SQLCmd.ExecuteScalar()
                Catch ex As Exception
                    If bNuevo = True Then
                        Clave = 0
                    End If
                    SQLTrans.Rollback()
                    SQLConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub 'No pasó
                End Try
            Next

            'Responsables
            strSQL = "DELETE FROM [corponline].[dbo].[telrovik_agencia_evento_responsable] WHERE agencia_id = " & dblAgSel & " AND evento_id = " & Clave
            ' Responsables are replaced the same way as in biUpResp: delete all, then insert each
            ' grid row.
            SQLCmd.CommandText = strSQL

            Try
                SQLCmd.ExecuteScalar()
            Catch ex As Exception
                If bNuevo = True Then
                    Clave = 0
                End If
                SQLTrans.Rollback()
                SQLConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub 'No pasó
            End Try

            For i = 1 To fgResp.Rows.Count - 1
                strSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_responsable]"
                strSQL = strSQL & "([agencia_id]"
                strSQL = strSQL & ",[evento_id]"
                strSQL = strSQL & ",[ageusr_email]"
                strSQL = strSQL & ",[tipofuncion_id]) "
                strSQL = strSQL & "VALUES("
                strSQL = strSQL & dblAgSel
                strSQL = strSQL & "," & Clave
                strSQL = strSQL & ",@ageusr_email"
                strSQL = strSQL & ",@tipofuncion_id)"
                SQLCmd.CommandText = strSQL
                SQLCmd.Parameters.Clear()
                SQLCmd.Parameters.AddWithValue("@ageusr_email", fgResp.GetData(i, 0) & "")
                SQLCmd.Parameters.AddWithValue("@tipofuncion_id", fgResp.GetData(i, 1) & "")

                Try
                    SQLCmd.ExecuteScalar()
                Catch ex As Exception
                    If bNuevo = True Then
                        Clave = 0
                    End If
                    SQLTrans.Rollback()
                    SQLConn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub 'No pasó
                End Try
            Next

            Dim dblClaveSede As Double
            Dim dctSedes As New Dictionary(Of Integer, Double)

            strSQL = ""
            ' Sede ids follow the same rule as in biUpSede: the highest stored id plus one,
            ' counted separately for each event.
            strSQL = "SELECT ISNULL(MAX(evesede_id),0) + 1 FROM [corponline].[dbo].[telrovik_agencia_evento_sede] WHERE agencia_id = " & dblAgSel & " AND evento_id = " & Clave
            SQLCmd.CommandText = strSQL

            Try
                dblClaveSede = SQLCmd.ExecuteScalar
            Catch ex As Exception
                If bNuevo = True Then
                    Clave = 0
                End If
                SQLTrans.Rollback()
                SQLConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub 'No pasó
            End Try

            If dblClaveSede <> 0 Then

                For i = 1 To fgSede.Rows.Count - 1

                    ' Rows loaded from the database, or saved earlier through biUpSede, carry
                    ' their id and are updated here rather than inserted a second time.
                    If fgSede.GetData(i, 5) = 0 Then

                        strSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_sede]"
                        strSQL = strSQL & "([agencia_id]"
                        strSQL = strSQL & ",[evento_id]"
                        strSQL = strSQL & ",[evesede_id]"
                        strSQL = strSQL & ",[pais_id]"
                        strSQL = strSQL & ",[edo_id]"
                        strSQL = strSQL & ",[cd_id]"
                        strSQL = strSQL & ",[evesede_fecha_inicia]"
                        strSQL = strSQL & ",[evesede_fecha_termina]) "
                        strSQL = strSQL & "VALUES("
                        strSQL = strSQL & dblAgSel
                        strSQL = strSQL & "," & Clave
                        strSQL = strSQL & "," & dblClaveSede
                        strSQL = strSQL & "," & fgSede.GetData(i, 0)
                        strSQL = strSQL & "," & fgSede.GetData(i, 1)
                        strSQL = strSQL & "," & fgSede.GetData(i, 2)
                        strSQL = strSQL & ",'" & Format(fgSede.GetData(i, 3), "yyyyMMdd") & "'"
                        strSQL = strSQL & ",'" & Format(fgSede.GetData(i, 4), "yyyyMMdd") & "')"

                        ' Ids wait in dctSedes until the commit below, because a rollback would
                        ' discard these rows.
                        dctSedes(i) = dblClaveSede
                        dblClaveSede = dblClaveSede + 1

                    Else

                        strSQL = "UPDATE [corponline].[dbo].[telrovik_agencia_evento_sede] "
                        strSQL = strSQL & "SET "
                        strSQL = strSQL & "pais_id = " & fgSede.GetData(i, 0)
                        strSQL = strSQL & ",edo_id = " & fgSede.GetData(i, 1)
                        strSQL = strSQL & ",cd_id = " & fgSede.GetData(i, 2)
                        strSQL = strSQL & ",evesede_fecha_inicia = '" & Format(fgSede.GetData(i, 3), "yyyyMMdd") & "'"
                        strSQL = strSQL & ",evesede_fecha_termina = '" & Format(fgSede.GetData(i, 4), "yyyyMMdd") & "' "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
                        strSQL = strSQL & "evento_id = " & Clave & " AND "
                        strSQL = strSQL & "evesede_id = " & fgSede.GetData(i, 5)

                    End If

                    SQLCmd.CommandText = strSQL

                    Try
                        SQLCmd.ExecuteScalar()
                    Catch ex As Exception
                        If bNuevo = True Then
                            Clave = 0
                        End If
                        SQLTrans.Rollback()
                        SQLConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub 'No pasó
                    End Try

                Next

            End If

            SQLTrans.Commit()
            SQLConn.Close()

            ' New sedes are marked stored only now that their inserts are committed.
            For Each kvp In dctSedes
                fgSede.SetData(kvp.Key, 5, kvp.Value)
            Next

            ' Only a new event shows the file code; for an update strFileEvento stays empty, and
            ' the field keeps the loaded value.
            If bNuevo = True Then
                txtFileEvento.Text = strFileEvento
            End If

            MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

    End Sub

    ''' <summary>
    ''' Sets the stored event's status to 0 in a transaction and shows the cancelled label. The
    ''' toolbar is left as it was; ObtieneInformacion hides Cancel and Save for status 0 the next
    ''' time the event is loaded.
    ''' </summary>
    Private Sub Cancelar()

        Dim SQLConn As SqlConnection = DbConn()

        If SQLConn IsNot Nothing Then

            Dim SQLTrans As SqlTransaction = SQLConn.BeginTransaction
            Dim SQLCmd As SqlCommand
            SQLCmd = New SqlCommand
            SQLCmd.Connection = SQLConn
            SQLCmd.Transaction = SQLTrans

            Dim strSQL As String = ""

            strSQL = ""
            ' Only evento_estatus changes; the event's contacts, responsables and sedes stay
            ' stored.
            strSQL = "UPDATE telrovik_agencia_evento SET evento_estatus = 0 WHERE "
            strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
            strSQL = strSQL & "evento_id = " & Clave

            SQLCmd.CommandText = strSQL
            Try
                SQLCmd.ExecuteScalar()
            Catch ex As Exception
                SQLTrans.Rollback()
                SQLConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub 'No pasó
            End Try


            SQLTrans.Commit()
            SQLConn.Close()

            lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible

            MessageBox.Show("El evento se canceló correctamente!", "EVENTO CANELADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

    End Sub

End Class
