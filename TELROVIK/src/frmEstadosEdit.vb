Imports C1.Win.C1InputPanel
Imports System.Data.SqlClient
''' <summary>
''' Edits one row of a table chosen at run time by a producto_catalogo row. On load it reads that
''' row for the captions, the table name and the key type. It then builds one labelled input per
''' described column in the ipModulo panel, and either clears the inputs for a new record or fills
''' them from the database. Saving turns the inputs back into an INSERT or UPDATE inside one
''' transaction. Controls are matched to columns purely by Name, so the panel contents link loading,
''' clearing and saving together.
''' </summary>
Public Class frmEstadosEdit

    ' Propiedades del Objeto
    ' =========================================================================================
    Private dblCatId As Double = 0
    ''' <summary>
    ''' Backing store for Clave. It starts at 0, so a form shown without setting Clave opens as a
    ''' new record. NuevaCaptura puts it back to 0, and the numeric insert path in Guardar replaces
    ''' it with the generated key.
    ''' </summary>
    Private dblClave As Double = 0
    ''' <summary>
    ''' Backing store for ClavePais. Guardar may overwrite it from the pais_id combo before saving,
    ''' and puts the earlier value back only when the numeric UPDATE fails. NuevaCaptura leaves it
    ''' alone, so a new record begins with whatever country the previous one had.
    ''' </summary>
    Private dblClavePais As Double = 0
    ''' <summary>
    ''' Backing store for ClaveStr. After a successful text-key insert, Guardar copies the ID box
    ''' into it, so the next save on the same form takes the UPDATE path for that row.
    ''' </summary>
    Private strClave As String = ""

    ''' <summary>
    ''' Selects the producto_catalogo row that names the table and labels this form. It is read on
    ''' Load, so set it before the form is shown.
    ''' </summary>
    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property
    ''' <summary>
    ''' Numeric key of the record to edit; 0 means a new record. It is read on Load, so set it
    ''' before the form is shown.
    ''' </summary>
    Public Property Clave() As Double
        Get
            Return dblClave
        End Get
        Set(ByVal Value As Double)
            dblClave = Value
        End Set
    End Property
    ''' <summary>
    ''' Country part of a numeric key, used by the load query and the UPDATE filter. On save it is
    ''' replaced by the pais_id combo if the form has one.
    ''' </summary>
    Public Property ClavePais() As Double
        Get
            Return dblClavePais
        End Get
        Set(ByVal Value As Double)
            dblClavePais = Value
        End Set
    End Property
    ''' <summary>
    ''' Key used when the catalogue marks the key as not numeric. Empty means a new record.
    ''' </summary>
    Public Property ClaveStr() As String
        Get
            Return strClave
        End Get
        Set(ByVal Value As String)
            strClave = Value
        End Set
    End Property

    ' Variables
    ' =========================================================================================
    Dim strTabla As String = ""
    ''' <summary>
    ''' Set from the column flagged coldesc_campo_id. It stays empty when no column is flagged, and
    ''' the load and save queries then have no key column.
    ''' </summary>
    Dim strCampoId As String = ""
    ''' <summary>
    ''' Stays True when the catalogue query returns no row.
    ''' </summary>
    Dim bClaveNumerica As Boolean = True

    ''' <summary>
    ''' Runs when the form is shown. The wait cursor covers the catalogue read, the building of the
    ''' inputs and the record load. Both helpers catch their own database errors and show a message,
    ''' so the cursor is normally restored at the end.
    ''' </summary>
    Private Sub frmEstadosEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        ' Carga la informacion del catalogo
        DatosCatalogo()

        ' DatosCatalogo has to run first. It sets bClaveNumerica, strTabla and strCampoId, which
        ' this test and the load both depend on.
        If bClaveNumerica Then
            ' Clave 0 means a new record. With a text key, an empty ClaveStr means the same.
            If Clave <> 0 Then
                ' ObtieneInformacion(Double) calls NuevaCaptura itself before filling, so the
                ' inputs start from the blank state even when a record is loaded. Its query also
                ' filters on ClavePais, so a caller opening an existing record sets both Clave and
                ' ClavePais first.
                ObtieneInformacion(Clave)
            Else
                NuevaCaptura()
            End If
        Else
            If ClaveStr.Length > 0 Then
                ' The String argument picks the text-key overload, which filters by agency instead
                ' of country. A ClaveStr made of spaces has a length above 0 and is looked up as a
                ' key.
                ObtieneInformacion(ClaveStr)
            Else
                NuevaCaptura()
            End If
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the catalogue row and applies its captions. It then adds a group header followed by a
    ''' label and an input for each described column of the chosen table. The controls added here
    ''' are the only description of the table that ObtieneInformacion, NuevaCaptura and Guardar see.
    ''' ipModulo is not cleared in this method, so a second call would append a second header and a
    ''' second set of inputs.
    ''' </summary>
    Private Sub DatosCatalogo()
        Dim cnn As SqlConnection
        Dim cmmd As SqlCommand
        Dim dtrReader As SqlDataReader
        Dim strQuery As String

        ' If modTELROVIK.DbConn returns Nothing, the whole method is skipped. There are no
        ' captions and no inputs, strTabla stays empty and bClaveNumerica stays True, so Load goes
        ' on to NuevaCaptura on a bare panel.
        cnn = modTELROVIK.DbConn()
        If Not cnn Is Nothing Then

            cmmd = New SqlCommand
            cmmd.Connection = cnn

            ' Buscamos informacion del catalogo
            strQuery = ""
            strQuery = "SELECT * FROM producto_catalogo "
            strQuery += "WHERE "
            ' dblProducto and dblIdiomaSel are read from outside this class and joined into the
            ' text as numbers. Example: product 3, language 1 and CatId 12 give the filter
            ' producto_id = 3 AND idioma_id = 1 AND productocat_id = 12.
            strQuery += "producto_id = " & dblProducto & " AND "
            strQuery += "idioma_id = " & dblIdiomaSel & " AND "
            ' CatId must match a row together with dblProducto and dblIdiomaSel. That row supplies
            ' the table name, the key type and every caption.
            strQuery += "productocat_id = " & CatId
            cmmd.CommandText = strQuery

            Try

                ' If this reader or any later step throws, control jumps to the Catch below, and
                ' the remaining captions and inputs are simply not created.
                dtrReader = cmmd.ExecuteReader

                While dtrReader.Read()
                    ' Item returns an Object that is converted to String on assignment. A NULL
                    ' caption arrives as DBNull, whose conversion to String throws, and that ends
                    ' the whole build through the Catch.
                    Me.Text = dtrReader.Item("productocat_nombre_modulo")
                    lblNombreModulo.Text = dtrReader.Item("productocat_nombre_modulo")
                    tsbNuevo.Text = dtrReader.Item("productocat_nuevo")
                    tsbNuevo.ToolTipText = dtrReader.Item("productocat_nuevo")
                    tsbGuardar.Text = dtrReader.Item("productocat_guardar")
                    tsbGuardar.ToolTipText = dtrReader.Item("productocat_guardar")
                    tsbCerrar.Text = dtrReader.Item("productocat_cerrar")
                    tsbCerrar.ToolTipText = dtrReader.Item("productocat_cerrar")
                    ' strTabla is later pasted into every query this form runs. It is the table in
                    ' the column lookups, the record loads and the INSERT and UPDATE targets.
                    strTabla = dtrReader.Item("productocat_tabla")
                    ' This flag decides which ObtieneInformacion overload Load calls and which
                    ' half of Guardar runs. Numeric keys are read and written with Clave and
                    ' pais_id, text keys with ClaveStr and agencia_id.
                    bClaveNumerica = dtrReader.Item("productocat_clave_numerica")
                End While
                ' The reader is closed before cmmd is reused below on the same connection. With
                ' several catalogue rows the last one wins. With none, strTabla stays empty, only
                ' the header is built, and bClaveNumerica keeps its default True.
                dtrReader.Close()

                Dim headerGeneral As InputGroupHeader
                Dim lblCampo As InputLabel
                Dim txt As InputTextBox
                Dim txtNombre As InputTextBox
                Dim dtp As InputDatePicker
                Dim chk As InputCheckBox
                Dim cbo As InputComboBox
                Dim bCampoId As Boolean

                ' The header is the first item in ipModulo. Its type name matches none of the
                ' cases in NuevaCaptura, ObtieneInformacion or Guardar, so those loops pass over
                ' it.
                headerGeneral = New InputGroupHeader
                headerGeneral.Text = "Datos Generales"
                headerGeneral.BackColor = Color.FromArgb(36, 83, 132)
                headerGeneral.ForeColor = Color.White
                ipModulo.Items.Add(headerGeneral)

                ' Definimos las columnas para la tabla seleccionada
                ' =============================================================================
                If strTabla.Length > 0 Then
                    ' Lists the table's columns, joined to their rows in columna_descripcion by
                    ' table and column name. The loop below reads COLUMN_NAME, DATA_TYPE and the
                    ' coldesc_ flags to choose and configure each input.
                    strQuery = "SELECT "
                    strQuery += "a.COLUMN_NAME"
                    strQuery += ",a.DATA_TYPE"
                    strQuery += ",a.CHARACTER_MAXIMUM_LENGTH"
                    strQuery += ",a.NUMERIC_PRECISION"
                    strQuery += ",a.NUMERIC_SCALE"
                    strQuery += ",b.coldesc_descripcion"
                    strQuery += ",b.coldesc_query_listado"
                    strQuery += ",b.coldesc_campo_id"
                    strQuery += ",b.coldesc_readonly"
                    strQuery += ",b.coldesc_password "
                    strQuery += "FROM "
                    strQuery += "information_schema.columns a,"
                    strQuery += "dbo.columna_descripcion b "
                    strQuery += "WHERE "
                    strQuery += "a.TABLE_NAME = b.coldesc_tabla AND "
                    strQuery += "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strQuery += "a.TABLE_NAME = '" & strTabla & "' AND "
                    ' Only columns with a non-empty description get a field. ORDER BY
                    ' ORDINAL_POSITION lays them out in the table's column order.
                    strQuery += "LEN(b.coldesc_descripcion) > 0 "
                    strQuery += "ORDER BY "
                    strQuery += "a.ORDINAL_POSITION"
                    cmmd.CommandText = strQuery

                    dtrReader = cmmd.ExecuteReader

                    While dtrReader.Read()
                        bCampoId = False
                        ' If several columns are flagged, strCampoId ends up as the last flagged
                        ' one in ordinal order.
                        If dtrReader.Item("coldesc_campo_id") Then
                            ' strCampoId is pasted unquoted as the key column name in
                            ' ObtieneInformacion and Guardar. It also decides which input those
                            ' methods treat as the key.
                            strCampoId = dtrReader.Item("COLUMN_NAME")
                            bCampoId = True
                        Else
                            bCampoId = False
                        End If

                        ' Agregamos el nombre del campo
                        lblCampo = New InputLabel
                        ' The label carries the description with a colon added, so a description
                        ' of Nombre shows as Nombre: at a fixed width of 120.
                        lblCampo.Text = dtrReader.Item("coldesc_descripcion") & ":"
                        lblCampo.Width = 120
                        ' Break None keeps the input on the same row as its label. The input's
                        ' Break Row then ends that row.
                        lblCampo.Break = BreakType.None
                        ipModulo.Items.Add(lblCampo)

                        ' An empty coldesc_query_listado gives a plain input chosen by DATA_TYPE,
                        ' and any other value makes the column a combo. A NULL in that column
                        ' cannot be converted by CStr and throws into the Catch.
                        If CStr(dtrReader.Item("coldesc_query_listado")).Length = 0 Then
                            ' Only numeric, tinyint, int, nvarchar, datetime and bit get an input.
                            ' Any other type leaves its label with nothing beside it.
                            Select Case dtrReader.Item("DATA_TYPE")

                                ' Entero
                                ' =================================================================================================
                                Case "numeric", "tinyint", "int"
                                    ' Integer-like columns get a narrow text box 100 wide. Their
                                    ' content stays plain text until Guardar sends it.
                                    txt = New InputTextBox
                                    ' Every control is named after its column. ObtieneInformacion
                                    ' and Guardar find controls by comparing Name with column
                                    ' names, so the two must stay equal.
                                    txt.Name = dtrReader.Item("COLUMN_NAME")
                                    ' coldesc_readonly and coldesc_password are applied to text
                                    ' boxes only. The date pickers, check boxes and combos created
                                    ' below do not read them.
                                    txt.ReadOnly = dtrReader.Item("coldesc_readonly")
                                    txt.Width = 100
                                    txt.Break = BreakType.Row
                                    txt.UseSystemPasswordChar = dtrReader.Item("coldesc_password")
                                    If bCampoId Then
                                        txt.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(txt)

                                ' Texto
                                ' =================================================================================================
                                Case "nvarchar"
                                    ' nvarchar columns get a wider text box, 300 wide, matching
                                    ' the width of the combos.
                                    txtNombre = New InputTextBox
                                    txtNombre.Name = dtrReader.Item("COLUMN_NAME")
                                    txtNombre.ReadOnly = dtrReader.Item("coldesc_readonly")
                                    txtNombre.Width = 300
                                    txtNombre.Break = BreakType.Row
                                    txtNombre.UseSystemPasswordChar = dtrReader.Item("coldesc_password")

                                    ' Llena el campo con los datos del usuario loggeado
                                    If strTabla <> "agencia_usuario" And dtrReader.Item("COLUMN_NAME") = "ageusr_email" Then
                                        ' The logged-in user's email is prefilled for ageusr_email
                                        ' in every table except agencia_usuario. NuevaCaptura
                                        ' applies the same rule.
                                        txtNombre.Text = modTELROVIK.strUsrEmail
                                    End If

                                    If bCampoId Then
                                        txtNombre.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(txtNombre)

                                ' Datetime
                                ' =================================================================================================
                                Case "datetime"
                                    dtp = New InputDatePicker
                                    dtp.Name = dtrReader.Item("COLUMN_NAME")
                                    dtp.Width = 120
                                    dtp.Break = BreakType.Row
                                    ' A new record starts at the current moment.
                                    ' ObtieneInformacion overwrites the value for an existing
                                    ' record.
                                    dtp.Value = Now
                                    If bCampoId Then
                                        dtp.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(dtp)

                                ' Bit
                                ' =================================================================================================
                                Case "bit"
                                    chk = New InputCheckBox
                                    chk.Name = dtrReader.Item("COLUMN_NAME")
                                    chk.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
                                    chk.Checked = False
                                    chk.Break = BreakType.Row
                                    If bCampoId Then
                                        chk.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(chk)
                            End Select
                        Else
                            ' Combo Box
                            ' =================================================================================================
                            cbo = New InputComboBox
                            ' The combo is named after its column too. Loading sets SelectedValue
                            ' from that column, and saving reads SelectedValue back for it.
                            cbo.Name = dtrReader.Item("COLUMN_NAME")
                            ' DropDownList lets the user pick from the bound list but not type a
                            ' value, so what is saved comes from the list's id column rather than
                            ' typed text.
                            cbo.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
                            cbo.Width = 300
                            cbo.Break = BreakType.Row
                            ipModulo.Items.Add(cbo)

                            ' Clearing the data source, items and text gives a blank combo even
                            ' when no list is bound below, as with the @ marker.
                            cbo.DataSource = Nothing
                            cbo.Items.Clear()
                            cbo.Text = ""

                            ' Carga el listado
                            '=========================================================================
                            If dtrReader.Item("coldesc_query_listado") <> "@" Then
                                Dim cnnCmb As SqlConnection
                                Dim cmmdCmb As SqlCommand
                                Dim adpCmb As SqlDataAdapter
                                Dim dtsCmb As DataSet

                                ' A second connection is opened because the column reader is still
                                ' open on cnn while the list loads.
                                cnnCmb = modTELROVIK.DbConn()
                                If Not cnnCmb Is Nothing Then
                                    cmmdCmb = New SqlCommand
                                    cmmdCmb.Connection = cnnCmb
                                    ' The listing query runs exactly as stored in
                                    ' columna_descripcion. It has to return columns named id and
                                    ' nombre, because those names are bound below; for instance
                                    ' SELECT code AS id, label AS nombre FROM t.
                                    cmmdCmb.CommandText = dtrReader.Item("coldesc_query_listado")

                                    adpCmb = New SqlDataAdapter
                                    adpCmb.SelectCommand = cmmdCmb
                                    dtsCmb = New DataSet
                                    ' Fill loads the rows into a DataSet table named Listado, and
                                    ' the binding below looks the table up by that name.
                                    adpCmb.Fill(dtsCmb, "Listado")
                                    cbo.ValueMember = "id"
                                    cbo.DisplayMember = "nombre"
                                    ' The members are set before the data source, so the list
                                    ' shows the nombre column while SelectedValue yields id.
                                    cbo.DataSource = dtsCmb.Tables("Listado")

                                    ' The DataSet is disconnected, so the combo keeps its list
                                    ' after this connection closes.
                                    cnnCmb.Close()
                                End If
                            End If

                        End If
                    End While
                    dtrReader.Close()
                End If

            Catch exc As Exception
                ' Algo paso ...
                MessageBox.Show("Ocurrió el siguiente error: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Any error above is reported. The form opens with whatever fields were added before
            ' it, and the connection is closed here either way.
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clears the inputs and both keys without touching the database, so the next Guardar inserts a
    ''' new row.
    ''' </summary>
    Private Sub tsbNuevo_Click(sender As Object, e As EventArgs) Handles tsbNuevo.Click
        NuevaCaptura()
    End Sub

    Private Sub tsbGuardar_Click(sender As Object, e As EventArgs) Handles tsbGuardar.Click
        ' Nothing is saved unless the user answers Yes.
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Guardar shows its own success or error message, so nothing more happens here after
            ' it returns.
            Guardar()
        End If
    End Sub

    ''' <summary>
    ''' Closing discards unsaved edits without a prompt.
    ''' </summary>
    Private Sub tsbCerrar_Click(sender As Object, e As EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Puts the form in new-record state. Load, the Nuevo button and both ObtieneInformacion
    ''' overloads call it, the overloads doing so before they fill in a row. It resets Clave and
    ''' ClaveStr but not ClavePais, and only the three input types handled below are changed.
    ''' </summary>
    Private Sub NuevaCaptura()
        Dim objeto As Object
        Dim txt As InputTextBox
        Dim dtp As InputDatePicker
        Dim chk As InputCheckBox

        ' Resetting both keys makes the next Guardar insert rather than update.
        Clave = 0
        ClaveStr = ""

        For Each objeto In ipModulo.Items
            ' Controls are told apart by type name, so a subclass of these input types would not
            ' match any case.
            Select Case objeto.GetType.Name
                ' The key box is emptied along with the other text boxes, so a new numeric record
                ' shows no key until Guardar writes the generated one back.
                Case "InputTextBox"
                    txt = objeto
                    If strTabla <> "agencia_usuario" And txt.Name = "ageusr_email" Then
                        txt.Text = modTELROVIK.strUsrEmail
                    Else
                        txt.Text = ""
                    End If
                Case "InputDatePicker"
                    dtp = objeto
                    ' Dates restart at the current moment, time of day included, although Guardar
                    ' writes only the date part.
                    dtp.Value = Now
                Case "InputCheckBox"
                    chk = objeto
                    ' New records start with every check box ticked, although DatosCatalogo
                    ' creates them unticked. Combo boxes are not reset and keep their last
                    ' selection.
                    chk.Checked = True
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Loads the record with numeric key dblId into the inputs. It relies on strTabla and
    ''' strCampoId from DatosCatalogo and on ClavePais. If no row is found, the form stays as
    ''' NuevaCaptura left it, but Clave is already set, so a later save becomes an UPDATE.
    ''' </summary>
    Private Sub ObtieneInformacion(dblId As Double)
        Dim cnn As SqlConnection
        Dim cmmd As SqlCommand
        Dim dtrReader As SqlDataReader
        Dim strQuery As String
        Dim iCampos As Integer
        Dim obj As Object
        Dim txt As InputTextBox
        Dim cbo As InputComboBox
        Dim dtp As InputDatePicker
        Dim chk As InputCheckBox

        ' NuevaCaptura clears the fields and sets Clave to 0, so the key can only be stored after
        ' it.
        NuevaCaptura()
        Clave = dblId

        cnn = modTELROVIK.DbConn()
        If Not cnn Is Nothing Then
            cmmd = New SqlCommand
            cmmd.Connection = cnn

            ' Rows are filtered on pais_id as well, so ClavePais must be set before the record is
            ' loaded.
            strQuery = "SELECT * FROM " & strTabla & " WHERE " & strCampoId & " = " & dblId & " AND pais_id = " & ClavePais
            ' Example: table T, key column k, dblId 7 and ClavePais 52 give SELECT * FROM T WHERE
            ' k = 7 AND pais_id = 52.
            cmmd.CommandText = strQuery

            Try
                dtrReader = cmmd.ExecuteReader

                iCampos = 0
                While dtrReader.Read()
                    ' Each column is offered to every control, and only the control whose Name
                    ' equals the column name takes the value. If more than one row matches, the
                    ' last row's values remain.
                    For iCampos = 0 To dtrReader.FieldCount - 1
                        ' The inner loop walks the whole panel for every column, so the work is
                        ' columns times controls. With 10 columns and 21 panel items, that is 210
                        ' checks per row.
                        For Each obj In ipModulo.Items
                            Select Case obj.GetType.Name
                                Case "InputTextBox"
                                    txt = obj
                                    If txt.Name = dtrReader.GetName(iCampos) And Not dtrReader.IsDBNull(iCampos) Then
                                        ' A NULL in a matched column is skipped, leaving the
                                        ' field as NuevaCaptura set it.
                                        txt.Text = dtrReader.Item(iCampos)
                                    End If
                                Case "InputComboBox"
                                    cbo = obj
                                    If cbo.Name = dtrReader.GetName(iCampos) Then
                                        ' The combo case has no IsDBNull test, so a NULL column
                                        ' value is handed to SelectedValue as DBNull.
                                        cbo.SelectedValue = dtrReader.Item(iCampos)
                                    End If
                                Case "InputDatePicker"
                                    dtp = obj
                                    If dtp.Name = dtrReader.GetName(iCampos) And Not dtrReader.IsDBNull(iCampos) Then
                                        dtp.Value = dtrReader.Item(iCampos)
                                    End If
                                Case "InputCheckBox"
                                    chk = obj
                                    If chk.Name = dtrReader.GetName(iCampos) And Not dtrReader.IsDBNull(iCampos) Then
                                        ' A bit column comes back as a Boolean and sets Checked
                                        ' directly.
                                        chk.Checked = dtrReader.Item(iCampos)
                                    End If
                            End Select
                        Next
                    Next
                End While
                dtrReader.Close()
            Catch excError As Exception
                ' On a read error the connection is closed here, because Exit Sub skips the Close
                ' below. The inputs keep whatever was filled before the error.
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & excError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same field-matching load as the numeric overload, but the row is selected by agency
    ''' and by a text key passed as a parameter. It also calls NuevaCaptura first and stores the key
    ''' in ClaveStr, so Guardar later updates that row.
    ''' </summary>
    Private Sub ObtieneInformacion(strId As String)
        Dim cnn As SqlConnection
        Dim cmmd As SqlCommand
        Dim dtrReader As SqlDataReader
        Dim strQuery As String
        Dim iCampos As Integer
        Dim obj As Object
        Dim txt As InputTextBox
        Dim cbo As InputComboBox
        Dim dtp As InputDatePicker
        Dim chk As InputCheckBox

        NuevaCaptura()
        ClaveStr = strId

        cnn = modTELROVIK.DbConn()
        If Not cnn Is Nothing Then
            cmmd = New SqlCommand
            cmmd.Connection = cnn

            ' Text keys are looked up within the agency in modTELROVIK.dblAgSel rather than by country.
            ' The key itself is passed as a parameter.
            strQuery = "SELECT * FROM " & strTabla & " WHERE agencia_id = " & modTELROVIK.dblAgSel & " AND " & strCampoId & " = @clave"
            cmmd.CommandText = strQuery
            ' AddWithValue takes its SQL type from the .NET String, so the key is sent as
            ' nvarchar.
            cmmd.Parameters.AddWithValue("@clave", ClaveStr)

            Try
                dtrReader = cmmd.ExecuteReader

                iCampos = 0
                While dtrReader.Read()
                    For iCampos = 0 To dtrReader.FieldCount - 1
                        For Each obj In ipModulo.Items
                            Select Case obj.GetType.Name
                                Case "InputTextBox"
                                    txt = obj
                                    If txt.Name = dtrReader.GetName(iCampos) And Not dtrReader.IsDBNull(iCampos) Then
                                        txt.Text = dtrReader.Item(iCampos)
                                    End If
                                Case "InputComboBox"
                                    cbo = obj
                                    If cbo.Name = dtrReader.GetName(iCampos) Then
                                        cbo.SelectedValue = dtrReader.Item(iCampos)
                                    End If
                                Case "InputDatePicker"
                                    dtp = obj
                                    If dtp.Name = dtrReader.GetName(iCampos) And Not dtrReader.IsDBNull(iCampos) Then
                                        dtp.Value = dtrReader.Item(iCampos)
                                    End If
                                Case "InputCheckBox"
                                    chk = obj
                                    If chk.Name = dtrReader.GetName(iCampos) And Not dtrReader.IsDBNull(iCampos) Then
                                        chk.Checked = dtrReader.Item(iCampos)
                                    End If
                            End Select
                        Next
                    Next
                End While
                dtrReader.Close()
            Catch excError As Exception
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & excError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            cnn.Close()
        End If
    End Sub

    ' Agrega el valor como parametro del comando y regresa su nombre
    Private Function AgregaParametro(cmmd As SqlCommand, valor As String) As String
        ' The name comes from the current parameter count, so names stay unique per command while
        ' parameters are added only here. Example: a command already holding @p0 and @p1 gets @p2
        ' next. Nothing is sent as an empty string, and every value goes as text, leaving the
        ' conversion to the server.
        Dim strNombre As String = "@p" & cmmd.Parameters.Count
        cmmd.Parameters.AddWithValue(strNombre, If(valor, ""))
        ' The caller pastes the returned name where the value belongs, for example building n =
        ' @p3 in a SET list. The value itself travels in cmmd.Parameters.
        Return strNombre
    End Function

    ''' <summary>
    ''' Writes the inputs back to strTabla inside one transaction, along one of four paths: numeric
    ''' or text key, each with an INSERT when the key is empty and an UPDATE otherwise. Column names
    ''' and types come from information_schema and columna_descripcion, and the key column from
    ''' strCampoId. Values come from the input whose Name matches the column. A failed statement
    ''' rolls back and shows the error; success commits and shows a confirmation.
    ''' </summary>
    Private Sub Guardar()
        Dim cnn As SqlConnection
        Dim cmmd As SqlCommand
        Dim dtrReader As SqlDataReader
        Dim strQuery As String = ""
        Dim strColumnas As String = ""
        Dim strValores As String = ""
        Dim trans As SqlClient.SqlTransaction
        Dim i As Integer
        Dim objeto As Object
        Dim txt As InputTextBox
        Dim cbo As InputComboBox
        Dim dtp As InputDatePicker
        Dim chk As InputCheckBox
        Dim bCampoId As Boolean = False
        ' Taken before the pais_id combo can change ClavePais. The numeric UPDATE uses it to find
        ' the row, and its failure handler puts it back.
        Dim dblPaisOriginal As Double = ClavePais

        ' If DbConn returns Nothing, the method does nothing and shows no message.
        cnn = modTELROVIK.DbConn()
        If Not cnn Is Nothing Then
            ' Every statement below, including the key and type lookups, runs in this transaction.
            ' Each Catch rolls back and closes the connection before leaving.
            trans = cnn.BeginTransaction
            ' One command serves every statement in the save. Parameters added by AgregaParametro
            ' stay on it across the type lookups and into the final INSERT or UPDATE, which is why
            ' their names keep counting up.
            cmmd = New SqlCommand
            cmmd.Connection = cnn
            cmmd.Transaction = trans

            ' Obtenemos el pais seleccionado
            For Each objeto In ipModulo.Items
                ' ClavePais is taken from the pais_id combo before anything else, because the
                ' new-key query uses it. Without such a combo it keeps
                ' the value the caller set. A combo with no selection gives Nothing, which becomes
                ' 0.
                If objeto.GetType.Name = "InputComboBox" Then
                    cbo = objeto
                    If cbo.Name = "pais_id" Then
                        ' SelectedValue is an Object converted to Double here, so a list id of 52
                        ' makes ClavePais 52.
                        ClavePais = cbo.SelectedValue
                        Exit For
                    End If
                End If
            Next


            If bClaveNumerica Then
                If Clave = 0 Then   ' Es un registro nuevo ...

                    ' Obtenemos la nueva clave
                    strQuery = "SELECT ISNULL(MAX(" & strCampoId & "), 0) + 1 FROM " & strTabla & " WHERE pais_id = " & ClavePais
                    ' The new key is MAX+1 within the same pais_id, read inside the transaction.
                    ' Example: ids 1, 2 and 5 for that country give 6; no rows give ISNULL(NULL,
                    ' 0) + 1 = 1.
                    cmmd.CommandText = strQuery
                    Try
                        ' The scalar result is converted to Double for Clave, and the INSERT below
                        ' writes this same value into the key column.
                        Clave = cmmd.ExecuteScalar
                    Catch excError As Exception
                        trans.Rollback()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & excError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Obtenemos los datos de la tabla
                    '=================================================================
                    strQuery = "SELECT "
                    strQuery += "a.COLUMN_NAME"
                    strQuery += ",a.DATA_TYPE"
                    strQuery += ",a.CHARACTER_MAXIMUM_LENGTH"
                    strQuery += ",a.NUMERIC_PRECISION"
                    strQuery += ",a.NUMERIC_SCALE"
                    strQuery += ",b.coldesc_descripcion"
                    strQuery += ",b.coldesc_query_listado"
                    strQuery += ",b.coldesc_campo_id"
                    strQuery += ",b.coldesc_readonly "
                    strQuery += "FROM "
                    strQuery += "information_schema.columns a,"
                    strQuery += "dbo.columna_descripcion b "
                    strQuery += "WHERE "
                    strQuery += "a.TABLE_NAME = b.coldesc_tabla AND "
                    strQuery += "a.COLUMN_NAME = b.coldesc_nombre AND "
                    ' There is no LEN(coldesc_descripcion) > 0 filter here, unlike the query that
                    ' builds the form. Described columns that got no control are therefore listed
                    ' too.
                    strQuery += "a.TABLE_NAME = '" & strTabla & "' "
                    strQuery += "ORDER BY "
                    strQuery += "a.ORDINAL_POSITION"
                    cmmd.CommandText = strQuery

                    ' The columns are read in ordinal order, and the VALUES list is built in that
                    ' same order, so each value lines up with its name.
                    dtrReader = cmmd.ExecuteReader

                    ' Each row adds one column name and one value. A described column with no control
                    ' of a handled type adds no value, and its name is taken back out of the list.
                    While dtrReader.Read()
                        ' Snapshots taken before this column is added. Example: after columns a,b
                        ' and values 5,@p0, a column c with no usable input leaves the values
                        ' unchanged. The names then go back to a,b, and the two lists keep the
                        ' same length.
                        Dim strColumnasPrev As String = strColumnas
                        Dim strValoresPrev As String = strValores
                        If strColumnas.Length = 0 Then
                            strColumnas = dtrReader.Item("COLUMN_NAME")
                        Else
                            strColumnas += "," & dtrReader.Item("COLUMN_NAME")
                        End If

                        ' agencia_id always takes modTELROVIK.dblAgSel, never a value from the form.
                        If dtrReader.Item("COLUMN_NAME") = "agencia_id" Then
                            If strValores.Length = 0 Then
                                ' The Double is concatenated as text: an agency of 3 adds 3 to the
                                ' list, unquoted, whatever the column type.
                                strValores = modTELROVIK.dblAgSel
                            Else
                                strValores += "," & modTELROVIK.dblAgSel
                            End If
                        Else

                            ' Llena los valores del insert
                            For Each objeto In ipModulo.Items
                                ' For each column the whole panel is scanned, and only controls
                                ' whose Name equals COLUMN_NAME contribute a value.
                                Select Case objeto.GetType.Name
                                    Case "InputTextBox"
                                        txt = objeto
                                        ' The ID value is appended when the ID column itself is read,
                                        ' and it is quoted by that column's DATA_TYPE.
                                        If txt.Name = strCampoId And txt.Name = dtrReader.Item("COLUMN_NAME") And Not bCampoId Then      ' Es el campo ID
                                            bCampoId = True
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        ' In this branch Clave is the MAX+1 just computed,
                                                        ' not the text typed in the ID box.
                                                        strValores = Clave
                                                    Case "nvarchar"
                                                        strValores = "'" & Clave & "'"
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores += "," & Clave
                                                    Case "nvarchar"
                                                        strValores += ",'" & Clave & "'"
                                                End Select
                                            End If
                                        ElseIf txt.Name = dtrReader.Item("COLUMN_NAME") And txt.Name <> strCampoId Then
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = AgregaParametro(cmmd, txt.Text)
                                                    Case "nvarchar"
                                                        strValores = AgregaParametro(cmmd, txt.Text)
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores += "," & AgregaParametro(cmmd, txt.Text)
                                                    Case "nvarchar"
                                                        strValores += "," & AgregaParametro(cmmd, txt.Text)
                                                End Select
                                            End If
                                        End If

                                    Case "InputComboBox"
                                        cbo = objeto
                                        If cbo.Name = dtrReader.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        ' Combo values are written as literals, bare for
                                                        ' numeric columns and in single quotes for nvarchar,
                                                        ' so a selected id of 7 adds 7 or '7'.
                                                        strValores = cbo.SelectedValue
                                                    Case "nvarchar"
                                                        strValores = "'" & cbo.SelectedValue & "'"
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores += "," & cbo.SelectedValue
                                                    Case "nvarchar"
                                                        strValores += ",'" & cbo.SelectedValue & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputDatePicker"
                                        dtp = objeto
                                        If dtp.Name = dtrReader.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "datetime"
                                                        ' yyyyMMdd keeps only the date and drops the
                                                        ' picker's time of day. SQL Server reads this
                                                        ' eight-digit form the same way under any language
                                                        ' or date-format setting.
                                                        strValores = "'" & Format(dtp.Value, "yyyyMMdd") & "'"
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "datetime"
                                                        strValores += ",'" & Format(dtp.Value, "yyyyMMdd") & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputCheckBox"
                                        chk = objeto
                                        If chk.Name = dtrReader.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "bit"
                                                        If chk.Checked Then
                                                            ' A bit column takes 1 or 0 from Checked.
                                                            strValores = "1"
                                                        Else
                                                            strValores = "0"
                                                        End If
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "bit"
                                                        If chk.Checked Then
                                                            strValores += ",1"
                                                        Else
                                                            strValores += ",0"
                                                        End If
                                                End Select
                                            End If
                                        End If
                                End Select

                            Next
                        End If
                        If strValores = strValoresPrev Then
                            strColumnas = strColumnasPrev
                        End If

                    End While
                    ' Closing the reader frees the command for the INSERT that reuses it below.
                    dtrReader.Close()

                    ' The target uses a fixed database and schema name, with strTabla in brackets.
                    ' Example result: INSERT INTO
                    ' [corponline].[dbo].[T](k,agencia_id,n)VALUES(6,3,@p0), with @p0 carried by
                    ' the command.
                    strQuery = "INSERT INTO [corponline].[dbo].[" & strTabla & "]"
                    strQuery += "("
                    strQuery += strColumnas & ")"
                    strQuery += "VALUES("
                    strQuery += strValores & ")"
                    cmmd.CommandText = strQuery
                    Try
                        ' ExecuteScalar runs the INSERT within the transaction, and a constraint
                        ' or conversion error lands in the Catch.
                        cmmd.ExecuteScalar()
                    Catch excError As Exception
                        ' Clave goes back to 0, so a retry computes a fresh key and inserts again.
                        Clave = 0
                        trans.Rollback()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & excError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    i = 0
                    For Each objeto In ipModulo.Items
                        Select Case objeto.GetType.Name
                            Case "InputTextBox"
                                txt = objeto
                                ' Shows the generated key in the ID box. Exit For stops at the
                                ' first match.
                                If txt.Name = strCampoId Then
                                    ' Clave converts to text, so key 6 shows as 6 in the box.
                                    txt.Text = Clave
                                    Exit For
                                End If
                        End Select
                    Next
                Else    ' Actualiza
                    ' The SET list is built from the controls in panel order, not from a column
                    ' query, and each control's column type is looked up separately.
                    strQuery = "UPDATE [corponline].[dbo].[" & strTabla & "] "
                    strQuery += "SET "
                    ' i counts the controls that take part, so the first assignment is written
                    ' without a leading comma.
                    i = 0
                    For Each objeto In ipModulo.Items
                        Select Case objeto.GetType.Name
                            Case "InputTextBox"
                                txt = objeto
                                ' The ID control is skipped, so an UPDATE never changes the key.
                                If txt.Name <> strCampoId Then
                                    ' i counts every control that reaches this point, including
                                    ' those whose type matches no case below. The comma logic
                                    ' expects the first control visited to add an assignment. If
                                    ' it adds none, the next item begins with a comma.
                                    i += 1
                                    Dim strTipo As String

                                    strTipo = ""
                                    strTipo = "SELECT "
                                    strTipo += "a.DATA_TYPE "
                                    strTipo += "FROM "
                                    strTipo += "information_schema.columns a,"
                                    strTipo += "dbo.columna_descripcion b "
                                    strTipo += "WHERE "
                                    strTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    ' The lookup matches on column name and table name but not on
                                    ' coldesc_tabla, so a description row for the same column name
                                    ' in any table satisfies it.
                                    strTipo += "a.COLUMN_NAME = '" & txt.Name & "'"
                                    cmmd.CommandText = strTipo
                                    ' The type lookup reuses the transaction's command, so the
                                    ' parameters added so far stay attached and are ignored by
                                    ' this query. ExecuteScalar returns the DATA_TYPE of the first
                                    ' matching row. If the column has no description row it
                                    ' returns Nothing, no case matches, and the field is skipped.
                                    Dim strDataType As String = cmmd.ExecuteScalar

                                    Select Case strDataType
                                        ' Numeric, tinyint, int and nvarchar text fields are
                                        ' written, the same types the INSERT accepts.
                                        Case "numeric", "tinyint", "int"
                                            If i = 1 Then
                                                ' Example: with @p0 and @p1 already on the command,
                                                ' a first text box n adds n = @p2.
                                                strQuery += txt.Name & " = " & AgregaParametro(cmmd, txt.Text)
                                            Else
                                                strQuery += "," & txt.Name & " = " & AgregaParametro(cmmd, txt.Text)
                                            End If
                                        Case "nvarchar"
                                            If i = 1 Then
                                                strQuery += txt.Name & " = " & AgregaParametro(cmmd, txt.Text)
                                            Else
                                                strQuery += "," & txt.Name & " = " & AgregaParametro(cmmd, txt.Text)
                                            End If
                                    End Select

                                End If

                            Case "InputComboBox"
                                cbo = objeto
                                ' A combo named like the key column is left out of the SET list,
                                ' the same way as the key text box.
                                If cbo.Name <> strCampoId Then
                                    Dim strTipo As String
                                    i += 1

                                    strTipo = ""
                                    strTipo = "SELECT "
                                    strTipo += "a.DATA_TYPE "
                                    strTipo += "FROM "
                                    strTipo += "information_schema.columns a,"
                                    strTipo += "dbo.columna_descripcion b "
                                    strTipo += "WHERE "
                                    strTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipo += "a.COLUMN_NAME = '" & cbo.Name & "'"
                                    cmmd.CommandText = strTipo
                                    Dim strDataType As String = cmmd.ExecuteScalar

                                    Select Case strDataType
                                        Case "numeric", "tinyint", "int"
                                            If i = 1 Then
                                                ' Combo values go into the statement as literals,
                                                ' quoted only for nvarchar.
                                                strQuery += cbo.Name & " = " & cbo.SelectedValue
                                            Else
                                                strQuery += "," & cbo.Name & " = " & cbo.SelectedValue
                                            End If
                                        Case "nvarchar"
                                            If i = 1 Then
                                                strQuery += cbo.Name & " = '" & cbo.SelectedValue & "'"
                                            Else
                                                strQuery += "," & cbo.Name & " = '" & cbo.SelectedValue & "'"
                                            End If
                                    End Select
                                End If

                            ' Date pickers are typed the same way, and a match on a column that is
                            ' not datetime adds no assignment.
                            Case "InputDatePicker"
                                dtp = objeto
                                If dtp.Name <> strCampoId Then
                                    Dim strTipo As String
                                    i += 1

                                    strTipo = ""
                                    strTipo = "SELECT "
                                    strTipo += "a.DATA_TYPE "
                                    strTipo += "FROM "
                                    strTipo += "information_schema.columns a,"
                                    strTipo += "dbo.columna_descripcion b "
                                    strTipo += "WHERE "
                                    strTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipo += "a.COLUMN_NAME = '" & dtp.Name & "'"
                                    cmmd.CommandText = strTipo
                                    Dim strDataType As String = cmmd.ExecuteScalar

                                    Select Case strDataType
                                        Case "datetime"
                                            If i = 1 Then
                                                ' Dates are written as a yyyyMMdd literal, so the
                                                ' time of day is dropped on update just as on
                                                ' insert.
                                                strQuery += dtp.Name & " = '" & Format(dtp.Value, "yyyyMMdd") & "'"
                                            Else
                                                strQuery += "," & dtp.Name & " = '" & Format(dtp.Value, "yyyyMMdd") & "'"
                                            End If
                                    End Select
                                End If

                            Case "InputCheckBox"
                                chk = objeto
                                If chk.Name <> strCampoId Then
                                    Dim strTipo As String
                                    i += 1

                                    strTipo = ""
                                    strTipo = "SELECT "
                                    strTipo += "a.DATA_TYPE "
                                    strTipo += "FROM "
                                    strTipo += "information_schema.columns a,"
                                    strTipo += "dbo.columna_descripcion b "
                                    strTipo += "WHERE "
                                    strTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipo += "a.COLUMN_NAME = '" & chk.Name & "'"
                                    cmmd.CommandText = strTipo
                                    Dim strDataType As String = cmmd.ExecuteScalar

                                    Select Case strDataType
                                        Case "bit"
                                            If i = 1 Then
                                                ' Check boxes write 1 or 0 as literals.
                                                If chk.Checked Then
                                                    strQuery += chk.Name & " = 1"
                                                Else
                                                    strQuery += chk.Name & " = 0"
                                                End If
                                            Else
                                                If chk.Checked Then
                                                    strQuery += "," & chk.Name & " = 1"
                                                Else
                                                    strQuery += "," & chk.Name & " = 0"
                                                End If
                                            End If
                                    End Select
                                End If
                        End Select
                    Next

                    ' Example: key column k, Clave 7 and original country 52 end the statement
                    ' with WHERE k = 7 AND pais_id = 52.
                    strQuery += " WHERE "
                    ' The row is matched by the country it had before this save, so a change of
                    ' country in the combo updates this record rather than another one.
                    strQuery += strCampoId & " = " & Clave & " AND "
                    strQuery += "pais_id = " & dblPaisOriginal
                    cmmd.CommandText = strQuery

                    Try
                        ' An UPDATE that matches no row raises no error, so the save is still
                        ' reported as successful.
                        cmmd.ExecuteScalar()
                    Catch excError As Exception
                        ' ClavePais goes back to the value it had before the combo was read, so
                        ' the next attempt still finds the row by its old country.
                        ClavePais = dblPaisOriginal
                        trans.Rollback()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & excError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If

                ' Commit
                ' =============================================================================
                trans.Commit()
                cnn.Close()

                MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else    ' No es clave numerica

                ' In text-key mode an empty ClaveStr means insert. No key is generated; the key is
                ' whatever the user typed in the ID box.
                If ClaveStr.Length = 0 Then
                    ' Obtenemos los datos de la tabla
                    '=================================================================
                    strQuery = "SELECT "
                    strQuery += "a.COLUMN_NAME"
                    strQuery += ",a.DATA_TYPE"
                    strQuery += ",a.CHARACTER_MAXIMUM_LENGTH"
                    strQuery += ",a.NUMERIC_PRECISION"
                    strQuery += ",a.NUMERIC_SCALE"
                    strQuery += ",b.coldesc_descripcion"
                    strQuery += ",b.coldesc_query_listado"
                    strQuery += ",b.coldesc_campo_id"
                    strQuery += ",b.coldesc_readonly "
                    strQuery += "FROM "
                    strQuery += "information_schema.columns a,"
                    strQuery += "dbo.columna_descripcion b "
                    strQuery += "WHERE "
                    ' As in the numeric branch, rows are matched on table and column name.
                    strQuery += "a.TABLE_NAME = b.coldesc_tabla AND "
                    strQuery += "a.COLUMN_NAME = b.coldesc_nombre AND "
                    ' This is the same column list as the numeric insert, again without the
                    ' description filter.
                    strQuery += "a.TABLE_NAME = '" & strTabla & "' "
                    strQuery += "ORDER BY "
                    strQuery += "a.ORDINAL_POSITION"
                    cmmd.CommandText = strQuery

                    dtrReader = cmmd.ExecuteReader

                    ' Each row follows the same snapshot rule as the numeric insert, so a column
                    ' without a usable input is dropped from the column list.
                    While dtrReader.Read()
                        Dim strColumnasPrev As String = strColumnas
                        Dim strValoresPrev As String = strValores
                        If strColumnas.Length = 0 Then
                            strColumnas = dtrReader.Item("COLUMN_NAME")
                        Else
                            strColumnas += "," & dtrReader.Item("COLUMN_NAME")
                        End If

                        If dtrReader.Item("COLUMN_NAME") = "agencia_id" Then
                            If strValores.Length = 0 Then
                                strValores = modTELROVIK.dblAgSel
                            Else
                                strValores += "," & modTELROVIK.dblAgSel
                            End If
                        Else
                            ' Llena los valores del insert
                            For Each objeto In ipModulo.Items
                                Select Case objeto.GetType.Name
                                    Case "InputTextBox"
                                        txt = objeto
                                        ' The ID value is added when the ID column itself is read. An
                                        ' nvarchar key takes the typed text as a parameter.
                                        If txt.Name = strCampoId And txt.Name = dtrReader.Item("COLUMN_NAME") And Not bCampoId Then
                                            ' Es el campo ID
                                            bCampoId = True
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        ' A numeric ID column takes Clave. An nvarchar one
                                                        ' takes the typed key as a parameter.
                                                        strValores = Clave
                                                    Case "nvarchar"
                                                        strValores = AgregaParametro(cmmd, txt.Text)
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores += "," & Clave
                                                    Case "nvarchar"
                                                        strValores += "," & AgregaParametro(cmmd, txt.Text)
                                                End Select
                                            End If
                                        ElseIf txt.Name = dtrReader.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = AgregaParametro(cmmd, txt.Text)
                                                    Case "nvarchar"
                                                        strValores = AgregaParametro(cmmd, txt.Text)
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores += "," & AgregaParametro(cmmd, txt.Text)
                                                    Case "nvarchar"
                                                        strValores += "," & AgregaParametro(cmmd, txt.Text)
                                                End Select
                                            End If
                                        End If

                                    Case "InputComboBox"
                                        cbo = objeto
                                        If cbo.Name = dtrReader.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = cbo.SelectedValue
                                                    Case "nvarchar"
                                                        strValores = "'" & cbo.SelectedValue & "'"
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores += "," & cbo.SelectedValue
                                                    Case "nvarchar"
                                                        strValores += ",'" & cbo.SelectedValue & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputDatePicker"
                                        dtp = objeto
                                        If dtp.Name = dtrReader.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "datetime"
                                                        strValores = "'" & Format(dtp.Value, "yyyyMMdd") & "'"
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "datetime"
                                                        strValores += ",'" & Format(dtp.Value, "yyyyMMdd") & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputCheckBox"
                                        chk = objeto
                                        If chk.Name = dtrReader.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "bit"
                                                        If chk.Checked Then
                                                            strValores = "1"
                                                        Else
                                                            strValores = "0"
                                                        End If
                                                End Select
                                            Else
                                                Select Case dtrReader.Item("DATA_TYPE")
                                                    Case "bit"
                                                        If chk.Checked Then
                                                            strValores += ",1"
                                                        Else
                                                            strValores += ",0"
                                                        End If
                                                End Select
                                            End If
                                        End If
                                End Select
                            Next
                        End If
                        If strValores = strValoresPrev Then
                            strColumnas = strColumnasPrev
                        End If

                    End While
                    dtrReader.Close()

                    ' Example: an nvarchar key column k, then agencia_id and n, give INSERT INTO
                    ' [corponline].[dbo].[T](k,agencia_id,n)VALUES(@p0,3,@p1).
                    strQuery = "INSERT INTO [corponline].[dbo].[" & strTabla & "]"
                    strQuery += "("
                    strQuery += strColumnas & ")"
                    strQuery += "VALUES("
                    strQuery += strValores & ")"
                    cmmd.CommandText = strQuery
                    Try
                        cmmd.ExecuteScalar()
                    Catch excError As Exception
                        ' ClaveStr is still empty at this point, so a retry also takes the insert
                        ' path.
                        Clave = 0
                        trans.Rollback()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & excError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    i = 0
                    For Each objeto In ipModulo.Items
                        Select Case objeto.GetType.Name
                            Case "InputTextBox"
                                txt = objeto
                                If txt.Name = strCampoId Then
                                    ' ClaveStr now holds the key just inserted, so the next save
                                    ' from this form updates the row with that key and agencia_id.
                                    ClaveStr = txt.Text
                                    Exit For
                                End If
                        End Select
                    Next
                Else    ' Actualiza
                    ' Builds the SET list the same way as the numeric update; only the WHERE
                    ' clause differs.
                    strQuery = "UPDATE [corponline].[dbo].[" & strTabla & "] "
                    strQuery += "SET "
                    i = 0
                    For Each objeto In ipModulo.Items
                        Select Case objeto.GetType.Name
                            Case "InputTextBox"
                                txt = objeto
                                If txt.Name <> strCampoId Then
                                    Dim strTipo As String
                                    i += 1

                                    strTipo = ""
                                    strTipo = "SELECT "
                                    strTipo += "a.DATA_TYPE "
                                    strTipo += "FROM "
                                    strTipo += "information_schema.columns a,"
                                    strTipo += "dbo.columna_descripcion b "
                                    strTipo += "WHERE "
                                    strTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipo += "a.COLUMN_NAME = '" & txt.Name & "'"
                                    cmmd.CommandText = strTipo
                                    Dim strDataType As String = cmmd.ExecuteScalar

                                    Select Case strDataType
                                        Case "numeric", "tinyint", "int"
                                            If i = 1 Then
                                                strQuery += txt.Name & " = " & AgregaParametro(cmmd, txt.Text)
                                            Else
                                                strQuery += "," & txt.Name & " = " & AgregaParametro(cmmd, txt.Text)
                                            End If
                                        Case "nvarchar"
                                            If i = 1 Then
                                                strQuery += txt.Name & " = " & AgregaParametro(cmmd, txt.Text)
                                            Else
                                                strQuery += "," & txt.Name & " = " & AgregaParametro(cmmd, txt.Text)
                                            End If
                                    End Select
                                End If

                            Case "InputComboBox"
                                cbo = objeto
                                If cbo.Name <> strCampoId Then
                                    Dim strTipo As String
                                    i += 1

                                    strTipo = ""
                                    strTipo = "SELECT "
                                    strTipo += "a.DATA_TYPE "
                                    strTipo += "FROM "
                                    strTipo += "information_schema.columns a,"
                                    strTipo += "dbo.columna_descripcion b "
                                    strTipo += "WHERE "
                                    strTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipo += "a.COLUMN_NAME = '" & cbo.Name & "'"
                                    cmmd.CommandText = strTipo
                                    Dim strDataType As String = cmmd.ExecuteScalar

                                    Select Case strDataType
                                        Case "numeric", "tinyint", "int"
                                            If i = 1 Then
                                                strQuery += cbo.Name & " = " & cbo.SelectedValue
                                            Else
                                                strQuery += "," & cbo.Name & " = " & cbo.SelectedValue
                                            End If
                                        Case "nvarchar"
                                            If i = 1 Then
                                                strQuery += cbo.Name & " = '" & cbo.SelectedValue & "'"
                                            Else
                                                strQuery += "," & cbo.Name & " = '" & cbo.SelectedValue & "'"
                                            End If
                                    End Select
                                End If

                            Case "InputDatePicker"
                                dtp = objeto
                                If dtp.Name <> strCampoId Then
                                    Dim strTipo As String
                                    i += 1

                                    strTipo = ""
                                    strTipo = "SELECT "
                                    strTipo += "a.DATA_TYPE "
                                    strTipo += "FROM "
                                    strTipo += "information_schema.columns a,"
                                    strTipo += "dbo.columna_descripcion b "
                                    strTipo += "WHERE "
                                    strTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipo += "a.COLUMN_NAME = '" & dtp.Name & "'"
                                    cmmd.CommandText = strTipo
                                    Dim strDataType As String = cmmd.ExecuteScalar

                                    Select Case strDataType
                                        Case "datetime"
                                            If i = 1 Then
                                                strQuery += dtp.Name & " = '" & Format(dtp.Value, "yyyyMMdd") & "'"
                                            Else
                                                strQuery += "," & dtp.Name & " = '" & Format(dtp.Value, "yyyyMMdd") & "'"
                                            End If
                                    End Select
                                End If

                            Case "InputCheckBox"
                                chk = objeto
                                If chk.Name <> strCampoId Then
                                    Dim strTipo As String
                                    i += 1

                                    strTipo = ""
                                    strTipo = "SELECT "
                                    strTipo += "a.DATA_TYPE "
                                    strTipo += "FROM "
                                    strTipo += "information_schema.columns a,"
                                    strTipo += "dbo.columna_descripcion b "
                                    strTipo += "WHERE "
                                    strTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipo += "a.COLUMN_NAME = '" & chk.Name & "'"
                                    cmmd.CommandText = strTipo
                                    Dim strDataType As String = cmmd.ExecuteScalar

                                    Select Case strDataType
                                        Case "bit"
                                            If i = 1 Then
                                                If chk.Checked Then
                                                    strQuery += chk.Name & " = 1"
                                                Else
                                                    strQuery += chk.Name & " = 0"
                                                End If
                                            Else
                                                If chk.Checked Then
                                                    strQuery += "," & chk.Name & " = 1"
                                                Else
                                                    strQuery += "," & chk.Name & " = 0"
                                                End If
                                            End If

                                    End Select
                                End If
                        End Select
                    Next

                    strQuery += " WHERE "
                    ' The row is matched by agency and by ClaveStr, the key the record was loaded
                    ' with. The ID box is left out of the SET list, so an edit there has no
                    ' effect.
                    strQuery += "agencia_id = " & modTELROVIK.dblAgSel & " AND "
                    ' Example: with @p0 to @p3 used in the SET list, the key becomes @p4, and the
                    ' statement ends WHERE agencia_id = 3 AND k = @p4.
                    strQuery += strCampoId & " = " & AgregaParametro(cmmd, ClaveStr)
                    cmmd.CommandText = strQuery

                    Try
                        ' Runs the UPDATE inside the transaction. ClaveStr is left unchanged
                        ' whether it succeeds or fails.
                        cmmd.ExecuteScalar()
                    Catch excError As Exception
                        trans.Rollback()
                        cnn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & excError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If

                ' Commit
                ' =============================================================================
                trans.Commit()
                cnn.Close()

                MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End If
    End Sub

End Class
