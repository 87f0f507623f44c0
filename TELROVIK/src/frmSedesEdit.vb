' Edits one record of a table picked at run time from the producto_catalogo row that matches
' CatId, the global product and the selected language. On load, DatosCatalogo reads that row for
' the captions, the table name and the key type. It then builds a labelled input for each
' described column, using information_schema joined with columna_descripcion. Only after that does
' the form either load an existing record through ObtieneInformacion or reset to a blank capture
' through NuevaCaptura. Loading fills controls by matching reader column names to control names,
' and Guardar turns the same controls back into one INSERT or UPDATE inside a transaction, with
' most values sent as parameters. The private fields strTabla, strCampoId and bClaveNumerica are
' shared by every step, so DatosCatalogo must set them before anything else runs.
Imports System.Data
Imports System.Data.SqlClient
Imports C1.Win.C1InputPanel

''' <summary>
''' The caller sets CatId and either Clave or ClaveStr before the form loads. A Clave of 0 or an
''' empty ClaveStr opens a blank capture; any other value loads that record. Each panel control is
''' named after a table column, and that name is the only link loading and saving use to find a
''' control's column. Controls are told apart by their runtime type name, so only the four C1 input
''' types handled in the Select blocks take part in loading and saving.
''' </summary>
Public Class frmSedesEdit
    'Variables privadas
    Private dblCatId As Double = 0
    ''' <summary>
    ''' Numeric key of the record being edited. 0 means no record exists yet, so Guardar inserts one
    ''' with a key of MAX+1. After a successful insert the field holds the new key, which makes the
    ''' next save an UPDATE of the same row.
    ''' </summary>
    Private dblClave As Double = 0
    ''' <summary>
    ''' Text key, used instead of dblClave when the catalog marks the key as non-numeric. The empty
    ''' string plays the role that 0 plays for the numeric key: it selects the insert path in
    ''' Guardar and the blank capture in Load.
    ''' </summary>
    Private strClave As String = ""
    ''' <summary>
    ''' Name of the edited table, read from productocat_tabla. It stays empty when no catalog row
    ''' matches, and then DatosCatalogo adds only the group header and no column controls.
    ''' </summary>
    Private strTabla As String = ""
    ''' <summary>
    ''' Key column name, taken from a columna_descripcion row flagged coldesc_campo_id. If several
    ''' rows are flagged, the last one read in ordinal order wins. ObtieneInformacion and Guardar
    ''' put it in WHERE clauses, and Guardar uses it to tell the key control from the rest.
    ''' </summary>
    Private strCampoId As String = ""
    ''' <summary>
    ''' Starts as True and is overwritten by productocat_clave_numerica. Load must therefore read it
    ''' only after DatosCatalogo has run; with no matching catalog row the form stays in numeric-key
    ''' mode.
    ''' </summary>
    Private bClaveNumerica As Boolean = True
    'Variables públicas
    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get

        Set(ByVal value As Double)
            dblCatId = value
        End Set
    End Property
    ''' <summary>
    ''' NuevaCaptura and Guardar both rewrite Clave and ClaveStr. Reading them after the form closes
    ''' gives the key of the last loaded or saved record, or 0 and empty if the last action was a
    ''' new capture or a failed insert.
    ''' </summary>
    Public Property Clave() As Double
        Get
            Return dblClave
        End Get

        Set(ByVal value As Double)
            dblClave = value
        End Set
    End Property
    ''' <summary>
    ''' Besides the caller, ObtieneInformacion(String) sets this property before querying, and the
    ''' text-key insert path of Guardar sets it after a successful insert.
    ''' </summary>
    Public Property ClaveStr() As String
        Get
            Return strClave
        End Get

        Set(ByVal value As String)
            strClave = value
        End Set
    End Property

    ''' <summary>
    ''' The order here is fixed. DatosCatalogo must first build the panel and set bClaveNumerica,
    ''' strTabla and strCampoId. Only then can the mode be chosen, because ObtieneInformacion and
    ''' NuevaCaptura touch only controls already present in ipModulo.Items. The wait cursor is reset
    ''' at the end even when a step shows an error message, because every error inside those calls
    ''' is caught there.
    ''' </summary>
    Private Sub frmSedesEdit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Cursor de espera
        Cursor = Cursors.WaitCursor

        'Maximiza ventana
        Me.WindowState = FormWindowState.Maximized

        'Arma el menú de catálogos
        Call DatosCatalogo()

        ' For a numeric catalog with Clave = 15, record 15 is loaded; with Clave = 0, NuevaCaptura
        ' only resets the controls. ClaveStr is ignored in the numeric case and Clave in the text
        ' case. Both paths end up calling NuevaCaptura, since ObtieneInformacion starts with it.
        If bClaveNumerica = True Then
            'Clave numérica
            If Clave <> 0 Then
                'Modo modificar: obtiene la información de la clave
                Call ObtieneInformacion(Clave)
            Else
                'Modo nuevo: nueva captura
                Call NuevaCaptura()
            End If
        Else
            'Clave alfanumérica
            If ClaveStr.Length > 0 Then
                'Modo modificar
                Call ObtieneInformacion(ClaveStr)
            Else
                'Modo nuevo: nueva captura
                Call NuevaCaptura()
            End If
        End If

        'Cursor normal
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs two reads on one connection. The first reads the catalog row that supplies captions,
    ''' table and key type. The second reads the column metadata that decides which controls are
    ''' created. Each call appends to ipModulo.Items without clearing it, so a second call would add
    ''' a second set of controls with the same names.
    ''' </summary>
    Private Sub DatosCatalogo()
        'Coneccion con la base
        Dim dbConn As SqlConnection = modTELROVIK.DbConn()
        Dim strSQL As String = ""

        ' When DbConn returns Nothing nothing is built: no caption, no header and no controls.
        ' Load still goes on to choose a capture mode over an empty panel.
        If dbConn Is Nothing = False Then
            Dim drReg As SqlDataReader
            Dim dbComm As SqlCommand = New SqlCommand
            dbComm.Connection = dbConn

            ' The product, language and CatId values are concatenated as numbers. If more than one
            ' row matched, the loop below would leave the captions, strTabla and bClaveNumerica of
            ' the last row read.
            strSQL = "SELECT * FROM producto_catalogo "
            strSQL += "WHERE "
            strSQL += "producto_id = " & modTELROVIK.dblProducto & " AND "
            strSQL += "idioma_id = " & modTELROVIK.dblIdiomaSel & " AND "
            strSQL += "productocat_id = " & CatId
            dbComm.CommandText = strSQL

            ' An error anywhere in this block leaves the panel partly built and shows the error.
            ' The connection is still closed afterwards.
            Try
                'Ejecución del Query
                drReg = dbComm.ExecuteReader()

                ' The form caption, module label and the three toolbar buttons all take their text
                ' from the catalog row, and each caption also becomes the tooltip.
                While drReg.Read()
                    'Nombre del producto
                    Me.Text = drReg("productocat_nombre_modulo")
                    lblNombreModulo.Text = drReg("productocat_nombre_modulo")
                    'Comandos del menú
                    Me.tsbNuevo.Text = drReg("productocat_nuevo")
                    Me.tsbNuevo.ToolTipText = drReg("productocat_nuevo")
                    Me.tsbGuardar.Text = drReg("productocat_guardar")
                    Me.tsbGuardar.ToolTipText = drReg("productocat_guardar")
                    Me.tsbCerrar.Text = drReg("productocat_cerrar")
                    Me.tsbCerrar.ToolTipText = drReg("productocat_cerrar")

                    'Obtiene el nombre de la tabla relacionada al producto
                    strTabla = drReg("productocat_tabla")

                    'Verifica tipo de clave
                    bClaveNumerica = drReg("productocat_clave_numerica")
                End While

                ' This reader must be closed before the metadata query runs on the same command. A
                ' SqlConnection allows only one open reader at a time unless multiple active
                ' result sets are enabled.
                drReg.Close()

                'Titulos del pannel
                Dim TitGridGeneral As New C1.Win.C1InputPanel.InputGroupHeader
                ' The group header is added even when strTabla is empty, so after a successful
                ' catalog read the panel holds at least this item.
                TitGridGeneral.Text = "Datos Generales"
                TitGridGeneral.BackColor = Color.FromArgb(36, 83, 132)
                TitGridGeneral.ForeColor = Color.White
                ipModulo.Items.Add(TitGridGeneral)

                ' An empty strTabla means no catalog row matched. The metadata query is then
                ' skipped and the panel keeps only the header.
                If strTabla.Length > 0 Then
                    ' Joins the schema's column list with columna_descripcion by table and column
                    ' name, and keeps only columns with a non-empty description. ORDER BY
                    ' ORDINAL_POSITION makes the panel follow the table's column order. That order
                    ' also decides which flagged row ends up in strCampoId and whether pais_id is
                    ' added before edo_id.
                    strSQL = "SELECT "
                    strSQL += "a.COLUMN_NAME"
                    strSQL += ",a.DATA_TYPE"
                    strSQL += ",a.CHARACTER_MAXIMUM_LENGTH"
                    strSQL += ",a.NUMERIC_PRECISION"
                    strSQL += ",a.NUMERIC_SCALE"
                    strSQL += ",b.coldesc_descripcion"
                    strSQL += ",b.coldesc_query_listado"
                    strSQL += ",b.coldesc_campo_id"
                    strSQL += ",b.coldesc_readonly"
                    strSQL += ",b.coldesc_password "
                    strSQL += "FROM "
                    strSQL += "information_schema.columns a,"
                    strSQL += "dbo.columna_descripcion b "
                    strSQL += "WHERE "
                    strSQL += "a.TABLE_NAME = b.coldesc_tabla AND "
                    strSQL += "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strSQL += "a.TABLE_NAME = '" & strTabla & "' AND "
                    strSQL += "LEN(b.coldesc_descripcion) > 0 "
                    strSQL += "ORDER BY "
                    strSQL += "a.ORDINAL_POSITION"
                    dbComm.CommandText = strSQL

                    'Ejecución del Query
                    drReg = dbComm.ExecuteReader()

                    'Verifica que tenga registros
                    While drReg.Read()
                        ' Reset for every metadata row, so only the control of a flagged column
                        ' gets Tag "Id". The rest of this form finds the key control by comparing
                        ' names with strCampoId, not through the Tag.
                        Dim bCampoId As Boolean = False

                        'Verifica campoid
                        If drReg("coldesc_campo_id") Then
                            strCampoId = drReg("COLUMN_NAME")
                            bCampoId = True
                        Else
                            bCampoId = False
                        End If

                        'Agrega label al pannel
                        Dim lblNombre As New C1.Win.C1InputPanel.InputLabel
                        ' Every described column gets a label, even when its DATA_TYPE matches
                        ' none of the cases below. A varchar or decimal column, for example, shows
                        ' a caption with no input after it. Such a column then has no control for
                        ' ObtieneInformacion to fill or for Guardar to read.
                        lblNombre.Text = drReg("coldesc_descripcion") & ":"
                        lblNombre.Width = 120
                        ' BreakType.None keeps the next item on the same row, and each input below
                        ' uses BreakType.Row, so a label and its input form one line of the panel.
                        lblNombre.Break = BreakType.None
                        ipModulo.Items.Add(lblNombre)

                        'Agrega control al pannel
                        If CStr(drReg("coldesc_query_listado")).Length = 0 Then
                            'Revisa tipo de columna
                            Select Case drReg("DATA_TYPE")
                                ' An empty coldesc_query_listado gives a free-entry control chosen
                                ' by DATA_TYPE; any other value gives a drop-down list regardless
                                ' of type. Numeric columns get a text box 100 wide. What is typed
                                ' is not checked here; on save it goes to the server as a string
                                ' parameter.
                                Case "numeric", "tinyint", "int"
                                    'Crea textbox para el campo numerico
                                    Dim txtCampoNumerico As New C1.Win.C1InputPanel.InputTextBox
                                    txtCampoNumerico.Name = drReg("COLUMN_NAME")
                                    txtCampoNumerico.ReadOnly = drReg("coldesc_readonly")
                                    txtCampoNumerico.Width = 100
                                    txtCampoNumerico.Break = BreakType.Row
                                    ' coldesc_readonly and coldesc_password are read as booleans
                                    ' for both text box kinds. Dates and checkboxes ignore these
                                    ' two metadata columns.
                                    txtCampoNumerico.UseSystemPasswordChar = drReg("coldesc_password")
                                    If bCampoId Then
                                        txtCampoNumerico.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(txtCampoNumerico)
                                ' Only nvarchar matches the text case. varchar, char and other
                                ' character types fall through with no control, and the box is 300
                                ' wide, three times the numeric width.
                                Case "nvarchar"
                                    'Crea textbox para el campo texto
                                    Dim txtCampoTexto As New C1.Win.C1InputPanel.InputTextBox
                                    txtCampoTexto.Name = drReg("COLUMN_NAME")
                                    txtCampoTexto.ReadOnly = drReg("coldesc_readonly")
                                    txtCampoTexto.Width = 300
                                    txtCampoTexto.Break = BreakType.Row
                                    txtCampoTexto.UseSystemPasswordChar = drReg("coldesc_password")

                                    'Verifica si la tabla es diferente de agencia_usuario y el campo es ageusr_email (para registros nuevos)
                                    If strTabla <> "agencia_usuario" And drReg("COLUMN_NAME") = "ageusr_email" Then
                                        ' NuevaCaptura applies the same table and column test, so
                                        ' the strUsrEmail value is put back every time the form is
                                        ' reset for a new record.
                                        txtCampoTexto.Text = strUsrEmail
                                    End If

                                    If bCampoId Then
                                        txtCampoTexto.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(txtCampoTexto)
                                ' Date pickers start at the current moment. ObtieneInformacion
                                ' overwrites that for existing records, and saving keeps only the
                                ' day part of whatever is shown.
                                Case "datetime"
                                    'Crea datetimepicker para el campo fecha
                                    Dim txtCampoFecha As New C1.Win.C1InputPanel.InputDatePicker
                                    txtCampoFecha.Name = drReg("COLUMN_NAME")
                                    txtCampoFecha.Width = 120
                                    txtCampoFecha.Break = BreakType.Row
                                    txtCampoFecha.Value = Now()
                                    If bCampoId Then
                                        txtCampoFecha.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(txtCampoFecha)
                                ' The checkbox is created unchecked, but Load always reaches
                                ' NuevaCaptura, directly or through ObtieneInformacion, and that
                                ' sets every checkbox to checked. So False lasts only until the
                                ' end of loading.
                                Case "bit"
                                    'Crea checkbox para el campo boolean
                                    Dim chkCheckBox As New C1.Win.C1InputPanel.InputCheckBox
                                    chkCheckBox.Name = drReg("COLUMN_NAME")
                                    chkCheckBox.Padding = New Padding(0, 2, 2, 2)
                                    chkCheckBox.Checked = False
                                    chkCheckBox.Break = BreakType.Row
                                    If bCampoId Then
                                        chkCheckBox.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(chkCheckBox)
                            End Select
                        Else
                            'Crea combobox
                            Dim cmbCombo As New C1.Win.C1InputPanel.InputComboBox
                            ' Named after the column like the other controls. DropDownList forbids
                            ' typed text, so SelectedValue holds either a value from the bound
                            ' list or Nothing.
                            cmbCombo.Name = drReg("COLUMN_NAME")
                            cmbCombo.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
                            cmbCombo.Width = 300
                            cmbCombo.Break = BreakType.Row
                            ' Only pais_id and edo_id start a cascade: choosing a country reloads
                            ' edo_id, and choosing a state reloads cd_id. The handler is attached
                            ' before the list is bound below. If binding raises
                            ' SelectedIndexChanged, the handler runs before the dependent combo
                            ' may have been added, which is why both handlers first look that
                            ' combo up and do nothing when it is missing.
                            Select Case drReg("COLUMN_NAME")
                                Case "pais_id"
                                    AddHandler cmbCombo.SelectedIndexChanged, New EventHandler(AddressOf cmbPais_SelectedIndexChanged)
                                Case "edo_id"
                                    AddHandler cmbCombo.SelectedIndexChanged, New EventHandler(AddressOf cmbEstado_SelectedIndexChanged)
                            End Select
                            ' The combo is added to the panel before it is filled, so it is
                            ' already in ipModulo.Items when its list is bound and a cascade
                            ' handler can find it by name.
                            ipModulo.Items.Add(cmbCombo)

                            'Carga información del combo
                            cmbCombo.DataSource = Nothing
                            ' DataSource is cleared before Items because items cannot be removed
                            ' while a data source is bound. The combo starts empty even when no
                            ' list is loaded below.
                            cmbCombo.Items.Clear()
                            cmbCombo.Text = ""

                            ' The value "@" marks a combo that gets no list here and stays empty.
                            ' The two cascade handlers are the only other code in the form that
                            ' loads a list, and they do so for edo_id and cd_id.
                            If drReg("coldesc_query_listado") <> "@" Then
                                'Conexión con la base
                                Dim dbConn1 As SqlConnection = modTELROVIK.DbConn()

                                ' A second connection is used because drReg still holds the open
                                ' reader on the first connection while the listing query runs.
                                ' When DbConn returns Nothing for this one, the combo simply stays
                                ' empty.
                                If dbConn1 Is Nothing = False Then
                                    'String de conexión
                                    Dim dbComm1 As SqlCommand = New SqlCommand
                                    dbComm1.Connection = dbConn1
                                    ' The listing SQL is run exactly as stored. Its result must
                                    ' have columns named id and nombre, which the combo expects as
                                    ' ValueMember and DisplayMember.
                                    dbComm1.CommandText = drReg("coldesc_query_listado")

                                    'Adaptador
                                    Dim daAdapter1 As New SqlDataAdapter
                                    daAdapter1.SelectCommand = dbComm1

                                    'Datase
                                    Dim dsListado As New DataSet
                                    ' Fill opens and closes nothing itself here, because DbConn
                                    ' hands back a connection that is already in use. The rows are
                                    ' copied into the DataSet, so the connection can be closed
                                    ' while the combo stays bound.
                                    daAdapter1.Fill(dsListado, "Listado")

                                    'Ligar fuente de datos con combo
                                    cmbCombo.ValueMember = "id"
                                    cmbCombo.DisplayMember = "nombre"
                                    ' Binding comes after ValueMember and DisplayMember are set,
                                    ' so the combo resolves id and nombre against the new table
                                    ' straight away.
                                    cmbCombo.DataSource = dsListado.Tables("Listado")

                                    'Cierre de la conexión
                                    dbConn1.Close()
                                End If
                            End If
                        End If
                    End While

                    ' Closed here only on the normal path. If an exception is thrown mid-loop, the
                    ' Catch shows the message and the connection close below ends the reader with
                    ' it.
                    drReg.Close()
                End If

            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            'Cierre de la conexión
            dbConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets the controls and both keys, so the next Guardar inserts a new record. Combo
    ''' selections are left as they are.
    ''' </summary>
    Private Sub tsbNuevo_Click(sender As System.Object, e As System.EventArgs) Handles tsbNuevo.Click
        'Nueva captura
        Call NuevaCaptura()
    End Sub

    Private Sub tsbGuardar_Click(sender As System.Object, e As System.EventArgs) Handles tsbGuardar.Click
        ' Nothing is written unless the user answers Yes; a No leaves the controls and keys
        ' untouched.
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Call Guardar()
        End If
    End Sub

    Private Sub tsbCerrar_Click(sender As System.Object, e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

    'Eventos del pannel
    Private Sub cmbPais_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Looks up the state combo by its column name. When the table has no edo_id column, or the
        ' combo has not been added yet, choosing a country reloads nothing.
        If ipModulo.Items("edo_id") Is Nothing = False Then
            'Obtiene el combo de país
            Dim cmbCombo As New C1.Win.C1InputPanel.InputComboBox
            ' sender is the pais_id combo, the only combo this handler is attached to in
            ' DatosCatalogo.
            cmbCombo = sender

            'Verifica que el combo tenga un valor seleccionado
            If cmbCombo.SelectedValue Is Nothing = False Then
                'Obtiene el combo de estado
                Dim cmbComboTmp As New C1.Win.C1InputPanel.InputComboBox
                ' The state list is emptied before the connection is requested. If DbConn returns
                ' Nothing, the state combo is therefore left blank rather than showing the
                ' previous country's states.
                cmbComboTmp = ipModulo.Items("edo_id")

                'Carga información del combo
                cmbComboTmp.DataSource = Nothing
                cmbComboTmp.Items.Clear()
                cmbComboTmp.Text = ""

                'Consulta del estado
                'Conexión con la base
                Dim dbConn As SqlConnection = modTELROVIK.DbConn()
                Dim strSQL As String = ""

                If dbConn Is Nothing = False Then
                    'String de conexión
                    Dim dbComm As SqlCommand = New SqlCommand
                    dbComm.Connection = dbConn

                    ' The country value is passed as a parameter. The result columns are aliased
                    ' to id and nombre to match the members every combo in the panel is bound
                    ' with, and the states are sorted by name.
                    strSQL = "SELECT edo_id AS id, edo_nombre As nombre FROM estado WHERE pais_id = @pais_id ORDER BY edo_nombre ASC"
                    dbComm.CommandText = strSQL
                    dbComm.Parameters.AddWithValue("@pais_id", cmbCombo.SelectedValue)

                    'Adaptador
                    Dim daAdapter As New SqlDataAdapter
                    daAdapter.SelectCommand = dbComm

                    'Datase
                    Dim dsListado As New DataSet
                    daAdapter.Fill(dsListado, "Listado")

                    'Ligar fuente de datos con combo
                    cmbComboTmp.ValueMember = "id"
                    cmbComboTmp.DisplayMember = "nombre"
                    cmbComboTmp.DataSource = dsListado.Tables("Listado")

                    'Cierre de la conexión
                    dbConn.Close()
                End If
            End If
        End If
    End Sub

    Private Sub cmbEstado_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Runs only when a cd_id combo exists. It also reads the pais_id combo, because cities are
        ' filtered by country and state together.
        If ipModulo.Items("cd_id") Is Nothing = False Then
            'Obtiene el combo de estado
            Dim cmbCombo As New C1.Win.C1InputPanel.InputComboBox
            cmbCombo = sender

            'Obtiene el combo de país
            Dim cmbComboPais As New C1.Win.C1InputPanel.InputComboBox
            ' The country comes from its own combo, since only the state combo raised this event
            ' and sender carries only the state.
            cmbComboPais = ipModulo.Items("pais_id")

            'Verifica que el combo tenga seleccionado un valor
            If cmbCombo.SelectedValue Is Nothing = False And cmbComboPais.SelectedValue Is Nothing = False Then
                'Obtiene el combo de ciudad
                Dim cmbComboTmp As New C1.Win.C1InputPanel.InputComboBox
                ' Both selections must be set. With either one empty, the city list is left
                ' untouched and keeps whatever was loaded before.
                cmbComboTmp = ipModulo.Items("cd_id")
                cmbComboTmp.DataSource = Nothing

                'Carga información del combo
                cmbComboTmp.Items.Clear()
                cmbComboTmp.Text = ""

                'Consulta de la ciudad
                'Conexión con la base
                Dim dbConn As SqlConnection = modTELROVIK.DbConn()
                Dim strSQL As String = ""

                If dbConn Is Nothing = False Then
                    'String de conexión
                    Dim dbComm As SqlCommand = New SqlCommand
                    dbComm.Connection = dbConn

                    ' Cities are filtered by both pais_id and edo_id, each taken from its combo as
                    ' a parameter. The rows are returned as id and nombre, sorted by name.
                    strSQL = "SELECT cd_id AS id, cd_nombre As nombre FROM ciudad WHERE pais_id = @pais_id AND edo_id = @edo_id ORDER BY cd_nombre ASC"
                    dbComm.CommandText = strSQL
                    dbComm.Parameters.AddWithValue("@pais_id", cmbComboPais.SelectedValue)
                    dbComm.Parameters.AddWithValue("@edo_id", cmbCombo.SelectedValue)

                    'Adaptador
                    Dim daAdapter As New SqlDataAdapter
                    daAdapter.SelectCommand = dbComm

                    'Datase
                    Dim dsListado As New DataSet
                    daAdapter.Fill(dsListado, "Listado")

                    'Ligar fuente de datos con combo
                    cmbComboTmp.ValueMember = "id"
                    cmbComboTmp.DisplayMember = "nombre"
                    cmbComboTmp.DataSource = dsListado.Tables("Listado")

                    'Cierre de la conexión
                    dbConn.Close()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resets the form to a blank new record. The keys go to 0 and empty, text boxes are emptied
    ''' apart from the ageusr_email rule, dates become now and checkboxes become checked. Combos,
    ''' labels and the header are not in the Select and keep their current state.
    ''' </summary>
    Private Sub NuevaCaptura()
        'Reinicia variables
        Clave = 0
        ' Because both keys are reset here, ObtieneInformacion must assign its key only after
        ' calling this method, or the key would be lost.
        ClaveStr = ""

        For Each itemPanel As Object In ipModulo.Items
            Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

            ' Items are matched by runtime type name, so a control of a class derived from these
            ' C1 types would not be recognised and would keep its value.
            Select Case itemPanel.GetType.Name
                Case "InputTextBox"
                    Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel

                    'Verifica si la tabla es diferente de agencia_usuario y el campo es ageusr_email (para registros nuevos)
                    If strTabla <> "agencia_usuario" And txtCampo.Name = "ageusr_email" Then
                        txtCampo.Text = strUsrEmail
                    Else
                        txtCampo.Text = ""
                    End If
                Case "InputDatePicker"
                    Dim dtpCampo As C1.Win.C1InputPanel.InputDatePicker = itemPanel
                    dtpCampo.Value = Now()
                Case "InputCheckBox"
                    Dim chkCampo As C1.Win.C1InputPanel.InputCheckBox = itemPanel
                    ' New records default to checked, unlike the unchecked state the checkbox had
                    ' when DatosCatalogo created it.
                    chkCampo.Checked = True
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Loads the record whose key column equals dblId within the agencia held in dblAgSel, and
    ''' copies each returned column into the control with the same name. It starts from
    ''' NuevaCaptura, so a control whose column is not in the result keeps its new-record default.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblId As Double)
        'Nueva captura
        Call NuevaCaptura()

        'Actualiza variables
        Clave = dblId

        'Conexión con la base
        Dim dbConn As SqlConnection = modTELROVIK.DbConn()
        Dim strSQL As String = ""

        If dbConn Is Nothing = False Then
            'String de conexión
            Dim dbComm As SqlCommand = New SqlCommand
            dbComm.Connection = dbConn

            ' With strTabla = t, strCampoId = t_id, dblAgSel = 3 and dblId = 15, the text becomes
            ' SELECT * FROM t WHERE agencia_id = 3 AND t_id = 15. The query depends on
            ' DatosCatalogo having found a column flagged coldesc_campo_id.
            strSQL = "SELECT * FROM " & strTabla & " WHERE agencia_id = " & dblAgSel & " AND " & strCampoId & " = " & dblId
            dbComm.CommandText = strSQL

            Try
                'Ejecución del Query
                Dim drReg As SqlDataReader = dbComm.ExecuteReader()
                Dim i As Integer = 0

                'Verifica que tenga registros
                While drReg.Read
                    ' Every result column is compared with every panel item. A table with 10
                    ' described columns has a panel of 21 items (header, ten labels, ten inputs),
                    ' so each row costs 210 name checks. Labels and the header never match a case.
                    ' If several rows come back, later rows overwrite earlier ones.
                    For i = 0 To drReg.FieldCount - 1
                        For Each itemPanel As Object In ipModulo.Items
                            Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

                            Select Case itemPanel.GetType.Name
                                Case "InputTextBox"
                                    Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel
                                    If txtCampo.Name = drReg.GetName(i) Then
                                        ' Text boxes turn DBNull into an empty string and convert
                                        ' any other value with CStr. The combo, date and checkbox
                                        ' branches below assign the raw column value.
                                        txtCampo.Text = If(drReg.IsDBNull(i), "", CStr(drReg(i)))
                                    End If
                                Case "InputComboBox"
                                    Dim cmbCombo As C1.Win.C1InputPanel.InputComboBox = itemPanel
                                    If cmbCombo.Name = drReg.GetName(i) Then
                                        ' Setting SelectedValue on pais_id or edo_id can raise
                                        ' SelectedIndexChanged and reload the dependent list.
                                        ' Columns are visited in result order, so the dependent
                                        ' combo's stored value is assigned after that reload only
                                        ' if its column comes later in the table.
                                        cmbCombo.SelectedValue = drReg(i)
                                    End If
                                Case "InputDatePicker"
                                    Dim dtpCampo As C1.Win.C1InputPanel.InputDatePicker = itemPanel
                                    If dtpCampo.Name = drReg.GetName(i) Then
                                        dtpCampo.Value = drReg(i)
                                    End If
                                Case "InputCheckBox"
                                    Dim chkCampo As C1.Win.C1InputPanel.InputCheckBox = itemPanel
                                    If chkCampo.Name = drReg.GetName(i) Then
                                        chkCampo.Checked = drReg(i)
                                    End If
                            End Select
                        Next
                    Next
                End While

                drReg.Close()

                'Verifica que la sede tenga referencia web        
                Dim txtCampoTmp As C1.Win.C1InputPanel.InputTextBox
                ' The control named sede_referencia_web drives the wbSede preview. When it holds
                ' text, that text is turned into a Uri and assigned to wbSede.Url.
                txtCampoTmp = ipModulo.Items("sede_referencia_web")
                If txtCampoTmp.Text.Length > 0 Then
                    'Actualiza url
                    Dim uUrl As New Uri(txtCampoTmp.Text)
                    ' Text that is not an absolute URI makes the Uri constructor throw. That lands
                    ' in the Catch below, which shows the message after the fields have already
                    ' been filled.
                    wbSede.Url = uUrl
                End If
            Catch ex As Exception
                ' The connection is closed here and the method exits, so the close after End Try
                ' runs only on success.
                dbConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            'Cierre de la conexión
            dbConn.Close()
        End If
    End Sub

    Private Sub ObtieneInformacion(ByVal strId As String)
        'Nueva captura
        Call NuevaCaptura()

        'Actualiza variables
        ClaveStr = strId

        'Conexión con la base
        Dim dbConn As SqlConnection = modTELROVIK.DbConn()
        Dim strSQL As String = ""

        If dbConn Is Nothing = False Then
            'String de conexión
            Dim dbComm As SqlCommand = New SqlCommand
            dbComm.Connection = dbConn

            ' agencia_id and the key column name are still concatenated into the text; only the
            ' text key goes in as a parameter, so quotes inside it reach the server unchanged.
            strSQL = "SELECT * FROM " & strTabla & " WHERE agencia_id = " & dblAgSel & " AND " & strCampoId & " = @clave"
            dbComm.CommandText = strSQL
            dbComm.Parameters.AddWithValue("@clave", ClaveStr)

            Try
                'Ejecución del Query
                Dim drReg As SqlDataReader = dbComm.ExecuteReader()
                Dim i As Integer = 0

                'Verifica que tenga registros
                While drReg.Read
                    ' Uses the same column-by-name matching as the numeric overload, and later
                    ' rows overwrite earlier ones.
                    For i = 0 To drReg.FieldCount - 1
                        For Each itemPanel As Object In ipModulo.Items
                            Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

                            Select Case itemPanel.GetType.Name
                                Case "InputTextBox"
                                    Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel
                                    If txtCampo.Name = drReg.GetName(i) Then
                                        txtCampo.Text = If(drReg.IsDBNull(i), "", CStr(drReg(i)))
                                    End If
                                Case "InputComboBox"
                                    Dim cmbCombo As C1.Win.C1InputPanel.InputComboBox = itemPanel
                                    If cmbCombo.Name = drReg.GetName(i) Then
                                        cmbCombo.SelectedValue = drReg(i)
                                    End If
                                Case "InputDatePicker"
                                    Dim dtpCampo As C1.Win.C1InputPanel.InputDatePicker = itemPanel
                                    If dtpCampo.Name = drReg.GetName(i) Then
                                        dtpCampo.Value = drReg(i)
                                    End If
                                Case "InputCheckBox"
                                    Dim chkCampo As C1.Win.C1InputPanel.InputCheckBox = itemPanel
                                    If chkCampo.Name = drReg.GetName(i) Then
                                        chkCampo.Checked = drReg(i)
                                    End If
                            End Select
                        Next
                    Next
                End While

                drReg.Close()
            Catch ex As Exception
                dbConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            'Cierre de la conexión
            dbConn.Close()
        End If
    End Sub

    Private Function AgregaParametro(ByVal dbComm As SqlCommand, ByVal valor As Object) As String
        'Agrega el valor como parámetro del comando y regresa su nombre
        Dim strNombre As String = "@p" & dbComm.Parameters.Count
        dbComm.Parameters.AddWithValue(strNombre, If(valor, ""))
        Return strNombre
    End Function

    ''' <summary>
    ''' Saves the panel in one transaction on one command, with four branches: numeric or text key,
    ''' each split into insert and update. Inserts walk the column metadata and pair each column
    ''' with the control of the same name. Updates walk the controls and look up each one's data
    ''' type. A failure of the key query or of the final statement rolls back, closes the connection
    ''' and shows the error; a success shows a message after Commit.
    ''' </summary>
    Private Sub Guardar()
        'Conexión con la base
        Dim dbConn As SqlConnection = modTELROVIK.DbConn()

        ' BeginTransaction needs an open connection, so this relies on modTELROVIK.DbConn returning one
        ' already opened. When it returns Nothing, nothing is saved and no message is shown.
        If dbConn Is Nothing = False Then
            'Declaración de transacción
            Dim dbTrans As SqlTransaction = dbConn.BeginTransaction

            'String de conexión
            Dim dbComm As SqlCommand = New SqlCommand
            dbComm.Connection = dbConn
            ' Every statement below runs on this command, metadata lookups included. It must carry
            ' the transaction, because SqlCommand refuses to run on a connection with a pending
            ' local transaction unless it is enlisted in it.
            dbComm.Transaction = dbTrans

            'Variables Query
            Dim strSQL As String = ""
            Dim strCampos As String = ""
            Dim strValores As String = ""
            ' Makes the key control contribute its value only once during an insert, even though
            ' the whole panel is scanned again for every metadata column.
            Dim bClaveAgrega As Boolean = False

            If bClaveNumerica = True Then
                'Clave numérica
                If Clave = 0 Then
                    'Nuevo
                    strSQL = "SELECT ISNULL(MAX(" & strCampoId & "), 0) + 1 FROM " & strTabla
                    ' The new key is the largest key in the whole table plus one, read inside the
                    ' transaction. An empty table gives ISNULL(NULL, 0) + 1 = 1, and a table whose
                    ' largest key is 41 gives 42. The maximum covers every agencia, not only
                    ' dblAgSel.
                    dbComm.CommandText = strSQL

                    Try
                        'Ejecución del Query
                        Clave = dbComm.ExecuteScalar
                    Catch ex As Exception
                        dbTrans.Rollback()
                        dbConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Unlike the panel query in DatosCatalogo, this one keeps columns with an
                    ' empty description. strCampos therefore names every column listed in
                    ' columna_descripcion for the table, including those the panel has no control
                    ' for.
                    strSQL = "SELECT "
                    strSQL += "a.COLUMN_NAME"
                    strSQL += ",a.DATA_TYPE"
                    strSQL += ",a.CHARACTER_MAXIMUM_LENGTH"
                    strSQL += ",a.NUMERIC_PRECISION"
                    strSQL += ",a.NUMERIC_SCALE"
                    strSQL += ",b.coldesc_descripcion"
                    strSQL += ",b.coldesc_query_listado"
                    strSQL += ",b.coldesc_campo_id"
                    strSQL += ",b.coldesc_readonly "
                    strSQL += "FROM "
                    strSQL += "information_schema.columns a,"
                    strSQL += "dbo.columna_descripcion b "
                    strSQL += "WHERE "
                    strSQL += "a.TABLE_NAME = b.coldesc_tabla AND "
                    strSQL += "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strSQL += "a.TABLE_NAME = '" & strTabla & "' "
                    strSQL += "ORDER BY "
                    strSQL += "a.ORDINAL_POSITION"
                    dbComm.CommandText = strSQL

                    'Ejecución del Query
                    Dim drReg As SqlDataReader = dbComm.ExecuteReader()

                    ' Each metadata row appends its column name to strCampos and then looks for a
                    ' value in strValores. The final INSERT pairs the two lists by position, with
                    ' the first name taking the first value.
                    While drReg.Read()
                        'Forma Query Campos
                        If strCampos.Length = 0 Then
                            strCampos = drReg("COLUMN_NAME")
                        Else
                            strCampos = strCampos & "," & drReg("COLUMN_NAME")
                        End If

                        ' In the insert, agencia_id takes the value of dblAgSel, concatenated as a
                        ' number, rather than any control value.
                        If drReg("COLUMN_NAME") = "agencia_id" Then
                            If strValores.Length = 0 Then
                                strValores = dblAgSel
                            Else
                                strValores = strValores & "," & dblAgSel
                            End If
                        Else
                            'Forma Query Valores de los Campos
                            For Each itemPanel As Object In ipModulo.Items
                                Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

                                Select Case itemPanel.GetType.Name
                                    Case "InputTextBox"
                                        Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel
                                        ' The first time the scan meets the key text box, Clave
                                        ' (the MAX+1 value) is appended at that point, whichever
                                        ' column the outer loop is on. After that, bClaveAgrega
                                        ' sends the key box to the Else like any other text box.
                                        If txtCampo.Name = strCampoId And bClaveAgrega = False Then
                                            bClaveAgrega = True
                                            If strValores.Length = 0 Then
                                                Select Case drReg("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        'Campo numérico
                                                        strValores = Clave
                                                    ' For a text-typed key column the number is quoted,
                                                    ' so a Clave of 42 becomes '42' in the VALUES list.
                                                    Case "nvarchar"
                                                        'Campo texto
                                                        strValores = "'" & Clave & "'"
                                                End Select
                                            Else
                                                Select Case drReg("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        'Campo numérico
                                                        strValores = strValores & "," & Clave
                                                    Case "nvarchar"
                                                        'Campo texto
                                                        strValores = strValores & ",'" & Clave & "'"
                                                End Select
                                            End If
                                        Else
                                            ' numeric, tinyint, int and nvarchar columns all send
                                            ' the text box string through AgregaParametro. For
                                            ' numeric columns SQL Server converts that string on
                                            ' insert. A text box whose column has any other type
                                            ' adds nothing to strValores.
                                            If txtCampo.Name = drReg("COLUMN_NAME") Then
                                                If strValores.Length = 0 Then
                                                    Select Case drReg("DATA_TYPE")
                                                        Case "numeric", "tinyint", "int"
                                                            'Campo numérico
                                                            strValores = AgregaParametro(dbComm, txtCampo.Text)
                                                        Case "nvarchar"
                                                            'Campo texto
                                                            strValores = AgregaParametro(dbComm, txtCampo.Text)
                                                    End Select
                                                Else
                                                    Select Case drReg("DATA_TYPE")
                                                        Case "numeric", "tinyint", "int"
                                                            'Campo numérico
                                                            strValores = strValores & "," & AgregaParametro(dbComm, txtCampo.Text)
                                                        Case "nvarchar"
                                                            'Campo texto
                                                            strValores = strValores & "," & AgregaParametro(dbComm, txtCampo.Text)
                                                    End Select
                                                End If
                                            End If
                                        End If
                                    Case "InputComboBox"
                                        Dim cmbCombo As C1.Win.C1InputPanel.InputComboBox = itemPanel
                                        ' An unselected combo has SelectedValue Nothing, which
                                        ' AgregaParametro turns into an empty-string parameter.
                                        If cmbCombo.Name = drReg("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case drReg("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        'Campo numérico
                                                        strValores = AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                                    Case "nvarchar"
                                                        'Campo texto
                                                        strValores = AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                                End Select
                                            Else
                                                Select Case drReg("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        'Campo numérico
                                                        strValores = strValores & "," & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                                    Case "nvarchar"
                                                        'Campo texto
                                                        strValores = strValores & "," & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                                End Select
                                            End If
                                        End If
                                    Case "InputDatePicker"
                                        Dim dtpCampo As C1.Win.C1InputPanel.InputDatePicker = itemPanel
                                        ' Dates are written as quoted yyyyMMdd literals, which
                                        ' drops the time of day. SQL Server reads this format the
                                        ' same way whatever the session language or date format.
                                        If dtpCampo.Name = drReg("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case drReg("DATA_TYPE")
                                                    Case "datetime"
                                                        'Campo fecha
                                                        strValores = "'" & Format(dtpCampo.Value, "yyyyMMdd") & "'"
                                                End Select
                                            Else
                                                Select Case drReg("DATA_TYPE")
                                                    Case "datetime"
                                                        'Campo fecha
                                                        strValores = strValores & ",'" & Format(dtpCampo.Value, "yyyyMMdd") & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputCheckBox"
                                        Dim chkCampo As C1.Win.C1InputPanel.InputCheckBox = itemPanel
                                        ' Booleans go in as the literals 1 and 0, not as
                                        ' parameters.
                                        If chkCampo.Name = drReg("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case drReg("DATA_TYPE")
                                                    Case "bit"
                                                        'Campo booleano
                                                        If chkCampo.Checked = True Then
                                                            strValores = "1"
                                                        Else
                                                            strValores = "0"
                                                        End If
                                                End Select
                                            Else
                                                Select Case drReg("DATA_TYPE")
                                                    Case "bit"
                                                        'Campo booleano
                                                        If chkCampo.Checked = True Then
                                                            strValores = strValores & ",1"
                                                        Else
                                                            strValores = strValores & ",0"
                                                        End If
                                                End Select
                                            End If
                                        End If
                                End Select
                            Next
                        End If
                    End While

                    ' The reader must be closed before the same command runs the INSERT.
                    drReg.Close()

                    'Query para registro
                    strSQL = "INSERT INTO [corponline].[dbo].[" & strTabla & "]"
                    strSQL += "("
                    strSQL += strCampos & ")"
                    strSQL += "VALUES("
                    strSQL += strValores & ")"
                    dbComm.CommandText = strSQL

                    Try
                        'Ejecución del Query
                        dbComm.ExecuteScalar()
                    Catch ex As Exception
                        ' Clave goes back to 0 so the form stays in new-record mode, and the next
                        ' save reads a fresh MAX+1.
                        Clave = 0
                        dbTrans.Rollback()
                        dbConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    'Actualiza el campo de identificador
                    Dim i As Integer = 0
                    ' After a successful insert the key text box shows the new key and Clave keeps
                    ' it, so saving again takes the UPDATE branch for the same row.
                    For Each itemPanel As Object In ipModulo.Items
                        Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

                        Select Case itemPanel.GetType.Name
                            Case "InputTextBox"
                                Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel
                                If txtCampo.Name = strCampoId Then
                                    txtCampo.Text = Clave
                                    Exit For
                                End If
                        End Select
                    Next
                Else
                    'Modificación
                    strSQL = "UPDATE [corponline].[dbo].[" & strTabla & "] "
                    strSQL += "SET "

                    ' i counts the controls other than the key one, and it is incremented before
                    ' the data type is known. i = 1 marks the first of them, whose assignment is
                    ' written without a leading comma.
                    Dim i As Integer = 0

                    'Forma Query Valores de los Campos
                    For Each itemPanel As Object In ipModulo.Items
                        Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

                        Select Case itemPanel.GetType.Name
                            Case "InputTextBox"
                                Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel
                                ' Every non-key input is written back, including read-only and
                                ' password boxes. The key column itself never appears in SET.
                                If txtCampo.Name <> strCampoId Then
                                    i += 1

                                    'Query
                                    Dim strSQLtmp As String = ""
                                    ' Each control triggers its own DATA_TYPE query on the same
                                    ' command, matching the column by name within strTabla. When
                                    ' no row matches, ExecuteScalar returns Nothing, no case
                                    ' applies and nothing is appended for that control.
                                    strSQLtmp = "SELECT "
                                    strSQLtmp += "a.DATA_TYPE "
                                    strSQLtmp += "FROM "
                                    strSQLtmp += "information_schema.columns a,"
                                    strSQLtmp += "dbo.columna_descripcion b "
                                    strSQLtmp += "WHERE "
                                    strSQLtmp += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strSQLtmp += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strSQLtmp += "a.COLUMN_NAME = '" & txtCampo.Name & "'"
                                    dbComm.CommandText = strSQLtmp
                                    Dim strDataType As String = dbComm.ExecuteScalar

                                    Select Case strDataType
                                        Case "numeric", "tinyint", "int"
                                            'Campo numérico
                                            If i = 1 Then
                                                ' Placeholders keep numbering across the loop. Three
                                                ' matching text boxes in a row get @p0, @p1 and @p2,
                                                ' and a later combo gets the next number.
                                                strSQL = strSQL & txtCampo.Name & " = " & AgregaParametro(dbComm, txtCampo.Text)
                                            Else
                                                strSQL = strSQL & "," & txtCampo.Name & " = " & AgregaParametro(dbComm, txtCampo.Text)
                                            End If
                                        Case "nvarchar"
                                            'Campo texto
                                            If i = 1 Then
                                                strSQL = strSQL & txtCampo.Name & " = " & AgregaParametro(dbComm, txtCampo.Text)
                                            Else
                                                strSQL = strSQL & "," & txtCampo.Name & " = " & AgregaParametro(dbComm, txtCampo.Text)
                                            End If
                                    End Select
                                End If
                            Case "InputComboBox"
                                Dim cmbCombo As C1.Win.C1InputPanel.InputComboBox = itemPanel
                                ' Combos follow the same rules as text boxes. An empty selection
                                ' is saved as an empty string through AgregaParametro.
                                If cmbCombo.Name <> strCampoId Then
                                    i += 1

                                    'Query
                                    Dim strSQLtmp As String = ""
                                    strSQLtmp = "SELECT "
                                    strSQLtmp += "a.DATA_TYPE "
                                    strSQLtmp += "FROM "
                                    strSQLtmp += "information_schema.columns a,"
                                    strSQLtmp += "dbo.columna_descripcion b "
                                    strSQLtmp += "WHERE "
                                    strSQLtmp += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strSQLtmp += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strSQLtmp += "a.COLUMN_NAME = '" & cmbCombo.Name & "'"
                                    dbComm.CommandText = strSQLtmp
                                    Dim strDataType As String = dbComm.ExecuteScalar

                                    Select Case strDataType
                                        Case "numeric", "tinyint", "int"
                                            'Campo numérico
                                            If i = 1 Then
                                                strSQL = strSQL & cmbCombo.Name & " = " & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                            Else
                                                strSQL = strSQL & "," & cmbCombo.Name & " = " & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                            End If
                                        Case "nvarchar"
                                            'Campo texto
                                            If i = 1 Then
                                                strSQL = strSQL & cmbCombo.Name & " = " & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                            Else
                                                strSQL = strSQL & "," & cmbCombo.Name & " = " & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                            End If
                                    End Select
                                End If
                            Case "InputDatePicker"
                                Dim dtpCampo As C1.Win.C1InputPanel.InputDatePicker = itemPanel
                                ' Dates are written again as yyyyMMdd literals, so an update also
                                ' replaces the stored time of day with midnight.
                                If dtpCampo.Name <> strCampoId Then
                                    i += 1

                                    'Query
                                    Dim strSQLtmp As String = ""
                                    strSQLtmp = "SELECT "
                                    strSQLtmp += "a.DATA_TYPE "
                                    strSQLtmp += "FROM "
                                    strSQLtmp += "information_schema.columns a,"
                                    strSQLtmp += "dbo.columna_descripcion b "
                                    strSQLtmp += "WHERE "
                                    strSQLtmp += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strSQLtmp += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strSQLtmp += "a.COLUMN_NAME = '" & dtpCampo.Name & "'"
                                    dbComm.CommandText = strSQLtmp
                                    Dim strDataType As String = dbComm.ExecuteScalar

                                    Select Case strDataType
                                        Case "datetime"
                                            'Campo fecha
                                            If i = 1 Then
                                                strSQL = strSQL & dtpCampo.Name & " = '" & Format(dtpCampo.Value, "yyyyMMdd") & "'"
                                            Else
                                                strSQL = strSQL & "," & dtpCampo.Name & " = '" & Format(dtpCampo.Value, "yyyyMMdd") & "'"
                                            End If
                                    End Select
                                End If
                            Case "InputCheckBox"
                                Dim chkCampo As C1.Win.C1InputPanel.InputCheckBox = itemPanel
                                ' Checkboxes write the literal 1 or 0 for bit columns. A checkbox
                                ' bound to any other type is counted in i but adds nothing.
                                If chkCampo.Name <> strCampoId Then
                                    i += 1

                                    'Query
                                    Dim strSQLtmp As String = ""
                                    strSQLtmp = "SELECT "
                                    strSQLtmp += "a.DATA_TYPE "
                                    strSQLtmp += "FROM "
                                    strSQLtmp += "information_schema.columns a,"
                                    strSQLtmp += "dbo.columna_descripcion b "
                                    strSQLtmp += "WHERE "
                                    strSQLtmp += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strSQLtmp += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strSQLtmp += "a.COLUMN_NAME = '" & chkCampo.Name & "'"
                                    dbComm.CommandText = strSQLtmp
                                    Dim strDataType As String = dbComm.ExecuteScalar

                                    Select Case strDataType
                                        Case "bit"
                                            'Campo booleano
                                            If i = 1 Then
                                                If chkCampo.Checked = True Then
                                                    strSQL = strSQL & chkCampo.Name & " = 1"
                                                Else
                                                    strSQL = strSQL & chkCampo.Name & " = 0"
                                                End If
                                            Else
                                                If chkCampo.Checked = True Then
                                                    strSQL = strSQL & "," & chkCampo.Name & " = 1"
                                                Else
                                                    strSQL = strSQL & "," & chkCampo.Name & " = 0"
                                                End If
                                            End If
                                    End Select
                                End If
                        End Select
                    Next

                    'Query para modificación
                    strSQL = strSQL.Replace("SET ,", "SET ")
                    ' The Replace above covers a first control whose type matched no case. i was 1
                    ' but nothing was appended, so the next control added ",col = ..." straight
                    ' after SET. For example, SET ,nombre = @p0 becomes SET nombre = @p0.
                    strSQL = strSQL & " WHERE "
                    strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
                    ' The row is found by agencia_id and the numeric key, both concatenated. The
                    ' key is the one loaded or inserted earlier, not the text currently in the key
                    ' box.
                    strSQL = strSQL & strCampoId & " = " & Clave
                    dbComm.CommandText = strSQL

                    Try
                        'Ejecución del Query
                        dbComm.ExecuteScalar()
                    Catch ex As Exception
                        ' A failed UPDATE keeps Clave, so the form stays in edit mode and can be
                        ' saved again.
                        dbTrans.Rollback()
                        dbConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If

                'Confirmación de la transacción
                dbTrans.Commit()

                'Cierre de la conexión
                dbConn.Close()

                ' The message is shown only after Commit and Close have both run without throwing.
                MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                'Clave alfanumérica
                If ClaveStr.Length = 0 Then
                    'No se ha dado de alta
                    'Query
                    strSQL = "SELECT "
                    ' Text keys have no MAX+1 step; the user types the key into the key box. The
                    ' metadata query matches the numeric insert: every described column of
                    ' strTabla in ordinal order, with no description filter.
                    strSQL += "a.COLUMN_NAME"
                    strSQL += ",a.DATA_TYPE"
                    strSQL += ",a.CHARACTER_MAXIMUM_LENGTH"
                    strSQL += ",a.NUMERIC_PRECISION"
                    strSQL += ",a.NUMERIC_SCALE"
                    strSQL += ",b.coldesc_descripcion"
                    strSQL += ",b.coldesc_query_listado"
                    strSQL += ",b.coldesc_campo_id"
                    strSQL += ",b.coldesc_readonly "
                    strSQL += "FROM "
                    strSQL += "information_schema.columns a,"
                    strSQL += "dbo.columna_descripcion b "
                    strSQL += "WHERE "
                    strSQL += "a.TABLE_NAME = b.coldesc_tabla AND "
                    strSQL += "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strSQL += "a.TABLE_NAME = '" & strTabla & "' "
                    strSQL += "ORDER BY "
                    strSQL += "a.ORDINAL_POSITION"
                    dbComm.CommandText = strSQL

                    'Ejecución del Query
                    Dim drReg As SqlDataReader = dbComm.ExecuteReader()

                    'Nuevos
                    While drReg.Read()
                        'Forma Query Campos
                        If strCampos.Length = 0 Then
                            strCampos = drReg("COLUMN_NAME")
                        Else
                            strCampos = strCampos & "," & drReg("COLUMN_NAME")
                        End If

                        ' agencia_id again takes the value of dblAgSel instead of a control value.
                        If drReg("COLUMN_NAME") = "agencia_id" Then
                            If strValores.Length = 0 Then
                                strValores = dblAgSel
                            Else
                                strValores = strValores & "," & dblAgSel
                            End If
                        Else
                            'Forma Query Valores de los Campos
                            For Each itemPanel As Object In ipModulo.Items
                                Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

                                Select Case itemPanel.GetType.Name
                                    Case "InputTextBox"
                                        Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel
                                        ' For an nvarchar key column, the typed key is sent as a
                                        ' parameter. The numeric case would write Clave, which
                                        ' this branch never assigns.
                                        If txtCampo.Name = strCampoId And bClaveAgrega = False Then
                                            bClaveAgrega = True
                                            If strValores.Length = 0 Then
                                                Select Case drReg("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        'Campo numérico
                                                        strValores = Clave
                                                    Case "nvarchar"
                                                        'Campo texto
                                                        strValores = AgregaParametro(dbComm, txtCampo.Text)
                                                End Select
                                            Else
                                                Select Case drReg("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        'Campo numérico
                                                        strValores = strValores & "," & Clave
                                                    Case "nvarchar"
                                                        'Campo texto
                                                        strValores = strValores & "," & AgregaParametro(dbComm, txtCampo.Text)
                                                End Select
                                            End If
                                        Else
                                            If txtCampo.Name = drReg("COLUMN_NAME") Then
                                                If strValores.Length = 0 Then
                                                    Select Case drReg("DATA_TYPE")
                                                        Case "numeric", "tinyint", "int"
                                                            'Campo numérico
                                                            strValores = AgregaParametro(dbComm, txtCampo.Text)
                                                        Case "nvarchar"
                                                            'Campo texto
                                                            strValores = AgregaParametro(dbComm, txtCampo.Text)
                                                    End Select
                                                Else
                                                    Select Case drReg("DATA_TYPE")
                                                        Case "numeric", "tinyint", "int"
                                                            'Campo numérico
                                                            strValores = strValores & "," & AgregaParametro(dbComm, txtCampo.Text)
                                                        Case "nvarchar"
                                                            'Campo texto
                                                            strValores = strValores & "," & AgregaParametro(dbComm, txtCampo.Text)
                                                    End Select
                                                End If
                                            End If
                                        End If
                                    Case "InputComboBox"
                                        Dim cmbCombo As C1.Win.C1InputPanel.InputComboBox = itemPanel
                                        ' Combo values again go through AgregaParametro for
                                        ' numeric and nvarchar columns alike.
                                        If cmbCombo.Name = drReg("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case drReg("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        'Campo numérico
                                                        strValores = AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                                    Case "nvarchar"
                                                        'Campo texto
                                                        strValores = AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                                End Select
                                            Else
                                                Select Case drReg("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        'Campo numérico
                                                        strValores = strValores & "," & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                                    Case "nvarchar"
                                                        'Campo texto
                                                        strValores = strValores & "," & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                                End Select
                                            End If
                                        End If
                                    Case "InputDatePicker"
                                        Dim dtpCampo As C1.Win.C1InputPanel.InputDatePicker = itemPanel
                                        ' Dates and booleans are handled as in the numeric insert:
                                        ' quoted yyyyMMdd literals and 1 or 0.
                                        If dtpCampo.Name = drReg("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case drReg("DATA_TYPE")
                                                    Case "datetime"
                                                        'Campo fecha
                                                        strValores = "'" & Format(dtpCampo.Value, "yyyyMMdd") & "'"
                                                End Select
                                            Else
                                                Select Case drReg("DATA_TYPE")
                                                    Case "datetime"
                                                        'Campo fecha
                                                        strValores = strValores & ",'" & Format(dtpCampo.Value, "yyyyMMdd") & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputCheckBox"
                                        Dim chkCampo As C1.Win.C1InputPanel.InputCheckBox = itemPanel
                                        If chkCampo.Name = drReg("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case drReg("DATA_TYPE")
                                                    Case "bit"
                                                        'Campo booleano
                                                        If chkCampo.Checked = True Then
                                                            strValores = "1"
                                                        Else
                                                            strValores = "0"
                                                        End If
                                                End Select
                                            Else
                                                Select Case drReg("DATA_TYPE")
                                                    Case "bit"
                                                        'Campo booleano
                                                        If chkCampo.Checked = True Then
                                                            strValores = strValores & ",1"
                                                        Else
                                                            strValores = strValores & ",0"
                                                        End If
                                                End Select
                                            End If
                                        End If
                                End Select
                            Next
                        End If
                    End While

                    ' Closed before the INSERT reuses the command.
                    drReg.Close()

                    'Query para registro
                    strSQL = "INSERT INTO [corponline].[dbo].[" & strTabla & "]"
                    strSQL += "("
                    strSQL += strCampos & ")"
                    strSQL += "VALUES("
                    strSQL += strValores & ")"
                    dbComm.CommandText = strSQL

                    Try
                        'Ejecución del Query
                        dbComm.ExecuteScalar()
                    Catch ex As Exception
                        ' Clave is reset here, but ClaveStr is still empty, so the next save
                        ' retries the insert.
                        Clave = 0
                        dbTrans.Rollback()
                        dbConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    'Actualiza el campo de identificador
                    Dim i As Integer = 0
                    ' The typed key is copied into ClaveStr only after the insert succeeds, which
                    ' switches the next save to the UPDATE branch.
                    For Each itemPanel As Object In ipModulo.Items
                        Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

                        Select Case itemPanel.GetType.Name
                            Case "InputTextBox"
                                Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel
                                If txtCampo.Name = strCampoId Then
                                    ClaveStr = txtCampo.Text
                                    Exit For
                                End If
                        End Select
                    Next
                Else
                    'Modificación
                    strSQL = "UPDATE [corponline].[dbo].[" & strTabla & "] "
                    strSQL += "SET "

                    ' The UPDATE is built per control, exactly as in the numeric branch.
                    Dim i As Integer = 0

                    'Forma Query Valores de los Campos
                    For Each itemPanel As Object In ipModulo.Items
                        Debug.Print("Name: '" & itemPanel.GetType.Name & "'")

                        Select Case itemPanel.GetType.Name
                            Case "InputTextBox"
                                Dim txtCampo As C1.Win.C1InputPanel.InputTextBox = itemPanel
                                ' Every control except the key box is written, so the text key
                                ' cannot be changed through an update.
                                If txtCampo.Name <> strCampoId Then
                                    i += 1

                                    'Query
                                    Dim strSQLtmp As String = ""
                                    strSQLtmp = "SELECT "
                                    strSQLtmp += "a.DATA_TYPE "
                                    strSQLtmp += "FROM "
                                    strSQLtmp += "information_schema.columns a,"
                                    strSQLtmp += "dbo.columna_descripcion b "
                                    strSQLtmp += "WHERE "
                                    strSQLtmp += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strSQLtmp += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strSQLtmp += "a.COLUMN_NAME = '" & txtCampo.Name & "'"
                                    dbComm.CommandText = strSQLtmp
                                    Dim strDataType As String = dbComm.ExecuteScalar

                                    Select Case strDataType
                                        Case "numeric", "tinyint", "int"
                                            'Campo numérico
                                            If i = 1 Then
                                                strSQL = strSQL & txtCampo.Name & " = " & AgregaParametro(dbComm, txtCampo.Text)
                                            Else
                                                strSQL = strSQL & "," & txtCampo.Name & " = " & AgregaParametro(dbComm, txtCampo.Text)
                                            End If
                                        Case "nvarchar"
                                            'Campo texto
                                            If i = 1 Then
                                                strSQL = strSQL & txtCampo.Name & " = " & AgregaParametro(dbComm, txtCampo.Text)
                                            Else
                                                strSQL = strSQL & "," & txtCampo.Name & " = " & AgregaParametro(dbComm, txtCampo.Text)
                                            End If
                                    End Select
                                End If
                            Case "InputComboBox"
                                Dim cmbCombo As C1.Win.C1InputPanel.InputComboBox = itemPanel
                                If cmbCombo.Name <> strCampoId Then
                                    i += 1

                                    'Query
                                    Dim strSQLtmp As String = ""
                                    strSQLtmp = "SELECT "
                                    strSQLtmp += "a.DATA_TYPE "
                                    strSQLtmp += "FROM "
                                    strSQLtmp += "information_schema.columns a,"
                                    strSQLtmp += "dbo.columna_descripcion b "
                                    strSQLtmp += "WHERE "
                                    strSQLtmp += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strSQLtmp += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strSQLtmp += "a.COLUMN_NAME = '" & cmbCombo.Name & "'"
                                    dbComm.CommandText = strSQLtmp
                                    Dim strDataType As String = dbComm.ExecuteScalar

                                    Select Case strDataType
                                        Case "numeric", "tinyint", "int"
                                            'Campo numérico
                                            If i = 1 Then
                                                strSQL = strSQL & cmbCombo.Name & " = " & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                            Else
                                                strSQL = strSQL & "," & cmbCombo.Name & " = " & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                            End If
                                        Case "nvarchar"
                                            'Campo texto
                                            If i = 1 Then
                                                strSQL = strSQL & cmbCombo.Name & " = " & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                            Else
                                                strSQL = strSQL & "," & cmbCombo.Name & " = " & AgregaParametro(dbComm, cmbCombo.SelectedValue)
                                            End If
                                    End Select
                                End If
                            Case "InputDatePicker"
                                Dim dtpCampo As C1.Win.C1InputPanel.InputDatePicker = itemPanel
                                If dtpCampo.Name <> strCampoId Then
                                    i += 1

                                    'Query
                                    Dim strSQLtmp As String = ""
                                    strSQLtmp = "SELECT "
                                    strSQLtmp += "a.DATA_TYPE "
                                    strSQLtmp += "FROM "
                                    strSQLtmp += "information_schema.columns a,"
                                    strSQLtmp += "dbo.columna_descripcion b "
                                    strSQLtmp += "WHERE "
                                    strSQLtmp += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strSQLtmp += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strSQLtmp += "a.COLUMN_NAME = '" & dtpCampo.Name & "'"
                                    dbComm.CommandText = strSQLtmp
                                    Dim strDataType As String = dbComm.ExecuteScalar

                                    Select Case strDataType
                                        Case "datetime"
                                            'Campo fecha
                                            If i = 1 Then
                                                strSQL = strSQL & dtpCampo.Name & " = '" & Format(dtpCampo.Value, "yyyyMMdd") & "'"
                                            Else
                                                strSQL = strSQL & "," & dtpCampo.Name & " = '" & Format(dtpCampo.Value, "yyyyMMdd") & "'"
                                            End If
                                    End Select
                                End If
                            Case "InputCheckBox"
                                Dim chkCampo As C1.Win.C1InputPanel.InputCheckBox = itemPanel
                                If chkCampo.Name <> strCampoId Then
                                    i += 1

                                    'Query
                                    Dim strSQLtmp As String = ""
                                    strSQLtmp = "SELECT "
                                    strSQLtmp += "a.DATA_TYPE "
                                    strSQLtmp += "FROM "
                                    strSQLtmp += "information_schema.columns a,"
                                    strSQLtmp += "dbo.columna_descripcion b "
                                    strSQLtmp += "WHERE "
                                    strSQLtmp += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strSQLtmp += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strSQLtmp += "a.COLUMN_NAME = '" & chkCampo.Name & "'"
                                    dbComm.CommandText = strSQLtmp
                                    Dim strDataType As String = dbComm.ExecuteScalar

                                    Select Case strDataType
                                        Case "bit"
                                            'Campo booleano
                                            If i = 1 Then
                                                If chkCampo.Checked = True Then
                                                    strSQL = strSQL & chkCampo.Name & " = 1"
                                                Else
                                                    strSQL = strSQL & chkCampo.Name & " = 0"
                                                End If
                                            Else
                                                If chkCampo.Checked = True Then
                                                    strSQL = strSQL & "," & chkCampo.Name & " = 1"
                                                Else
                                                    strSQL = strSQL & "," & chkCampo.Name & " = 0"
                                                End If
                                            End If
                                    End Select
                                End If
                        End Select
                    Next

                    'Query para modificación
                    strSQL = strSQL.Replace("SET ,", "SET ")
                    ' Repairs a leading comma after SET in the same way as the numeric update.
                    strSQL = strSQL & " WHERE "
                    strSQL = strSQL & "agencia_id = " & dblAgSel & " AND "
                    ' The key is a parameter made from ClaveStr, the stored key rather than the
                    ' current key box text. AgregaParametro counts the existing parameters, so
                    ' after SET values @p0 and @p1 this one becomes @p2.
                    strSQL = strSQL & strCampoId & " = " & AgregaParametro(dbComm, ClaveStr)
                    dbComm.CommandText = strSQL

                    Try
                        'Ejecución del Query
                        dbComm.ExecuteScalar()
                    Catch ex As Exception
                        ' On failure ClaveStr is kept, so the form stays in update mode.
                        dbTrans.Rollback()
                        dbConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If

                'Confirmación de la transacción
                dbTrans.Commit()

                'Cierre de la conexión
                dbConn.Close()

                ' The confirmation appears only after a successful Commit.
                MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub
End Class
