' Builds a generic edit form for one catalogue table at run time and writes it back. On load,
' DatosCatalogo reads the catalogue row chosen by CatId for captions, target table and key mode,
' then adds a label and an input control named after each described column to the panel ipModulo.
' ObtieneInformacion and NuevaCaptura fill or blank those controls by name, and Guardar walks the
' same controls to build an INSERT or UPDATE inside one transaction. strTabla, strCampoId and
' bClaveNumerica are set only during that build, so every later routine depends on it having run
' first.
Imports C1.Win.C1InputPanel
Imports System.Data
Imports System.Data.SqlClient
Public Class frmCiudadesEdit
    ''' <summary>
    ''' Catalogue entry whose producto_catalogo row supplies the captions, the target table and the
    ''' key mode; it is read once, during Load.
    ''' </summary>
    Private dblCatId As Double = 0
    ''' <summary>
    ''' Numeric key of the record being edited. Zero means a new record: Load shows a blank form and
    ''' Guardar inserts. Any other value makes Load fetch that record and Guardar update it.
    ''' </summary>
    Private dblClave As Double = 0
    ''' <summary>
    ''' Country value that, together with the key and the state, picks the record on load and on a
    ''' numeric-key update. Guardar replaces it with the pais_id combo selection, and new numeric
    ''' keys are counted per country and state.
    ''' </summary>
    Private dblClavePais As Double = 0
    ''' <summary>
    ''' State counterpart of dblClavePais, taken from the edo_id combo. A failed numeric update puts
    ''' both back to the values held before the save.
    ''' </summary>
    Private dblClaveEstado As Double = 0
    ''' <summary>
    ''' String key used in place of dblClave when the catalogue marks the key as non-numeric. An
    ''' empty string means a new record, in the same way zero does for the numeric key.
    ''' </summary>
    Private strClave As String = ""

    ''' <summary>
    ''' Target table name from the catalogue row. It stays empty until DatosCatalogo runs, and an
    ''' empty value means no input controls are built at all.
    ''' </summary>
    Private strTabla As String = ""
    ''' <summary>
    ''' Column flagged by coldesc_campo_id as the record key. Every query that selects, numbers or
    ''' updates a record names it as the key column; if several columns carry the flag, the last one
    ''' read wins.
    ''' </summary>
    Private strCampoId As String = ""
    ''' <summary>
    ''' Chooses between the numeric and the string key paths in Load and Guardar. It starts True and
    ''' is overwritten from productocat_clave_numerica, so it only means something after
    ''' DatosCatalogo has run.
    ''' </summary>
    Private bClaveNumerica As Boolean = True

    ''' <summary>
    ''' Must be set before the form is shown, because Load reads it to find the catalogue row. With
    ''' no matching row the designer captions stay, the table name stays empty and only the group
    ''' header appears on the panel.
    ''' </summary>
    Public Property CatId As Double
        Get
            Return dblCatId
        End Get
        Set(value As Double)
            dblCatId = value
        End Set
    End Property
    ''' <summary>
    ''' The caller sets this before showing the form to open an existing record. Guardar writes the
    ''' generated key here after an insert, so a second save of the same form becomes an update.
    ''' </summary>
    Public Property Clave As Double
        Get
            Return dblClave
        End Get
        Set(value As Double)
            dblClave = value
        End Set
    End Property
    ''' <summary>
    ''' ObtieneInformacion uses it in its WHERE clause, so the caller must set it together with
    ''' Clave to open a record. Guardar overwrites it with the pais_id combo selection.
    ''' </summary>
    Public Property ClavePais As Double
        Get
            Return dblClavePais
        End Get
        Set(value As Double)
            dblClavePais = value
        End Set
    End Property
    ''' <summary>
    ''' Used in the same places as ClavePais and overwritten by Guardar from the edo_id combo
    ''' selection.
    ''' </summary>
    Public Property ClaveEstado As Double
        Get
            Return dblClaveEstado
        End Get
        Set(value As Double)
            dblClaveEstado = value
        End Set
    End Property
    ''' <summary>
    ''' Key for tables whose catalogue row marks the key as non-numeric. Guardar fills it from the
    ''' key text box after an insert and matches on it, along with the agencia value, when updating.
    ''' </summary>
    Public Property ClaveStr As String
        Get
            Return strClave
        End Get
        Set(value As String)
            strClave = value
        End Set
    End Property

    ''' <summary>
    ''' Runs under a wait cursor that is put back at the end; the routines called here catch their
    ''' own database errors and report them in a message box.
    ''' </summary>
    Private Sub frmEstadosEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        ' The build has to come first: it supplies the table, the key column and the key mode, and
        ' creates the controls that the load and reset routines later look up by name.
        DatosCatalogo()

        ' The key mode decides which key is tested. For example, with a numeric catalogue and
        ' Clave = 12 record 12 is loaded, while Clave = 0 blanks the form for a new entry; the
        ' string mode does the same with ClaveStr empty or not.
        If bClaveNumerica Then
            If Clave <> 0 Then
                ObtieneInformacion(Clave)
            Else
                NuevaCaptura()
            End If
        Else
            If ClaveStr.Length > 0 Then
                ObtieneInformacion(ClaveStr)
            Else
                NuevaCaptura()
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DatosCatalogo()
        Dim oConn As SqlConnection = DbConn()
        If Not (oConn Is Nothing) Then
            Dim oCmd As New SqlCommand
            oCmd.Connection = oConn

            Dim oDR As SqlDataReader
            Dim strQuery As String = ""
            ' The catalogue row is chosen by product, language and CatId. The product and language
            ' values come from outside this class and are joined into the text as numbers.
            strQuery = "SELECT * FROM producto_catalogo "
            strQuery += "WHERE "
            strQuery += "producto_id = " & dblProducto & " AND "
            strQuery += "idioma_id = " & dblIdiomaSel & " AND "
            strQuery += "productocat_id = " & CatId
            oCmd.CommandText = strQuery
            ' Any exception while reading the catalogue or building the controls ends the build
            ' here with a message. The controls added so far stay on the panel.
            Try
                oDR = oCmd.ExecuteReader
                ' When several rows match, each one overwrites the captions and settings, so the
                ' last row read wins. When none match, the designer captions, an empty table and
                ' the numeric key mode remain.
                While oDR.Read
                    Me.Text = oDR.Item("productocat_nombre_modulo")
                    lblNombreModulo.Text = oDR.Item("productocat_nombre_modulo")
                    tsbNuevo.Text = oDR.Item("productocat_nuevo")
                    tsbNuevo.ToolTipText = oDR.Item("productocat_nuevo")
                    tsbGuardar.Text = oDR.Item("productocat_guardar")
                    tsbGuardar.ToolTipText = oDR.Item("productocat_guardar")
                    tsbCerrar.Text = oDR.Item("productocat_cerrar")
                    tsbCerrar.ToolTipText = oDR.Item("productocat_cerrar")

                    strTabla = oDR.Item("productocat_tabla")
                    bClaveNumerica = oDR.Item("productocat_clave_numerica")
                End While
                oDR.Close()

                ' The header is added whether or not a table was found. Its type matches none of
                ' the cases in the fill and save loops, so those loops pass over it.
                Dim oGH As New InputGroupHeader
                oGH.Text = "Datos Generales"
                oGH.BackColor = System.Drawing.Color.FromArgb(36, 83, 132)
                oGH.ForeColor = System.Drawing.Color.White
                ipModulo.Items.Add(oGH)

                If strTabla.Length > 0 Then
                    Dim bPrimerControl As Boolean = False

                    ' Joins the server's column catalogue with columna_descripcion on table and
                    ' column name. Only columns with a non-empty description are kept, in the
                    ' table's own column order, and that order becomes the order of the controls
                    ' on the panel.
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
                    strQuery += "LEN(b.coldesc_descripcion) > 0 "
                    strQuery += "ORDER BY "
                    strQuery += "a.ORDINAL_POSITION"
                    oCmd.CommandText = strQuery
                    oDR = oCmd.ExecuteReader
                    While oDR.Read
                        ' Only a column flagged by coldesc_campo_id becomes the key: its name goes
                        ' to strCampoId and its control is tagged "Id".
                        bPrimerControl = False
                        If oDR.Item("coldesc_campo_id") Then
                            strCampoId = CType(oDR.Item("COLUMN_NAME"), String)
                            bPrimerControl = True
                        Else

                            bPrimerControl = False
                        End If

                        ' Each column gets a fixed-width label ending in a colon. BreakType.None
                        ' keeps the next item on the same row, so the label and its control sit
                        ' side by side.
                        Dim itmLbl As New InputLabel
                        itmLbl.Text = oDR.Item("coldesc_descripcion") & ":"
                        itmLbl.Width = 120
                        itmLbl.Break = BreakType.None
                        ipModulo.Items.Add(itmLbl)

                        ' An empty coldesc_query_listado gives a plain control chosen by SQL data
                        ' type; any other value gives a combo. A column whose type matches none of
                        ' the four cases gets a label but no control, so nothing is ever loaded
                        ' into it or saved from it.
                        If CType(oDR.Item("coldesc_query_listado"), String).Length = 0 Then
                            Select Case oDR.Item("DATA_TYPE")
                                ' Integer and decimal columns get a 100-wide text box. The row
                                ' break after each control starts the next label on a new row.
                                Case "numeric", "tinyint", "int"
                                    Dim itmTxt As New InputTextBox
                                    itmTxt.Name = CType(oDR.Item("COLUMN_NAME"), String)
                                    itmTxt.ReadOnly = oDR.Item("coldesc_readonly")
                                    itmTxt.Width = 100
                                    itmTxt.Break = BreakType.Row
                                    itmTxt.UseSystemPasswordChar = oDR.Item("coldesc_password")
                                    If bPrimerControl Then
                                        itmTxt.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(itmTxt)
                                Case "nvarchar"
                                    Dim itmTxt As New InputTextBox
                                    itmTxt.Name = CType(oDR.Item("COLUMN_NAME"), String)
                                    itmTxt.ReadOnly = oDR.Item("coldesc_readonly")
                                    itmTxt.Width = 300
                                    itmTxt.Break = BreakType.Row
                                    itmTxt.UseSystemPasswordChar = oDR.Item("coldesc_password")
                                    ' An ageusr_email column is prefilled with strUsrEmail when
                                    ' the table is not agencia_usuario. NuevaCaptura repeats the
                                    ' same test, so the prefill survives a reset.
                                    If Not (strTabla = "agencia_usuario") And oDR.Item("COLUMN_NAME") = "ageusr_email" Then
                                        itmTxt.Text = strUsrEmail
                                    End If
                                    If bPrimerControl Then
                                        itmTxt.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(itmTxt)
                                Case "datetime"
                                    Dim itmDate As New InputDatePicker
                                    itmDate.Name = CType(oDR.Item("COLUMN_NAME"), String)
                                    itmDate.Width = 120
                                    itmDate.Break = BreakType.Row
                                    ' Date pickers start at the current date and time, and
                                    ' NuevaCaptura resets them the same way.
                                    itmDate.Value = Now()
                                    If bPrimerControl Then
                                        itmDate.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(itmDate)
                                Case "bit"
                                    Dim itmChk As New InputCheckBox
                                    itmChk.Name = CType(oDR.Item("COLUMN_NAME"), String)
                                    itmChk.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
                                    ' Check boxes start unchecked here. NuevaCaptura, which Load
                                    ' calls for a new record, then sets them to checked.
                                    itmChk.Checked = False
                                    itmChk.Break = BreakType.Row
                                    If bPrimerControl Then
                                        itmChk.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(itmChk)
                            End Select
                        Else
                            ' Combos are drop-down lists, so a value can only come from the loaded
                            ' list. Their SelectedValue is what the load and save code read and
                            ' write.
                            Dim itmCmb As New InputComboBox
                            itmCmb.Name = CType(oDR.Item("COLUMN_NAME"), String)
                            itmCmb.DropDownStyle = InputComboBoxStyle.DropDownList
                            itmCmb.Width = 300
                            itmCmb.Break = BreakType.Row

                            ' Only the pais_id combo gets the handler that reloads the states
                            ' list, and it is attached before any list is bound to the combo.
                            Select Case oDR.Item("COLUMN_NAME")
                                Case "pais_id"
                                    AddHandler itmCmb.SelectedIndexChanged, AddressOf cmbPais_SelectedIndexChanged
                            End Select
                            ipModulo.Items.Add(itmCmb)

                            ' The binding is cleared before a new list is set, so the combo shows
                            ' no value until a list arrives.
                            itmCmb.DataSource = Nothing
                            itmCmb.Items.Clear()
                            itmCmb.Text = ""

                            ' The value "@" creates the combo empty and leaves it to be filled
                            ' elsewhere, as the edo_id combo is by the country handler.
                            If Not (oDR.Item("coldesc_query_listado") = "@") Then
                                ' A second connection is needed because the first still has the
                                ' metadata reader open, and a SqlConnection without multiple
                                ' active result sets cannot run another command while a reader is
                                ' open on it.
                                Dim oConnCmb As SqlConnection = DbConn()
                                If Not (oConnCmb Is Nothing) Then
                                    Dim oCmdCmb As New SqlCommand
                                    oCmdCmb.Connection = oConnCmb

                                    ' The stored listing query must return columns named id and
                                    ' nombre, which become the value and display members below.
                                    oCmdCmb.CommandText = oDR.Item("coldesc_query_listado")

                                    Dim oDA As New SqlDataAdapter
                                    oDA.SelectCommand = oCmdCmb

                                    Dim oDS As New DataSet
                                    oDA.Fill(oDS, "Listado")

                                    itmCmb.ValueMember = "id"
                                    itmCmb.DisplayMember = "nombre"
                                    itmCmb.DataSource = oDS.Tables("Listado")
                                    ' Only this listing connection is closed here; the outer
                                    ' connection stays open for the remaining metadata rows.
                                    oConnCmb.Close()
                                End If
                            End If
                        End If
                    End While
                    oDR.Close()
                End If
            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' The shared connection is closed in both the success case and the error case.
            oConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Starts a new record without asking for confirmation. Typed values are cleared and both keys
    ''' reset, so the next save inserts.
    ''' </summary>
    Private Sub tsbNuevo_Click(sender As Object, e As EventArgs) Handles tsbNuevo.Click
        NuevaCaptura()
    End Sub
    Private Sub tsbGuardar_Click(sender As Object, e As EventArgs) Handles tsbGuardar.Click
        ' Saving happens only on a Yes answer; Guardar shows its own success or error message.
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub
    Private Sub tsbCerrar_Click(sender As Object, e As EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads the states combo when the country selection changes. It does nothing while no item
    ''' named edo_id is on the panel or while no country value is selected.
    ''' </summary>
    Private Sub cmbPais_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not (ipModulo.Items("edo_id") Is Nothing) Then
            Dim itmPais As New InputComboBox
            itmPais = sender
            If Not (itmPais.SelectedValue Is Nothing) Then
                Dim itmEst As New InputComboBox
                itmEst = ipModulo.Items("edo_id")

                ' The old states list is dropped first, so a state from the previous country
                ' cannot stay selected.
                itmEst.DataSource = Nothing
                itmEst.Items.Clear()
                itmEst.Text = ""

                Dim oConn As SqlConnection = DbConn()
                If Not (oConn Is Nothing) Then
                    Dim oCmd As New SqlCommand
                    oCmd.Connection = oConn

                    Dim strQuery = ""
                    ' The list is limited to the selected country and sorted by name. The aliases
                    ' id and nombre match the value and display members set below.
                    strQuery = "SELECT edo_id AS id, edo_nombre As nombre FROM estado WHERE pais_id = " & itmPais.SelectedValue & " ORDER BY edo_nombre ASC"
                    oCmd.CommandText = strQuery

                    Dim da As New SqlDataAdapter
                    da.SelectCommand = oCmd

                    Dim ds As New DataSet
                    da.Fill(ds, "Listado")

                    itmEst.ValueMember = "id"
                    itmEst.DisplayMember = "nombre"
                    itmEst.DataSource = ds.Tables("Listado")
                    oConn.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the form for a new record. Resetting both keys to zero and empty is what makes
    ''' Guardar take its insert path. Text boxes are emptied except for the prefilled email, dates
    ''' go to now and check boxes are checked. Combos are not touched, so they keep their current
    ''' list and selection.
    ''' </summary>
    Private Sub NuevaCaptura()
        Clave = 0
        ClaveStr = ""

        For Each itm In ipModulo.Items
            ' Controls are recognised by their type name, so only these three types are reset;
            ' labels and the group header match no case.
            Select Case itm.GetType().Name
                Case "InputTextBox"
                    Dim itmTxt As New InputTextBox
                    itmTxt = itm

                    If Not (strTabla = "agencia_usuario") And itmTxt.Name = "ageusr_email" Then
                        itmTxt.Text = strUsrEmail
                    Else
                        itmTxt.Text = ""
                    End If
                Case "InputDatePicker"
                    Dim itmDate As New InputDatePicker
                    itmDate = itm
                    itmDate.Value = Now()
                Case "InputCheckBox"
                    Dim itmChk As New InputCheckBox
                    itmChk = itm
                    itmChk.Checked = True
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Loads one record into the controls. NuevaCaptura runs first to clear leftovers, and because
    ''' it zeroes Clave the key is stored again after it. The query also filters on ClavePais and
    ''' ClaveEstado, so those must hold the record's country and state. If no row matches, the form
    ''' stays blank but Clave keeps the requested key, so a later save updates rather than inserts.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblId As Double)
        NuevaCaptura()
        Clave = dblId

        Dim oConn As SqlConnection = DbConn()
        If Not (oConn Is Nothing) Then
            Dim oCmd As New SqlCommand
            oCmd.Connection = oConn

            Dim strQuery As String
            strQuery = "SELECT * FROM " & strTabla & " WHERE " & strCampoId & " = " & dblId & " AND pais_id = " & ClavePais & " AND edo_id = " & ClaveEstado
            oCmd.CommandText = strQuery

            Try
                Dim oDR As SqlDataReader
                oDR = oCmd.ExecuteReader

                Dim i As Integer = 0

                ' Each field of the row is compared with every panel item by name, so the work
                ' grows as fields times items. A field with no control of that name is ignored.
                While oDR.Read()
                    For i = 0 To oDR.FieldCount - 1
                        For Each itm In ipModulo.Items
                            Dim strTipo As String = itm.GetType().Name
                            Select Case strTipo
                                Case "InputTextBox"
                                    Dim itmTextBox As New InputTextBox
                                    itmTextBox = itm
                                    ' A null field leaves a text box, date picker or check box at
                                    ' the value NuevaCaptura gave it.
                                    If itmTextBox.Name = oDR.GetName(i) And Not oDR.IsDBNull(i) Then
                                        itmTextBox.Text = CType(oDR.Item(i), String)
                                    End If
                                Case "InputComboBox"
                                    Dim itmCmb As New InputComboBox
                                    itmCmb = itm
                                    ' Combos receive the stored field as SelectedValue with no
                                    ' null check, unlike the other three control types.
                                    If itmCmb.Name = oDR.GetName(i) Then
                                        itmCmb.SelectedValue = oDR.Item(i)
                                    End If
                                Case "InputDatePicker"
                                    Dim itmDate As New InputDatePicker
                                    itmDate = itm
                                    If itmDate.Name = oDR.GetName(i) And Not oDR.IsDBNull(i) Then
                                        itmDate.Value = CType(oDR.Item(i), DateTime)
                                    End If
                                Case "InputCheckBox"
                                    Dim itmChkBox As New InputCheckBox
                                    itmChkBox = itm
                                    If itmChkBox.Name = oDR.GetName(i) And Not oDR.IsDBNull(i) Then
                                        itmChkBox.Checked = CBool(oDR.Item(i))
                                    End If
                            End Select
                        Next
                    Next
                End While
                oDR.Close()
            Catch ex As Exception
                ' On a failure the connection is closed before the message is shown and the
                ' routine returns, leaving any controls already filled as they are.
                oConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            oConn.Close()
        End If
    End Sub

    Private Function AgregaParametro(ByVal oCmd As SqlCommand, ByVal strValor As String) As String
        Dim strNombre As String = "@p" & oCmd.Parameters.Count
        oCmd.Parameters.AddWithValue(strNombre, If(strValor, ""))
        Return strNombre
    End Function

    ''' <summary>
    ''' Writes the panel back to strTabla inside one transaction, using one command. It first reads
    ''' the country and state combos, then takes one of four paths: numeric insert, numeric update,
    ''' string insert or string update. Every failure rolls back, closes the connection, shows the
    ''' message and returns, so only a fully executed statement reaches the commit.
    ''' </summary>
    Private Sub Guardar()
        Dim oConn As SqlConnection = DbConn
        If Not (oConn Is Nothing) Then
            Dim strQ As String
            Dim oTran As SqlTransaction
            ' BeginTransaction needs an open connection, so DbConn has to return one. Every
            ' statement below runs through oCmd with this transaction attached.
            oTran = oConn.BeginTransaction

            Dim oCmd As New SqlCommand
            oCmd.Connection = oConn
            oCmd.Transaction = oTran

            Dim strCampos As String = ""
            Dim strValores As String = ""
            strQ = ""
            strCampos = ""
            strValores = ""

            ' Set once the key column's value has been added, so an insert writes the key only
            ' once.
            Dim bBandera As Boolean = False
            ' These are the values held before the save. The numeric update uses them to find the
            ' stored record, and a failed update puts them back.
            Dim dblPaisOriginal As Double = ClavePais
            Dim dblEstadoOriginal As Double = ClaveEstado

            ' Exit For leaves the item loop at the first combo named pais_id. Without such a
            ' combo, ClavePais keeps its old value.
            For Each itm In ipModulo.Items
                Select Case itm.GetType().Name
                    Case "InputComboBox"
                        Dim itmPais As New InputComboBox
                        itmPais = itm
                        If itmPais.Name = "pais_id" Then
                            ClavePais = itmPais.SelectedValue
                            Exit For
                        End If
                End Select
            Next
            ' Same search for the state combo. Both values feed the key numbering and the insert.
            For Each itm In ipModulo.Items
                Select Case itm.GetType().Name
                    Case "InputComboBox"
                        Dim itmEstado As New InputComboBox
                        itmEstado = itm
                        If itmEstado.Name = "edo_id" Then
                            ClaveEstado = itmEstado.SelectedValue
                            Exit For
                        End If
                End Select
            Next

            If bClaveNumerica Then
                ' A zero key means the record is new, so the next key is counted within the chosen
                ' country and state. If those rows hold keys up to 7, the new key is 8; with no
                ' rows, ISNULL turns the missing maximum into 0 and the key becomes 1.
                If Clave = 0 Then
                    strQ = "SELECT ISNULL(MAX(" & strCampoId & "), 0) + 1 FROM " & strTabla & " WHERE pais_id = " & ClavePais & " AND edo_id = " & ClaveEstado
                    oCmd.CommandText = strQ
                    Try
                        ' The count runs inside the transaction, before anything is written.
                        Clave = oCmd.ExecuteScalar
                    Catch ex As Exception
                        oTran.Rollback()
                        oConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Unlike the build query, this one has no description filter, so columns
                    ' without a label appear here too. They find no control and are dropped again
                    ' by the check after the control scan.
                    strQ = "SELECT "
                    strQ += "a.COLUMN_NAME"
                    strQ += ",a.DATA_TYPE"
                    strQ += ",a.CHARACTER_MAXIMUM_LENGTH"
                    strQ += ",a.NUMERIC_PRECISION"
                    strQ += ",a.NUMERIC_SCALE"
                    strQ += ",b.coldesc_descripcion"
                    strQ += ",b.coldesc_query_listado"
                    strQ += ",b.coldesc_campo_id"
                    strQ += ",b.coldesc_readonly "
                    strQ += "FROM "
                    strQ += "information_schema.columns a,"
                    strQ += "dbo.columna_descripcion b "
                    strQ += "WHERE "
                    strQ += "a.TABLE_NAME = b.coldesc_tabla AND "
                    strQ += "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strQ += "a.TABLE_NAME = '" & strTabla & "' "
                    strQ += "ORDER BY "
                    strQ += "a.ORDINAL_POSITION"
                    oCmd.CommandText = strQ

                    Dim oDR As SqlDataReader
                    oDR = oCmd.ExecuteReader
                    While oDR.Read
                        ' The two lists are saved as they stood before this column, so a column
                        ' that adds no value can be taken off the column list again.
                        Dim strCamposPrev As String = strCampos
                        Dim strValoresPrev As String = strValores
                        If strCampos.Length = 0 Then
                            strCampos = oDR.Item("COLUMN_NAME")
                        Else
                            strCampos = strCampos & "," & oDR.Item("COLUMN_NAME")
                        End If
                        ' The agencia_id column always takes dblAgSel, never a control value.
                        If oDR.Item("COLUMN_NAME") = "agencia_id" Then
                            If strValores.Length = 0 Then
                                strValores = dblAgSel
                            Else
                                strValores = strValores & "," & dblAgSel
                            End If
                        Else
                            For Each itm In ipModulo.Items
                                Select Case itm.GetType().Name
                                    Case "InputTextBox"
                                        Dim itmText As New InputTextBox
                                        itmText = itm
                                        ' The key column gets Clave as a literal, quoted for
                                        ' nvarchar. bBandera stops a second key text box from
                                        ' adding it again.
                                        If (itmText.Name = strCampoId) And (itmText.Name = oDR.Item("COLUMN_NAME")) And bBandera = False Then
                                            bBandera = True
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = Clave
                                                    Case "nvarchar"
                                                        strValores = "'" & Clave & "'"
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = strValores & "," & Clave
                                                    Case "nvarchar"
                                                        strValores = strValores & ",'" & Clave & "'"
                                                End Select
                                            End If
                                        ElseIf (itmText.Name = oDR.Item("COLUMN_NAME")) And Not (itmText.Name = strCampoId) Then
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = AgregaParametro(oCmd, itmText.Text)
                                                    Case "nvarchar"
                                                        strValores = AgregaParametro(oCmd, itmText.Text)
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = strValores & "," & AgregaParametro(oCmd, itmText.Text)
                                                    Case "nvarchar"
                                                        strValores = strValores & "," & AgregaParametro(oCmd, itmText.Text)
                                                End Select
                                            End If
                                        End If
                                    Case "InputComboBox"
                                        Dim itmCmb As New InputComboBox
                                        itmCmb = itm
                                        If itmCmb.Name = oDR.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        ' For numeric combos the selected id is written
                                                        ' straight into the SQL text; nvarchar combos go
                                                        ' through a parameter.
                                                        strValores = itmCmb.SelectedValue
                                                    Case "nvarchar"
                                                        strValores = AgregaParametro(oCmd, Convert.ToString(itmCmb.SelectedValue))
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = strValores & "," & itmCmb.SelectedValue
                                                    Case "nvarchar"
                                                        strValores = strValores & "," & AgregaParametro(oCmd, Convert.ToString(itmCmb.SelectedValue))
                                                End Select
                                            End If
                                        End If
                                    Case "InputDatePicker"
                                        Dim itmDate As New InputDatePicker
                                        itmDate = itm
                                        If itmDate.Name = oDR.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "datetime"
                                                        ' Dates are written as an unseparated year-month-day
                                                        ' string, which SQL Server reads the same way under
                                                        ' any language setting. The time part is dropped.
                                                        strValores = "'" & Format(itmDate.Value, "yyyyMMdd") & "'"
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "datetime"
                                                        strValores = strValores & ",'" & Format(itmDate.Value, "yyyyMMdd") & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputCheckBox"
                                        Dim itmChk As New InputCheckBox
                                        itmChk = itm
                                        If itmChk.Name = oDR.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "bit"
                                                        ' Check boxes map to 1 or 0 for bit columns.
                                                        If itmChk.Checked Then
                                                            strValores = "1"
                                                        Else
                                                            strValores = "0"
                                                        End If

                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "bit"
                                                        If itmChk.Checked Then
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
                        ' When no value was added, the column name added above is removed, which
                        ' keeps names and values in step. Example: with columns ciudad_id, pais_id
                        ' and a third column that has no control, the third leaves the values
                        ' unchanged, so the name list goes back to ciudad_id,pais_id.
                        If strValores = strValoresPrev Then
                            strCampos = strCamposPrev
                        End If
                    End While
                    oDR.Close()

                    '' Inserta nuevo registro en la tabla correspondiente
                    strQ = "INSERT INTO [corponline].[dbo].[" & strTabla & "]"
                    strQ += "("
                    strQ += strCampos & ")"
                    strQ += "VALUES("
                    strQ += strValores & ")"
                    ' The INSERT runs on the same command, so every parameter added during the
                    ' scan is sent with it.
                    oCmd.CommandText = strQ

                    Try
                        oCmd.ExecuteScalar()
                    Catch ex As Exception
                        ' A failed insert puts Clave back to zero, so the form still counts as new
                        ' and the next save tries the insert again.
                        Clave = 0
                        oTran.Rollback()
                        oConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    Dim i As Integer = 0
                    ' Shows the new key in the key text box. Clave now holds that key, so a
                    ' further save takes the update path.
                    For Each itm In ipModulo.Items
                        Select Case itm.GetType().Name
                            Case "InputTextBox"
                                Dim itmText As New InputTextBox
                                itmText = itm
                                If itmText.Name = strCampoId Then
                                    itmText.Text = Clave
                                    Exit For
                                End If
                        End Select
                    Next
                Else
                    ' Numeric update: each non-key control adds one SET item, and the column's SQL
                    ' type is looked up one control at a time.
                    strQ = "UPDATE [corponline].[dbo].[" & strTabla & "] "
                    strQ += "SET "

                    Dim i As Integer = 0
                    For Each itm In ipModulo.Items
                        Select Case itm.GetType().Name
                            Case "InputTextBox"
                                Dim itmText As New InputTextBox
                                itmText = itm
                                ' Every control except the key column adds at most one SET item. i
                                ' counts the items added, so only the first has no leading comma.
                                If itmText.Name <> strCampoId Then
                                    i = i + 1
                                    Dim strQTipo As String = ""

                                    ' Finds this column's SQL type in the target table so the
                                    ' value can be written in the matching form.
                                    strQTipo = "SELECT "
                                    strQTipo += "a.DATA_TYPE "
                                    strQTipo += "FROM "
                                    strQTipo += "information_schema.columns a,"
                                    strQTipo += "dbo.columna_descripcion b "
                                    strQTipo += "WHERE "
                                    strQTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strQTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strQTipo += "a.COLUMN_NAME = '" & itmText.Name & "'"
                                    oCmd.CommandText = strQTipo

                                    Dim strTipo As String
                                    ' ExecuteScalar returns the first column of the first row.
                                    ' With no matching row it returns Nothing, which matches none
                                    ' of the cases below.
                                    strTipo = oCmd.ExecuteScalar

                                    Select Case strTipo
                                        Case "numeric", "tinyint", "int"
                                            If i = 1 Then
                                                strQ += itmText.Name & " = " & AgregaParametro(oCmd, itmText.Text)
                                            Else
                                                strQ += "," & itmText.Name & " = " & AgregaParametro(oCmd, itmText.Text)
                                            End If

                                        Case "nvarchar"
                                            If i = 1 Then
                                                strQ += itmText.Name & " = " & AgregaParametro(oCmd, itmText.Text)
                                            Else
                                                strQ += "," & itmText.Name & " = " & AgregaParametro(oCmd, itmText.Text)
                                            End If
                                        ' A text box whose column type is neither numeric nor
                                        ' nvarchar adds nothing. The counter is set back so the
                                        ' next item still knows whether it comes first.
                                        Case Else
                                            i = i - 1
                                    End Select
                                End If

                            Case "InputComboBox"
                                Dim itmCmb As New InputComboBox
                                itmCmb = itm
                                If itmCmb.Name <> strCampoId Then
                                    i = i + 1
                                    Dim strQTipo As String = ""

                                    strQTipo = "SELECT "
                                    strQTipo += "a.DATA_TYPE "
                                    strQTipo += "FROM "
                                    strQTipo += "information_schema.columns a,"
                                    strQTipo += "dbo.columna_descripcion b "
                                    strQTipo += "WHERE "
                                    strQTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strQTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strQTipo += "a.COLUMN_NAME = '" & itmCmb.Name & "'"
                                    oCmd.CommandText = strQTipo

                                    Dim strTipo As String
                                    strTipo = oCmd.ExecuteScalar

                                    Select Case strTipo
                                        Case "numeric", "tinyint", "int"
                                            If i = 1 Then
                                                ' For numeric columns the selected id is written as
                                                ' a literal.
                                                strQ += itmCmb.Name & " = " & itmCmb.SelectedValue
                                            Else
                                                strQ += "," & itmCmb.Name & " = " & itmCmb.SelectedValue
                                            End If

                                        Case "nvarchar"
                                            If i = 1 Then
                                                strQ += itmCmb.Name & " = " & AgregaParametro(oCmd, Convert.ToString(itmCmb.SelectedValue))
                                            Else
                                                strQ += "," & itmCmb.Name & " = " & AgregaParametro(oCmd, Convert.ToString(itmCmb.SelectedValue))
                                            End If
                                        Case Else
                                            i = i - 1
                                    End Select
                                End If

                            Case "InputDatePicker"
                                Dim itmDate As New InputDatePicker
                                itmDate = itm
                                If itmDate.Name <> strCampoId Then
                                    i = i + 1
                                    Dim strQTipo As String = ""

                                    strQTipo = "SELECT "
                                    strQTipo += "a.DATA_TYPE "
                                    strQTipo += "FROM "
                                    strQTipo += "information_schema.columns a,"
                                    strQTipo += "dbo.columna_descripcion b "
                                    strQTipo += "WHERE "
                                    strQTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strQTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strQTipo += "a.COLUMN_NAME = '" & itmDate.Name & "'"
                                    oCmd.CommandText = strQTipo

                                    Dim strTipo As String
                                    strTipo = oCmd.ExecuteScalar

                                    Select Case strTipo
                                        Case "datetime"
                                            If i = 1 Then
                                                ' Only datetime columns are written, using the same
                                                ' date form as the insert.
                                                strQ += itmDate.Name & " = '" & Format(itmDate.Value, "yyyyMMdd") & "'"
                                            Else
                                                strQ += "," & itmDate.Name & " = '" & Format(itmDate.Value, "yyyyMMdd") & "'"
                                            End If
                                    End Select
                                End If

                            Case "InputCheckBox"
                                Dim itmChk As New InputCheckBox
                                itmChk = itm
                                If itmChk.Name <> strCampoId Then
                                    i = i + 1
                                    Dim strQTipo As String = ""

                                    strQTipo = "SELECT "
                                    strQTipo += "a.DATA_TYPE "
                                    strQTipo += "FROM "
                                    strQTipo += "information_schema.columns a,"
                                    strQTipo += "dbo.columna_descripcion b "
                                    strQTipo += "WHERE "
                                    strQTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strQTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strQTipo += "a.COLUMN_NAME = '" & itmChk.Name & "'"
                                    oCmd.CommandText = strQTipo

                                    Dim strTipo As String
                                    strTipo = oCmd.ExecuteScalar

                                    Select Case strTipo
                                        Case "bit"
                                            If i = 1 Then
                                                If itmChk.Checked Then
                                                    strQ += itmChk.Name & " = 1"
                                                Else
                                                    strQ += itmChk.Name & " = 0"
                                                End If
                                            Else
                                                If itmChk.Checked Then
                                                    strQ += "," & itmChk.Name & " = 1"
                                                Else
                                                    strQ += "," & itmChk.Name & " = 0"
                                                End If
                                            End If
                                    End Select
                                End If
                        End Select
                    Next

                    ' The UPDATE targets the same key plus country and state that the record was
                    ' loaded with. The country and state are the values held before the combos were read.
                    strQ += " WHERE "
                    strQ += strCampoId & " = " & Clave & " AND "
                    strQ += "pais_id = " & dblPaisOriginal & " AND "
                    strQ += "edo_id = " & dblEstadoOriginal
                    oCmd.CommandText = strQ

                    Try
                        oCmd.ExecuteScalar()
                    Catch ex As Exception
                        ' After a failed update, country and state go back to the values the
                        ' record was loaded with, so the next attempt can still find it.
                        ClavePais = dblPaisOriginal
                        ClaveEstado = dblEstadoOriginal
                        oTran.Rollback()
                        oConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If
                ' Reached only after the insert or update succeeded, since every failure returns
                ' early. After an update, ClavePais and ClaveEstado keep the new combo values, so
                ' a later update finds the record under its new country and state.
                oTran.Commit()
                oConn.Close()
                MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' String key mode: an empty ClaveStr means a new record. No key is generated here;
                ' the key column takes the key text box's text or, when the key column is numeric,
                ' the current Clave.
                If ClaveStr.Length = 0 Then
                    strQ = "SELECT "
                    strQ += "a.COLUMN_NAME"
                    strQ += ",a.DATA_TYPE"
                    strQ += ",a.CHARACTER_MAXIMUM_LENGTH"
                    strQ += ",a.NUMERIC_PRECISION"
                    strQ += ",a.NUMERIC_SCALE"
                    strQ += ",b.coldesc_descripcion"
                    strQ += ",b.coldesc_query_listado"
                    strQ += ",b.coldesc_campo_id"
                    strQ += ",b.coldesc_readonly "
                    strQ += "FROM "
                    strQ += "information_schema.columns a,"
                    strQ += "dbo.columna_descripcion b "
                    strQ += "WHERE "
                    strQ += "a.TABLE_NAME = b.coldesc_tabla AND "
                    strQ += "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strQ += "a.TABLE_NAME = '" & strTabla & "' "
                    strQ += "ORDER BY "
                    strQ += "a.ORDINAL_POSITION"
                    oCmd.CommandText = strQ

                    Dim oDR As SqlDataReader
                    oDR = oCmd.ExecuteReader
                    While oDR.Read
                        Dim strCamposPrev As String = strCampos
                        Dim strValoresPrev As String = strValores
                        If strCampos.Length = 0 Then
                            strCampos = oDR.Item("COLUMN_NAME")
                        Else
                            strCampos = strCampos & "," & oDR.Item("COLUMN_NAME")
                        End If
                        If oDR.Item("COLUMN_NAME") = "agencia_id" Then
                            If strValores.Length = 0 Then
                                strValores = dblAgSel
                            Else
                                strValores = strValores & "," & dblAgSel
                            End If
                        Else
                            For Each itm In ipModulo.Items
                                Select Case itm.GetType().Name
                                    Case "InputTextBox"
                                        Dim itmText As New InputTextBox
                                        itmText = itm
                                        ' For an nvarchar key the typed key text goes in as a
                                        ' parameter; for a numeric key Clave is used.
                                        If itmText.Name = strCampoId And itmText.Name = oDR.Item("COLUMN_NAME") And Not bBandera Then
                                            bBandera = True
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = Clave
                                                    Case "nvarchar"
                                                        strValores = AgregaParametro(oCmd, itmText.Text)
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = strValores & "," & Clave
                                                    Case "nvarchar"
                                                        strValores = strValores & "," & AgregaParametro(oCmd, itmText.Text)
                                                End Select
                                            End If
                                        ElseIf itmText.Name = oDR.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = AgregaParametro(oCmd, itmText.Text)
                                                    Case "nvarchar"
                                                        strValores = AgregaParametro(oCmd, itmText.Text)
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = strValores & "," & AgregaParametro(oCmd, itmText.Text)
                                                    Case "nvarchar"
                                                        strValores = strValores & "," & AgregaParametro(oCmd, itmText.Text)
                                                End Select
                                            End If
                                        End If
                                    Case "InputComboBox"
                                        Dim itmCmb As New InputComboBox
                                        itmCmb = itm
                                        If itmCmb.Name = oDR.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = itmCmb.SelectedValue
                                                    Case "nvarchar"
                                                        strValores = AgregaParametro(oCmd, Convert.ToString(itmCmb.SelectedValue))
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "numeric", "tinyint", "int"
                                                        strValores = strValores & "," & itmCmb.SelectedValue
                                                    Case "nvarchar"
                                                        strValores = strValores & "," & AgregaParametro(oCmd, Convert.ToString(itmCmb.SelectedValue))
                                                End Select
                                            End If
                                        End If
                                    Case "InputDatePicker"
                                        Dim itmDate As New InputDatePicker
                                        itmDate = itm
                                        If itmDate.Name = oDR.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "datetime"
                                                        strValores = "'" & Format(itmDate.Value, "yyyyMMdd") & "'"
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "datetime"
                                                        strValores = strValores & ",'" & Format(itmDate.Value, "yyyyMMdd") & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputCheckBox"
                                        Dim itmChk As New InputCheckBox
                                        itmChk = itm
                                        If itmChk.Name = oDR.Item("COLUMN_NAME") Then
                                            If strValores.Length = 0 Then
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "bit"
                                                        If itmChk.Checked Then
                                                            strValores = "1"
                                                        Else
                                                            strValores = "0"
                                                        End If
                                                End Select
                                            Else
                                                Select Case oDR.Item("DATA_TYPE")
                                                    Case "bit"
                                                        If itmChk.Checked Then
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
                        ' Same rule as the numeric insert: a column that added no value is taken
                        ' off the column list.
                        If strValores = strValoresPrev Then
                            strCampos = strCamposPrev
                        End If
                    End While
                    oDR.Close()

                    '' Inserta nuevo registro en la tabla correspondiente
                    strQ = "INSERT INTO [corponline].[dbo].[" & strTabla & "]"
                    strQ += "("
                    strQ += strCampos & ")"
                    strQ += "VALUES("
                    strQ += strValores & ")"
                    oCmd.CommandText = strQ

                    Try
                        oCmd.ExecuteScalar()
                    Catch ex As Exception
                        ' Clave is reset and ClaveStr is still empty, so the form stays in insert
                        ' mode.
                        Clave = 0
                        oTran.Rollback()
                        oConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    Dim i As Integer = 0

                    ' The typed key is kept in ClaveStr, so the next save of this form becomes an
                    ' update on that key.
                    For Each itm In ipModulo.Items
                        Select Case itm.GetType().Name
                            Case "InputTextBox"
                                Dim itmText As New InputTextBox
                                itmText = itm
                                If itmText.Name = strCampoId Then
                                    ClaveStr = itmText.Text
                                    Exit For
                                End If
                        End Select
                    Next
                Else
                    ' String update: the key text box is left out of the SET list, so an edited
                    ' key is never written; the row is found by ClaveStr.
                    strQ = "UPDATE [corponline].[dbo].[" & strTabla & "] "
                    strQ += "SET "

                    Dim i As Integer = 0
                    For Each itm In ipModulo.Items
                        Select Case itm.GetType().Name
                            Case "InputTextBox"
                                Dim itmText As New InputTextBox
                                itmText = itm
                                If itmText.Name <> strCampoId Then
                                    i = i + 1
                                    Dim strQTipo As String = ""

                                    strQTipo = "SELECT "
                                    strQTipo += "a.DATA_TYPE "
                                    strQTipo += "FROM "
                                    strQTipo += "information_schema.columns a,"
                                    strQTipo += "dbo.columna_descripcion b "
                                    strQTipo += "WHERE "
                                    strQTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strQTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strQTipo += "a.COLUMN_NAME = '" & itmText.Name & "'"
                                    oCmd.CommandText = strQTipo

                                    Dim strTipo As String
                                    strTipo = oCmd.ExecuteScalar

                                    Select Case strTipo
                                        Case "numeric", "tinyint", "int"
                                            If i = 1 Then
                                                strQ += itmText.Name & " = " & AgregaParametro(oCmd, itmText.Text)
                                            Else
                                                strQ += "," & itmText.Name & " = " & AgregaParametro(oCmd, itmText.Text)
                                            End If

                                        Case "nvarchar"
                                            If i = 1 Then
                                                strQ += itmText.Name & " = " & AgregaParametro(oCmd, itmText.Text)
                                            Else
                                                strQ += "," & itmText.Name & " = " & AgregaParametro(oCmd, itmText.Text)
                                            End If
                                        Case Else
                                            i = i - 1
                                    End Select
                                End If

                            Case "InputComboBox"
                                Dim itmCmb As New InputComboBox
                                itmCmb = itm
                                If itmCmb.Name <> strCampoId Then
                                    i = i + 1
                                    Dim strQTipo As String = ""

                                    strQTipo = "SELECT "
                                    strQTipo += "a.DATA_TYPE "
                                    strQTipo += "FROM "
                                    strQTipo += "information_schema.columns a,"
                                    strQTipo += "dbo.columna_descripcion b "
                                    strQTipo += "WHERE "
                                    strQTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strQTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strQTipo += "a.COLUMN_NAME = '" & itmCmb.Name & "'"
                                    oCmd.CommandText = strQTipo

                                    Dim strTipo As String
                                    strTipo = oCmd.ExecuteScalar

                                    Select Case strTipo
                                        Case "numeric", "tinyint", "int"
                                            If i = 1 Then
                                                strQ += itmCmb.Name & " = " & itmCmb.SelectedValue
                                            Else
                                                strQ += "," & itmCmb.Name & " = " & itmCmb.SelectedValue
                                            End If

                                        Case "nvarchar"
                                            If i = 1 Then
                                                strQ += itmCmb.Name & " = " & AgregaParametro(oCmd, Convert.ToString(itmCmb.SelectedValue))
                                            Else
                                                strQ += "," & itmCmb.Name & " = " & AgregaParametro(oCmd, Convert.ToString(itmCmb.SelectedValue))
                                            End If
                                        Case Else
                                            i = i - 1
                                    End Select
                                End If

                            Case "InputDatePicker"
                                Dim itmDate As New InputDatePicker
                                itmDate = itm
                                If itmDate.Name <> strCampoId Then
                                    i = i + 1
                                    Dim strQTipo As String = ""

                                    strQTipo = "SELECT "
                                    strQTipo += "a.DATA_TYPE "
                                    strQTipo += "FROM "
                                    strQTipo += "information_schema.columns a,"
                                    strQTipo += "dbo.columna_descripcion b "
                                    strQTipo += "WHERE "
                                    strQTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strQTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strQTipo += "a.COLUMN_NAME = '" & itmDate.Name & "'"
                                    oCmd.CommandText = strQTipo

                                    Dim strTipo As String
                                    strTipo = oCmd.ExecuteScalar

                                    Select Case strTipo
                                        Case "datetime"
                                            If i = 1 Then
                                                strQ += itmDate.Name & " = '" & Format(itmDate.Value, "yyyyMMdd") & "'"
                                            Else
                                                strQ += "," & itmDate.Name & " = '" & Format(itmDate.Value, "yyyyMMdd") & "'"
                                            End If
                                    End Select
                                End If

                            Case "InputCheckBox"
                                Dim itmChk As New InputCheckBox
                                itmChk = itm
                                If itmChk.Name <> strCampoId Then
                                    i = i + 1
                                    Dim strQTipo As String = ""

                                    strQTipo = "SELECT "
                                    strQTipo += "a.DATA_TYPE "
                                    strQTipo += "FROM "
                                    strQTipo += "information_schema.columns a,"
                                    strQTipo += "dbo.columna_descripcion b "
                                    strQTipo += "WHERE "
                                    strQTipo += "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strQTipo += "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strQTipo += "a.COLUMN_NAME = '" & itmChk.Name & "'"
                                    oCmd.CommandText = strQTipo

                                    Dim strTipo As String
                                    strTipo = oCmd.ExecuteScalar

                                    Select Case strTipo
                                        Case "bit"
                                            If i = 1 Then
                                                If itmChk.Checked Then
                                                    strQ += itmChk.Name & " = 1"
                                                Else
                                                    strQ += itmChk.Name & " = 0"
                                                End If
                                            Else
                                                If itmChk.Checked Then
                                                    strQ += "," & itmChk.Name & " = 1"
                                                Else
                                                    strQ += "," & itmChk.Name & " = 0"
                                                End If
                                            End If
                                    End Select
                                End If
                        End Select
                    Next

                    strQ += " WHERE "
                    ' The row is matched on dblAgSel and on the key held in ClaveStr, passed as a
                    ' parameter. Country and state play no part in this path.
                    strQ += "agencia_id = " & dblAgSel & " AND "
                    strQ += strCampoId & " = " & AgregaParametro(oCmd, ClaveStr)
                    oCmd.CommandText = strQ

                    Try
                        oCmd.ExecuteScalar()
                    Catch ex As Exception
                        oTran.Rollback()
                        oConn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If
                ' Commit and close happen only after the string insert or update succeeded.
                oTran.Commit()
                oConn.Close()
                MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub
End Class
