Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing
Imports C1.Win.C1InputPanel

''' <summary>
''' Form that builds an edit panel at run time from catalog metadata, then reads or writes one row
''' of the table that metadata names. The caller sets CatId before the form loads, and sets Clave or
''' ClaveStr to open an existing record. Load builds the controls and then either fills them from
''' the database or leaves them blank for a new record. Guardar turns the same controls back into an
''' INSERT or UPDATE inside one transaction.
''' </summary>
Public Class frmCatalogoEdit

    ''' <summary>
    ''' Row key into producto_catalogo. DatosCatalogo uses it with dblProducto and dblIdiomaSel to
    ''' pick the catalog definition, so it must be set before Load runs.
    ''' </summary>
    Private dblCatId As Double = 0
    ''' <summary>
    ''' Numeric key of the record on screen. Zero means a new record, so Guardar inserts; any other
    ''' value sends Guardar down the UPDATE path.
    ''' </summary>
    Private dblClave As Double = 0
    ''' <summary>
    ''' Text key used instead of dblClave when the catalog row marks the key as non-numeric. An
    ''' empty string means a new record.
    ''' </summary>
    Private strClave As String = ""
    ''' <summary>
    ''' Table being edited, read from productocat_tabla and spliced into every query the form
    ''' builds. It stays empty if no catalog row matches, and then no fields are built.
    ''' </summary>
    Private strTabla As String = ""
    ''' <summary>
    ''' Name of the column whose coldesc_campo_id flag is set; if several columns carry the flag,
    ''' the last one in ordinal order wins. It selects the row in ObtieneInformacion and in the
    ''' UPDATE, and it is left out of the SET list.
    ''' </summary>
    Private strCampoId As String = ""
    ''' <summary>
    ''' Chooses between the numeric-key paths, which use Clave, and the text-key paths, which use
    ''' ClaveStr. It keeps its default of True until DatosCatalogo reads productocat_clave_numerica,
    ''' which is why Load tests it only after that call.
    ''' </summary>
    Private bClaveNumerica As Boolean = True

    ''' <summary>
    ''' Must be assigned before the form is shown, because Load reads it at once through
    ''' DatosCatalogo.
    ''' </summary>
    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal value As Double)
            dblCatId = value
        End Set
    End Property
    ''' <summary>
    ''' Set to a non-zero value before showing to open an existing record. NuevaCaptura puts it back
    ''' to zero, and Guardar sets it to the generated key after a numeric insert.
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
    ''' Text-key counterpart of Clave. A non-empty value before Load opens that record, and Guardar
    ''' fills it from the key text box after a text-key insert.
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
    ''' Order matters here. DatosCatalogo must run first because it sets the table name, the key
    ''' column and the key kind, and it creates the controls that ObtieneInformacion later fills by
    ''' name.
    ''' </summary>
    Private Sub frmCatalogoEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Cursor = Cursors.WaitCursor
        ' The window is maximised before the panel is built, so the dynamic controls are laid out
        ' in the full-size form.
        Me.WindowState = FormWindowState.Maximized

        DatosCatalogo()

        ' Chooses the branch by the key kind read from the catalog. For example, with Clave = 42
        ' in numeric mode the record with key 42 is loaded, while Clave = 0 leaves an empty form
        ' for a new entry.
        If bClaveNumerica = True Then
            If Clave <> 0 Then
                ObtieneInformacion(Clave)
            Else
                NuevaCaptura()
            End If
        Else
            ' In text mode any non-empty ClaveStr, even a single space, counts as an existing
            ' record to load.
            If ClaveStr.Length > 0 Then
                ObtieneInformacion(ClaveStr)
            Else
                NuevaCaptura()
            End If
        End If

        ' Both data routines catch their own database exceptions and show them, so the cursor is
        ' normally restored even after a query fails.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the catalog definition into the window caption and toolbar captions. It then creates
    ''' one label per described column of the target table in ipModulo, plus one input control for
    ''' each supported column type. Control names equal column names, and the loading and saving
    ''' routines rely on that match.
    ''' </summary>
    Private Sub DatosCatalogo()
        Dim dbConexion As System.Data.SqlClient.SqlConnection = DbConn()
        If Not (dbConexion Is Nothing) Then
            ' One command object is reused for both metadata queries; only its CommandText changes
            ' between them.
            Dim cmdConsulta As SqlCommand = New SqlCommand
            cmdConsulta.Connection = dbConexion
            Dim dtrConsulta As SqlDataReader
            Dim strSQL As String = ""
            strSQL = "SELECT * FROM producto_catalogo "
            strSQL &= "WHERE "
            ' Numeric ids are joined into the text as they are. For example, dblProducto 3,
            ' dblIdiomaSel 1 and CatId 7 give "producto_id = 3 AND idioma_id = 1 AND
            ' productocat_id = 7".
            strSQL &= "producto_id = " & dblProducto & " AND "
            strSQL &= "idioma_id = " & dblIdiomaSel & " AND "
            strSQL &= "productocat_id = " & CatId

            cmdConsulta.CommandText = strSQL
            Try
                dtrConsulta = cmdConsulta.ExecuteReader()
                ' If more than one catalog row matches, each later row overwrites the captions and
                ' settings of the one before. If none match, the captions stay as designed and
                ' strTabla stays empty. A DBNull in any of these columns fails the string or
                ' Boolean conversion and ends in the Catch below.
                While dtrConsulta.Read()
                    Me.Text = dtrConsulta("productocat_nombre_modulo")
                    lblNombreModulo.Text = dtrConsulta("productocat_nombre_modulo")
                    tsbNuevo.Text = dtrConsulta("productocat_nuevo")
                    tsbNuevo.ToolTipText = dtrConsulta("productocat_nuevo")
                    tsbGuardar.Text = dtrConsulta("productocat_guardar")
                    tsbGuardar.ToolTipText = dtrConsulta("productocat_guardar")
                    tsbCerrar.Text = dtrConsulta("productocat_cerrar")
                    tsbCerrar.ToolTipText = dtrConsulta("productocat_cerrar")
                    strTabla = dtrConsulta("productocat_tabla")
                    ' The bit column is converted to Boolean through late binding; this value
                    ' decides every later key branch in the form.
                    bClaveNumerica = dtrConsulta("productocat_clave_numerica")
                End While
                ' The reader must be closed before the same command and connection can run the
                ' column query below.
                dtrConsulta.Close()

                ' A group header is always placed first in the panel, even when no columns are
                ' found.
                Dim igh As InputGroupHeader
                igh = New InputGroupHeader
                igh.Text = "Datos Generales"
                igh.BackColor = Color.FromArgb(36, 83, 132)
                igh.ForeColor = Color.White
                ipModulo.Items.Add(igh)

                ' With no table name there is nothing to describe, so the panel keeps only the
                ' header.
                If strTabla.Length > 0 Then
                    ' Joins the server's column catalog with columna_descripcion, so only columns
                    ' with a non-empty description get a control, each carrying the type facts of
                    ' the real column. ORDER BY ordinal position lays the controls out in table
                    ' order.
                    strSQL = "SELECT "
                    strSQL &= "a.COLUMN_NAME"
                    strSQL &= ",a.DATA_TYPE"
                    strSQL &= ",a.CHARACTER_MAXIMUM_LENGTH"
                    strSQL &= ",a.NUMERIC_PRECISION"
                    strSQL &= ",a.NUMERIC_SCALE"
                    strSQL &= ",b.coldesc_descripcion"
                    strSQL &= ",b.coldesc_query_listado"
                    strSQL &= ",b.coldesc_campo_id"
                    strSQL &= ",b.coldesc_readonly"
                    strSQL &= ",b.coldesc_password "
                    strSQL &= "FROM "
                    strSQL &= "information_schema.columns a,"
                    strSQL &= "dbo.columna_descripcion b "
                    strSQL &= "WHERE "
                    strSQL &= "a.TABLE_NAME = b.coldesc_tabla AND "
                    strSQL &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strSQL &= "a.TABLE_NAME = '" & strTabla & "' AND "
                    strSQL &= "LEN(b.coldesc_descripcion) > 0 "
                    strSQL &= "ORDER BY "
                    strSQL &= "a.ORDINAL_POSITION"
                    cmdConsulta.CommandText = strSQL

                    dtrConsulta = cmdConsulta.ExecuteReader()
                    Dim bCampoId As Boolean
                    Dim igl As InputLabel
                    Dim itb As InputTextBox
                    Dim itb1 As InputTextBox
                    Dim idp As InputDatePicker
                    Dim icb As InputCheckBox
                    Dim icmb As InputComboBox
                    While dtrConsulta.Read()
                        bCampoId = False
                        ' The flagged column becomes the key column. strCampoId is not reset for
                        ' each row, so a later flagged row replaces an earlier one.
                        If dtrConsulta("coldesc_campo_id") Then
                            strCampoId = dtrConsulta("COLUMN_NAME")
                            bCampoId = True
                        Else
                            bCampoId = False
                        End If
                        ' The label uses BreakType.None so the editor that follows shares its row;
                        ' each editor then uses BreakType.Row to end that row.
                        igl = New InputLabel
                        ' The caption is the description plus a colon; for example, a description
                        ' Nombre is shown as "Nombre:".
                        igl.Text = dtrConsulta("coldesc_descripcion") & ":"
                        igl.Width = 120
                        igl.Break = BreakType.None
                        ipModulo.Items.Add(igl)

                        ' An empty listing query means a free-entry control chosen by SQL type. A
                        ' non-empty one means a drop-down list filled from that query.
                        If CStr(dtrConsulta("coldesc_query_listado")).Length = 0 Then
                            ' Only the types named in these cases get an editor. Any other type,
                            ' such as decimal or varchar, leaves a label with no control, and such
                            ' a column is then never read or written by name.
                            Select Case dtrConsulta("DATA_TYPE")
                                ' Whole and fixed-point numbers are edited as text. Guardar later
                                ' sends that text as a parameter and lets SQL Server convert it.
                                Case "numeric", "tinyint", "int"
                                    itb = New InputTextBox
                                    itb.Name = dtrConsulta("COLUMN_NAME")
                                    ' Read-only columns can be seen but not typed into.
                                    ' NuevaCaptura, ObtieneInformacion and Guardar still set and
                                    ' read their text.
                                    itb.ReadOnly = dtrConsulta("coldesc_readonly")
                                    itb.Width = 100
                                    itb.Break = BreakType.Row
                                    ' When the password flag is set, the typed characters are
                                    ' masked with the system password character.
                                    itb.UseSystemPasswordChar = dtrConsulta("coldesc_password")
                                    ' The "Id" tag marks the key editor; the other routines find
                                    ' that editor by comparing Name with strCampoId.
                                    If bCampoId Then
                                        itb.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(itb)
                                Case "nvarchar"
                                    itb1 = New InputTextBox
                                    itb1.Name = dtrConsulta("COLUMN_NAME")
                                    itb1.ReadOnly = dtrConsulta("coldesc_readonly")
                                    itb1.Width = 300
                                    itb1.Break = BreakType.Row
                                    itb1.UseSystemPasswordChar = dtrConsulta("coldesc_password")
                                    ' Prefills the e-mail only when the column is ageusr_email and
                                    ' the table is any table other than agencia_usuario.
                                    ' NuevaCaptura applies the same rule when it clears the form.
                                    If Not (strTabla = "agencia_usuario") And (dtrConsulta("COLUMN_NAME") = "ageusr_email") Then
                                        itb1.Text = strUsrEmail
                                    End If
                                    If bCampoId Then
                                        itb1.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(itb1)
                                Case "datetime"
                                    idp = New InputDatePicker
                                    idp.Name = dtrConsulta("COLUMN_NAME")
                                    idp.Width = 120
                                    idp.Break = BreakType.Row
                                    ' New dates default to the current moment. Only the date part
                                    ' survives a save, since Guardar formats it as yyyyMMdd.
                                    idp.Value = Now
                                    If bCampoId Then
                                        idp.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(idp)
                                ' Check boxes start unchecked here, while NuevaCaptura, which Load
                                ' calls for new records, sets them all to checked.
                                Case "bit"
                                    icb = New InputCheckBox
                                    icb.Name = dtrConsulta("COLUMN_NAME")
                                    icb.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
                                    icb.Checked = False
                                    icb.Break = BreakType.Row
                                    If bCampoId Then
                                        icb.Tag = "Id"
                                    End If
                                    ipModulo.Items.Add(icb)
                            End Select
                        Else
                            ' Drop-down lists get no read-only or password setting and no "Id"
                            ' tag, even when the column is the key column.
                            icmb = New InputComboBox
                            icmb.Name = dtrConsulta("COLUMN_NAME")
                            ' DropDownList style limits the user to entries from the bound list.
                            icmb.DropDownStyle = InputComboBoxStyle.DropDownList
                            icmb.Width = 300
                            icmb.Break = BreakType.Row
                            ipModulo.Items.Add(icmb)
                            ' Any earlier binding and items are cleared before the fresh list is
                            ' bound.
                            icmb.DataSource = Nothing
                            icmb.Items.Clear()
                            icmb.Text = ""
                            ' A second connection is opened because the outer reader is still open
                            ' on the first one. A connection without multiple active result sets
                            ' cannot run another command while a reader is open on it.
                            Dim dbConnCmb As System.Data.SqlClient.SqlConnection = DbConn()
                            If Not (dbConnCmb Is Nothing) Then
                                Dim cmdCmb As New System.Data.SqlClient.SqlCommand
                                cmdCmb.Connection = dbConnCmb
                                ' The listing query is taken verbatim from the metadata row. It
                                ' must return columns named id and nombre, which become the value
                                ' and display members below.
                                cmdCmb.CommandText = dtrConsulta("coldesc_query_listado")
                                Dim dadCmb As New System.Data.SqlClient.SqlDataAdapter
                                dadCmb.SelectCommand = cmdCmb
                                Dim dtsCmb As New DataSet
                                dadCmb.Fill(dtsCmb, "Listado")
                                ' Value and display members are set before DataSource, so the list
                                ' binds with the right columns at once.
                                icmb.ValueMember = "id"
                                icmb.DisplayMember = "nombre"
                                icmb.DataSource = dtsCmb.Tables("Listado")
                                ' Only the second connection is closed here; the outer one stays
                                ' in use for the remaining metadata rows.
                                dbConnCmb.Close()
                            End If

                        End If
                    End While
                    dtrConsulta.Close()
                End If
            Catch ex As Exception
                ' Any failure during the build stops it at that point, keeps the controls created
                ' so far, and shows the server message.
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Runs whether or not the Try failed, so the outer connection is closed once on every
            ' path.
            dbConexion.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clears the form and the stored key, so the next save inserts a new record instead of
    ''' updating the one shown.
    ''' </summary>
    Private Sub tsbNuevo_Click(sender As Object, e As EventArgs) Handles tsbNuevo.Click
        NuevaCaptura()
    End Sub

    ''' <summary>
    ''' Saving happens only after the user answers Yes. Answering No leaves the form and the stored
    ''' key unchanged.
    ''' </summary>
    Private Sub tsbGuardar_Click(sender As Object, e As EventArgs) Handles tsbGuardar.Click
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    Private Sub tsbCerrar_Click(sender As Object, e As EventArgs) Handles tsbCerrar.Click
        ' Closes the form without saving; unsaved edits are dropped without a prompt.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets both keys to their new-record values and puts each editor back to its starting value.
    ''' Items are told apart by their runtime type name. Labels, the header and drop-down lists
    ''' match no case and are left as they are, so a list keeps its last selection.
    ''' </summary>
    Private Sub NuevaCaptura()
        Clave = 0
        ClaveStr = ""
        Dim icItem As Object
        Dim itbItem As InputTextBox
        Dim idpItem As InputDatePicker
        Dim icbItem As InputCheckBox
        For Each icItem In ipModulo.Items
            ' Comparing the type name as a string lets one loop handle the mixed item collection.
            ' The Object variable is then assigned to a typed variable through late binding.
            Select Case icItem.GetType.Name()
                Case "InputTextBox"
                    itbItem = icItem
                    ' Uses the same e-mail prefill rule as the control builder. Every other text
                    ' box, including read-only and key boxes, is emptied.
                    If Not (strTabla = "agencia_usuario") And (itbItem.Name = "ageusr_email") Then
                        itbItem.Text = strUsrEmail
                    Else
                        itbItem.Text = ""
                    End If
                Case "InputDatePicker"
                    idpItem = icItem
                    ' Dates are reset to the current moment, matching their value at creation.
                    idpItem.Value = Now
                Case "InputCheckBox"
                    icbItem = icItem
                    ' New records start with every check box set to checked, unlike the unchecked
                    ' state given at creation.
                    icbItem.Checked = True
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Loads one row by numeric key into the controls. NuevaCaptura runs first so that fields the
    ''' row does not fill stay blank. It also zeroes Clave, which is why the id is stored again only
    ''' after that call.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblId As Double)
        NuevaCaptura()
        Clave = dblId

        Dim dbConexion As System.Data.SqlClient.SqlConnection = DbConn()
        If Not (dbConexion Is Nothing) Then
            Dim cmdConsulta As SqlCommand = New SqlCommand
            cmdConsulta.Connection = dbConexion
            Dim dtrConsulta As SqlDataReader
            Dim strSQL As String
            ' Also filters on agencia_id = dblAgSel, so a key that exists only under another
            ' agency finds no row. For example, id 42 with dblAgSel 3 adds "agencia_id = 3 AND
            ' <key column> = 42".
            strSQL = "SELECT * FROM " & strTabla & " WHERE agencia_id = " & dblAgSel & " AND " & strCampoId & " = " & dblId

            cmdConsulta.CommandText = strSQL
            Dim i As Integer
            Dim icItem As Object
            Dim itbItem As InputTextBox
            Dim icbItem As InputComboBox
            Dim idpItem As InputDatePicker
            Dim icbxItem As InputCheckBox
            Try
                dtrConsulta = cmdConsulta.ExecuteReader()
                i = 0
                ' With no matching row the controls stay blank, yet Clave still holds the id, so a
                ' later save takes the UPDATE path for that key. If several rows match, the last
                ' one read sets the values.
                While dtrConsulta.Read()
                    ' For each result column, every panel item is scanned and written only when
                    ' its Name equals the column name. Columns with no control of the same name
                    ' are skipped.
                    For i = 0 To dtrConsulta.FieldCount - 1
                        For Each icItem In ipModulo.Items
                            Select Case icItem.GetType.Name()
                                Case "InputTextBox"
                                    itbItem = icItem
                                    ' DBNull values are skipped, so the blank left by NuevaCaptura
                                    ' stays in place.
                                    If itbItem.Name = dtrConsulta.GetName(i) And Not dtrConsulta.IsDBNull(i) Then
                                        itbItem.Text = dtrConsulta(i)
                                    End If
                                Case "InputComboBox"
                                    icbItem = icItem
                                    ' Drop-down lists take the raw value as SelectedValue without
                                    ' a DBNull check, and it is matched against the list's id
                                    ' column.
                                    If icbItem.Name = dtrConsulta.GetName(i) Then
                                        icbItem.SelectedValue = dtrConsulta(i)
                                    End If
                                Case "InputDatePicker"
                                    idpItem = icItem
                                    If idpItem.Name = dtrConsulta.GetName(i) And Not dtrConsulta.IsDBNull(i) Then
                                        ' The stored datetime, including its time part, is shown
                                        ' as read; the time is dropped only when the form is
                                        ' saved.
                                        idpItem.Value = dtrConsulta(i)
                                    End If
                                Case "InputCheckBox"
                                    icbxItem = icItem
                                    If icbxItem.Name = dtrConsulta.GetName(i) And Not dtrConsulta.IsDBNull(i) Then
                                        ' The bit value is converted to Boolean through late
                                        ' binding.
                                        icbxItem.Checked = dtrConsulta(i)
                                    End If
                            End Select
                        Next
                    Next
                End While
                dtrConsulta.Close()
            Catch ex As Exception
                ' The connection is closed in the handler and the method returns, so the Close
                ' after the Try is not reached a second time.
                dbConexion.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            dbConexion.Close()



        End If
    End Sub


    ''' <summary>
    ''' Same loading flow as the numeric overload, but for text keys. The key is stored in ClaveStr
    ''' only after NuevaCaptura has cleared it.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal strId As String)
        NuevaCaptura()
        ClaveStr = strId

        Dim dbConexion As System.Data.SqlClient.SqlConnection = DbConn()
        If Not (dbConexion Is Nothing) Then
            Dim cmdConsulta As SqlCommand = New SqlCommand
            cmdConsulta.Connection = dbConexion
            Dim dtrConsulta As SqlDataReader
            Dim strSQL As String
            ' Single quotes in the key are doubled so the value stays one SQL string literal; for
            ' example, O'Hara becomes 'O''Hara'.
            strSQL = "SELECT * FROM " & strTabla & " WHERE agencia_id = " & dblAgSel & " AND " & strCampoId & " = '" & Replace(ClaveStr, "'", "''") & "'"

            cmdConsulta.CommandText = strSQL
            Dim i As Integer
            Dim icItem As Object
            Dim itbItem As InputTextBox
            Dim icbItem As InputComboBox
            Dim idpItem As InputDatePicker
            Dim icbxItem As InputCheckBox
            Try
                dtrConsulta = cmdConsulta.ExecuteReader()
                i = 0
                ' The loop body repeats the numeric overload. Each column is matched by name to
                ' the panel items, DBNull is skipped for text boxes, dates and check boxes, and
                ' drop-down lists take the raw value.
                While dtrConsulta.Read()
                    For i = 0 To dtrConsulta.FieldCount - 1
                        For Each icItem In ipModulo.Items
                            Select Case icItem.GetType.Name()
                                Case "InputTextBox"
                                    itbItem = icItem
                                    If itbItem.Name = dtrConsulta.GetName(i) And Not dtrConsulta.IsDBNull(i) Then
                                        itbItem.Text = dtrConsulta(i)
                                    End If
                                Case "InputComboBox"
                                    icbItem = icItem
                                    If icbItem.Name = dtrConsulta.GetName(i) Then
                                        icbItem.SelectedValue = dtrConsulta(i)
                                    End If
                                Case "InputDatePicker"
                                    idpItem = icItem
                                    If idpItem.Name = dtrConsulta.GetName(i) And Not dtrConsulta.IsDBNull(i) Then
                                        idpItem.Value = dtrConsulta(i)
                                    End If
                                Case "InputCheckBox"
                                    icbxItem = icItem
                                    If icbxItem.Name = dtrConsulta.GetName(i) And Not dtrConsulta.IsDBNull(i) Then
                                        icbxItem.Checked = dtrConsulta(i)
                                    End If
                            End Select
                        Next
                    Next
                End While
                dtrConsulta.Close()
            Catch ex As Exception
                dbConexion.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            dbConexion.Close()
        End If
    End Sub

    Private Function ParametroValor(ByVal cmd As SqlCommand, ByVal valor As Object) As String
        Dim strNombre As String = "@v" & cmd.Parameters.Count
        ' AddWithValue infers the SQL type from the .NET value. Text box text is passed as a
        ' string, and SQL Server converts it to the column type when the statement runs.
        cmd.Parameters.AddWithValue(strNombre, valor)
        Return strNombre
    End Function

    ''' <summary>
    ''' Writes the form to the table in one transaction, along four paths: a new numeric key
    ''' (generate the key, then INSERT), an existing numeric key (UPDATE), a new text key (INSERT
    ''' with the typed key) and an existing text key (UPDATE). Every command runs on the single
    ''' cmdSql, so parameters added by ParametroValor stay on it for the rest of the call.
    ''' </summary>
    Private Sub Guardar()
        Dim dbConexion As System.Data.SqlClient.SqlConnection = DbConn()
        If Not (dbConexion Is Nothing) Then
            ' The transaction must be attached to each command on this connection, which is why
            ' cmdSql.Transaction is set before any statement runs.
            Dim dbTrans As System.Data.SqlClient.SqlTransaction = dbConexion.BeginTransaction()
            Dim cmdSql As SqlCommand = New SqlCommand
            cmdSql.Connection = dbConexion
            cmdSql.Transaction = dbTrans
            Dim strSQLUp As String = ""
            Dim strSQLIn As String = ""
            Dim strSQLVls As String = ""
            ' Set once the key column has received its value in the INSERT lists, so the key is
            ' written only once.
            Dim bIdG As Boolean = False
            If bClaveNumerica = True Then
                If Clave = 0 Then
                    ' The next key is the current maximum plus one, computed inside the
                    ' transaction. For a table whose largest key is 41, Clave becomes 42; for an
                    ' empty table ISNULL turns the missing maximum into 0, so the first key is 1.
                    strSQLUp = "SELECT ISNULL(MAX(" & strCampoId & "), 0) + 1 FROM " & strTabla
                    cmdSql.CommandText = strSQLUp
                    Try
                        Clave = cmdSql.ExecuteScalar()
                    Catch ex As Exception
                        ' A failed key lookup rolls back and closes before returning, so no open
                        ' transaction is left behind.
                        dbTrans.Rollback()
                        dbConexion.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    Dim dtrConsulta As SqlDataReader
                    ' Same column metadata as the form builder, without coldesc_password. It also
                    ' takes agencia_id even with no description, so each inserted row carries the
                    ' current agency.
                    strSQLUp = "SELECT "
                    strSQLUp &= "a.COLUMN_NAME"
                    strSQLUp &= ",a.DATA_TYPE"
                    strSQLUp &= ",a.CHARACTER_MAXIMUM_LENGTH"
                    strSQLUp &= ",a.NUMERIC_PRECISION"
                    strSQLUp &= ",a.NUMERIC_SCALE"
                    strSQLUp &= ",b.coldesc_descripcion"
                    strSQLUp &= ",b.coldesc_query_listado"
                    strSQLUp &= ",b.coldesc_campo_id"
                    strSQLUp &= ",b.coldesc_readonly "
                    strSQLUp &= "FROM "
                    strSQLUp &= "information_schema.columns a,"
                    strSQLUp &= "dbo.columna_descripcion b "
                    strSQLUp &= "WHERE "
                    strSQLUp &= "a.TABLE_NAME = b.coldesc_tabla AND "
                    strSQLUp &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strSQLUp &= "a.TABLE_NAME = '" & strTabla & "' AND "
                    strSQLUp &= "(LEN(b.coldesc_descripcion) > 0 OR a.COLUMN_NAME = 'agencia_id') "
                    strSQLUp &= "ORDER BY "
                    strSQLUp &= "a.ORDINAL_POSITION"
                    cmdSql.CommandText = strSQLUp
                    ' The column list and the value list are built together from this reader, one
                    ' entry per metadata row, in ordinal order.
                    dtrConsulta = cmdSql.ExecuteReader()
                    Dim icItem As Object
                    Dim itbItem As InputTextBox
                    Dim icbItem As InputComboBox
                    Dim idpItem As InputDatePicker
                    Dim icbxItem As InputCheckBox
                    While dtrConsulta.Read()
                        ' Every metadata row adds its name to the column list, so the VALUES list
                        ' must gain exactly one entry per row. A column without a matching control
                        ' of a handled type adds a name but no value, and the server then rejects
                        ' the INSERT, which the Try below rolls back.
                        If strSQLIn.Length = 0 Then
                            strSQLIn = dtrConsulta("COLUMN_NAME")
                        Else
                            strSQLIn &= "," & dtrConsulta("COLUMN_NAME")
                        End If
                        ' agencia_id always takes dblAgSel, never a control value; for example, 3
                        ' is written as 3.
                        If dtrConsulta("COLUMN_NAME") = "agencia_id" Then
                            If strSQLVls.Length = 0 Then
                                strSQLVls = dblAgSel
                            Else
                                strSQLVls &= "," & dblAgSel
                            End If
                        Else
                            For Each icItem In ipModulo.Items
                                Select Case icItem.GetType.Name()
                                    Case "InputTextBox"
                                        itbItem = icItem
                                        ' The key column is written from Clave rather than from
                                        ' the text box. bIdG stops a second matching text box from
                                        ' adding it again.
                                        If itbItem.Name = strCampoId And itbItem.Name = dtrConsulta("COLUMN_NAME") And bIdG = False Then
                                            bIdG = True
                                            If strSQLVls.Length = 0 Then
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "numeric", "int", "tinyint"
                                                        ' Clave is a Double turned into text, so 42 is
                                                        ' written as 42.
                                                        strSQLVls = Clave
                                                    Case "nvarchar"
                                                        strSQLVls = "'" & Clave & "'"
                                                End Select
                                            Else
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "numeric", "int", "tinyint"
                                                        strSQLVls &= "," & Clave
                                                    Case "nvarchar"
                                                        strSQLVls &= ",'" & Clave & "'"
                                                End Select

                                            End If
                                        Else
                                            If itbItem.Name = dtrConsulta("COLUMN_NAME") Then
                                                If strSQLVls.Length = 0 Then
                                                    Select Case dtrConsulta("DATA_TYPE")
                                                        Case "numeric", "int", "tinyint"
                                                            ' Numeric text goes in as a parameter name, so a
                                                            ' value list may read 42,@v0,'abc', with the text
                                                            ' box content carried by @v0.
                                                            strSQLVls = ParametroValor(cmdSql, itbItem.Text)
                                                        Case "nvarchar"
                                                            ' Text columns are written as quoted literals with
                                                            ' quotes doubled, so a user typing it's produces
                                                            ' 'it''s'.
                                                            strSQLVls = "'" & Replace(itbItem.Text, "'", "''") & "'"
                                                    End Select
                                                Else
                                                    Select Case dtrConsulta("DATA_TYPE")
                                                        Case "numeric", "int", "tinyint"
                                                            strSQLVls &= "," & ParametroValor(cmdSql, itbItem.Text)
                                                        Case "nvarchar"
                                                            strSQLVls &= ",'" & Replace(itbItem.Text, "'", "''") & "'"
                                                    End Select
                                                End If
                                            End If
                                        End If
                                    Case "InputComboBox"
                                        icbItem = icItem
                                        If icbItem.Name = dtrConsulta("COLUMN_NAME") Then
                                            If strSQLVls.Length = 0 Then
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    ' In this path only numeric and int are matched for
                                                    ' lists; the selected value is inserted unquoted.
                                                    Case "numeric", "int"
                                                        strSQLVls = icbItem.SelectedValue
                                                    Case "nvarchar"
                                                        strSQLVls = "'" & icbItem.SelectedValue & "'"
                                                End Select
                                            Else
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "numeric", "int"
                                                        strSQLVls &= "," & icbItem.SelectedValue
                                                    Case "nvarchar"
                                                        strSQLVls &= ",'" & icbItem.SelectedValue & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputDatePicker"
                                        idpItem = icItem
                                        If idpItem.Name = dtrConsulta("COLUMN_NAME") Then
                                            If strSQLVls.Length = 0 Then
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "datetime"
                                                        ' The date is written as yyyyMMdd, a form SQL Server
                                                        ' reads the same way under any language setting. The
                                                        ' time of day is dropped, so the stored value is
                                                        ' midnight of that day.
                                                        strSQLVls = "'" & Format(idpItem.Value, "yyyyMMdd") & "'"
                                                End Select
                                            Else
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "datetime"
                                                        strSQLVls &= ",'" & Format(idpItem.Value, "yyyyMMdd") & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputCheckBox"
                                        icbxItem = icItem
                                        If icbxItem.Name = dtrConsulta("COLUMN_NAME") Then
                                            If strSQLVls.Length = 0 Then
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "bit"
                                                        ' Bit columns take the literal 1 or 0 from the check
                                                        ' state.
                                                        If icbxItem.Checked Then
                                                            strSQLVls = "1"
                                                        Else
                                                            strSQLVls = "0"
                                                        End If
                                                End Select
                                            Else
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "bit"
                                                        If icbxItem.Checked Then
                                                            strSQLVls &= ",1"
                                                        Else
                                                            strSQLVls &= ",0"
                                                        End If
                                                End Select
                                            End If
                                        End If
                                End Select
                            Next
                        End If
                    End While
                    dtrConsulta.Close()

                    ' The database and schema are fixed in the statement; only the table part
                    ' comes from the catalog.
                    strSQLUp = "INSERT INTO [corponline].[dbo].[" & strTabla & "]"
                    strSQLUp &= "("
                    strSQLUp &= strSQLIn & ")"
                    strSQLUp &= "VALUES("
                    strSQLUp &= strSQLVls & ")"
                    cmdSql.CommandText = strSQLUp
                    Try
                        ' ExecuteScalar is used only to run the statement; its result is ignored.
                        cmdSql.ExecuteScalar()
                    Catch ex As Exception
                        ' On failure Clave goes back to zero, so the form stays in new-record mode
                        ' and the next save computes a fresh key.
                        Clave = 0
                        dbTrans.Rollback()
                        dbConexion.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    Dim i As Integer
                    i = 0
                    ' Shows the generated key in the first text box named after the key column.
                    ' With Clave now non-zero, the next save from this form updates that row.
                    For Each icItem In ipModulo.Items
                        Select Case icItem.GetType.Name()
                            Case "InputTextBox"
                                itbItem = icItem
                                If itbItem.Name = strCampoId Then
                                    itbItem.Text = Clave
                                    Exit For
                                End If
                        End Select
                    Next
                Else
                    Dim icItem As Object
                    Dim itbItem As InputTextBox
                    Dim icbItem As InputComboBox
                    Dim idpItem As InputDatePicker
                    Dim icbxItem As InputCheckBox
                    ' Existing record with a numeric key: builds one SET entry for each panel
                    ' control other than the key column, and uses the live column type to decide
                    ' how each value is written.
                    strSQLUp = "UPDATE [corponline].[dbo].[" & strTabla & "] "
                    strSQLUp &= "SET "
                    Dim i As Integer
                    i = 0
                    For Each icItem In ipModulo.Items
                        Select Case icItem.GetType.Name()
                            Case "InputTextBox"
                                itbItem = icItem
                                ' The key column is never in the SET list, so editing its text box
                                ' does not change the stored key.
                                If itbItem.Name <> strCampoId Then
                                    ' i counts the controls taken so far; only the one with i = 1
                                    ' gets no leading comma.
                                    i += 1
                                    Dim strTipoCampo As String = ""
                                    ' Looks up the column's SQL type for each control. This lookup
                                    ' matches on the column name and the information_schema table
                                    ' name. ExecuteScalar returns the first row's type, or Nothing
                                    ' when no row matches, and then no Case below is taken.
                                    strTipoCampo = "SELECT "
                                    strTipoCampo &= "a.DATA_TYPE "
                                    strTipoCampo &= "FROM "
                                    strTipoCampo &= "information_schema.columns a,"
                                    strTipoCampo &= "dbo.columna_descripcion b "
                                    strTipoCampo &= "WHERE "
                                    strTipoCampo &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipoCampo &= "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipoCampo &= "a.COLUMN_NAME = '" & itbItem.Name & "'"
                                    cmdSql.CommandText = strTipoCampo
                                    Dim strDataType As String
                                    ' This runs on cmdSql with the parameters added so far still
                                    ' attached; the lookup text does not refer to them.
                                    strDataType = cmdSql.ExecuteScalar()
                                    Select Case strDataType
                                        Case "numeric", "int", "tinyint"
                                            If i = 1 Then
                                                ' For example, two numeric boxes named a and b give
                                                ' "SET a = @v0,b = @v1", with the boxes' text as the
                                                ' parameter values.
                                                strSQLUp &= itbItem.Name & " = " & ParametroValor(cmdSql, itbItem.Text)
                                            Else
                                                strSQLUp &= "," & itbItem.Name & " = " & ParametroValor(cmdSql, itbItem.Text)
                                            End If
                                        Case "nvarchar"
                                            If i = 1 Then
                                                strSQLUp &= itbItem.Name & " = '" & Replace(itbItem.Text, "'", "''") & "'"
                                            Else
                                                strSQLUp &= "," & itbItem.Name & " = '" & Replace(itbItem.Text, "'", "''") & "'"
                                            End If
                                    End Select
                                End If
                            Case "InputComboBox"
                                icbItem = icItem
                                If icbItem.Name <> strCampoId Then
                                    i += 1
                                    Dim strTipoCampo As String = ""
                                    strTipoCampo = "SELECT "
                                    strTipoCampo &= "a.DATA_TYPE "
                                    strTipoCampo &= "FROM "
                                    strTipoCampo &= "information_schema.columns a,"
                                    strTipoCampo &= "dbo.columna_descripcion b "
                                    strTipoCampo &= "WHERE "
                                    strTipoCampo &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipoCampo &= "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipoCampo &= "a.COLUMN_NAME = '" & icbItem.Name & "'"
                                    cmdSql.CommandText = strTipoCampo
                                    Dim strDataType As String
                                    strDataType = cmdSql.ExecuteScalar()
                                    Select Case strDataType
                                        Case "numeric", "int", "tinyint"
                                            If i = 1 Then
                                                ' The list's selected value is put into the text
                                                ' unquoted for numeric types, and quoted without
                                                ' doubling for nvarchar.
                                                strSQLUp &= icbItem.Name & " = " & icbItem.SelectedValue
                                            Else
                                                strSQLUp &= "," & icbItem.Name & " = " & icbItem.SelectedValue
                                            End If
                                        Case "nvarchar"
                                            If i = 1 Then
                                                strSQLUp &= icbItem.Name & " = '" & icbItem.SelectedValue & "'"
                                            Else
                                                strSQLUp &= "," & icbItem.Name & " = '" & icbItem.SelectedValue & "'"
                                            End If
                                    End Select
                                End If
                            Case "InputDatePicker"
                                idpItem = icItem
                                If idpItem.Name <> strCampoId Then
                                    i += 1
                                    Dim strTipoCampo As String = ""
                                    strTipoCampo = "SELECT "
                                    strTipoCampo &= "a.DATA_TYPE "
                                    strTipoCampo &= "FROM "
                                    strTipoCampo &= "information_schema.columns a,"
                                    strTipoCampo &= "dbo.columna_descripcion b "
                                    strTipoCampo &= "WHERE "
                                    strTipoCampo &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipoCampo &= "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipoCampo &= "a.COLUMN_NAME = '" & idpItem.Name & "'"
                                    cmdSql.CommandText = strTipoCampo
                                    Dim strDataType As String
                                    strDataType = cmdSql.ExecuteScalar()
                                    Select Case strDataType
                                        Case "datetime"
                                            If i = 1 Then
                                                ' Uses the same yyyyMMdd form as the insert path, so
                                                ' updating a date also discards its time.
                                                strSQLUp &= idpItem.Name & " = '" & Format(idpItem.Value, "yyyyMMdd") & "'"
                                            Else
                                                strSQLUp &= "," & idpItem.Name & " = '" & Format(idpItem.Value, "yyyyMMdd") & "'"
                                            End If
                                    End Select
                                End If
                            Case "InputCheckBox"
                                icbxItem = icItem
                                If icbxItem.Name <> strCampoId Then
                                    i += 1
                                    Dim strTipoCampo As String = ""
                                    strTipoCampo = "SELECT "
                                    strTipoCampo &= "a.DATA_TYPE "
                                    strTipoCampo &= "FROM "
                                    strTipoCampo &= "information_schema.columns a,"
                                    strTipoCampo &= "dbo.columna_descripcion b "
                                    strTipoCampo &= "WHERE "
                                    strTipoCampo &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipoCampo &= "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipoCampo &= "a.COLUMN_NAME = '" & icbxItem.Name & "'"
                                    cmdSql.CommandText = strTipoCampo
                                    Dim strDataType As String
                                    strDataType = cmdSql.ExecuteScalar()
                                    Select Case strDataType
                                        Case "bit"
                                            If i = 1 Then
                                                ' Bit columns become the literal 1 or 0, as in the
                                                ' insert.
                                                If icbxItem.Checked = True Then
                                                    strSQLUp &= icbxItem.Name & " = 1"
                                                Else
                                                    strSQLUp &= icbxItem.Name & " = 0"
                                                End If
                                            Else
                                                If icbxItem.Checked = True Then
                                                    strSQLUp &= "," & icbxItem.Name & " = 1"
                                                Else
                                                    strSQLUp &= "," & icbxItem.Name & " = 0"
                                                End If
                                            End If
                                    End Select
                                End If
                        End Select
                    Next
                    ' The row is chosen by agency and numeric key; Clave 42 with dblAgSel 3 gives
                    ' "WHERE agencia_id = 3 AND <key> = 42".
                    strSQLUp &= " WHERE "
                    strSQLUp &= "agencia_id = " & dblAgSel & " AND "
                    strSQLUp &= strCampoId & " = " & Clave
                    cmdSql.CommandText = strSQLUp
                    Try
                        ' If no row matches, the UPDATE changes nothing and raises no error, so
                        ' the success message is still shown.
                        cmdSql.ExecuteScalar()
                    Catch ex As Exception
                        dbTrans.Rollback()
                        dbConexion.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If
                ' Commit is reached only when no step above returned early. It makes the key
                ' lookup and the INSERT, or the UPDATE, permanent together.
                dbTrans.Commit()
                dbConexion.Close()
                MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Text key mode: an empty ClaveStr means a new record, and the key is taken from
                ' what the user typed rather than generated.
                If ClaveStr.Length = 0 Then
                    Dim dtrConsulta As SqlDataReader
                    ' Same metadata query as the numeric insert, again including agencia_id even
                    ' without a description.
                    strSQLUp = "SELECT "
                    strSQLUp &= "a.COLUMN_NAME"
                    strSQLUp &= ",a.DATA_TYPE"
                    strSQLUp &= ",a.CHARACTER_MAXIMUM_LENGTH"
                    strSQLUp &= ",a.NUMERIC_PRECISION"
                    strSQLUp &= ",a.NUMERIC_SCALE"
                    strSQLUp &= ",b.coldesc_descripcion"
                    strSQLUp &= ",b.coldesc_query_listado"
                    strSQLUp &= ",b.coldesc_campo_id"
                    strSQLUp &= ",b.coldesc_readonly "
                    strSQLUp &= "FROM "
                    strSQLUp &= "information_schema.columns a,"
                    strSQLUp &= "dbo.columna_descripcion b "
                    strSQLUp &= "WHERE "
                    strSQLUp &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                    strSQLUp &= "a.TABLE_NAME = b.coldesc_tabla AND "
                    strSQLUp &= "a.TABLE_NAME = '" & strTabla & "' AND "
                    strSQLUp &= "(LEN(b.coldesc_descripcion) > 0 OR a.COLUMN_NAME = 'agencia_id') "
                    strSQLUp &= "ORDER BY "
                    strSQLUp &= "a.ORDINAL_POSITION"
                    cmdSql.CommandText = strSQLUp
                    dtrConsulta = cmdSql.ExecuteReader()
                    Dim icItem As Object
                    Dim itbItem As InputTextBox
                    Dim icbItem As InputComboBox
                    Dim idpItem As InputDatePicker
                    Dim icbxItem As InputCheckBox
                    While dtrConsulta.Read()
                        If strSQLIn.Length = 0 Then
                            strSQLIn = dtrConsulta("COLUMN_NAME")
                        Else
                            strSQLIn &= "," & dtrConsulta("COLUMN_NAME")
                        End If
                        If dtrConsulta("COLUMN_NAME") = "agencia_id" Then
                            If strSQLVls.Length = 0 Then
                                strSQLVls = dblAgSel
                            Else
                                strSQLVls &= "," & dblAgSel
                            End If
                        Else
                            For Each icItem In ipModulo.Items
                                Select Case icItem.GetType.Name()
                                    Case "InputTextBox"
                                        itbItem = icItem
                                        ' The key column's value comes from the key text box,
                                        ' quoted with doubled quotes; only a numeric key type
                                        ' writes Clave instead.
                                        If itbItem.Name = strCampoId And itbItem.Name = dtrConsulta("COLUMN_NAME") And bIdG = False Then
                                            bIdG = True
                                            If strSQLVls.Length = 0 Then
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "numeric", "int", "tinyint"
                                                        strSQLVls = Clave
                                                    Case "nvarchar"
                                                        strSQLVls = "'" & Replace(itbItem.Text, "'", "''") & "'"
                                                End Select
                                            Else
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "numeric", "int", "tinyint"
                                                        strSQLVls &= "," & Clave
                                                    Case "nvarchar"
                                                        strSQLVls &= ",'" & Replace(itbItem.Text, "'", "''") & "'"
                                                End Select
                                            End If
                                        Else
                                            If itbItem.Name = dtrConsulta("COLUMN_NAME") Then
                                                If strSQLVls.Length = 0 Then
                                                    Select Case dtrConsulta("DATA_TYPE")
                                                        Case "numeric", "int", "tinyint"
                                                            ' Other numeric columns go in as parameters,
                                                            ' numbered on from any already on cmdSql.
                                                            strSQLVls = ParametroValor(cmdSql, itbItem.Text)
                                                        Case "nvarchar"
                                                            strSQLVls = "'" & Replace(itbItem.Text, "'", "''") & "'"
                                                    End Select
                                                Else
                                                    Select Case dtrConsulta("DATA_TYPE")
                                                        Case "numeric", "int", "tinyint"
                                                            strSQLVls &= "," & ParametroValor(cmdSql, itbItem.Text)
                                                        Case "nvarchar"
                                                            strSQLVls &= ",'" & Replace(itbItem.Text, "'", "''") & "'"
                                                    End Select
                                                End If
                                            End If
                                        End If
                                    Case "InputComboBox"
                                        icbItem = icItem
                                        If icbItem.Name = dtrConsulta("COLUMN_NAME") Then
                                            If strSQLVls.Length = 0 Then
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    ' This path also matches tinyint for lists, unlike
                                                    ' the numeric-key insert.
                                                    Case "numeric", "int", "tinyint"
                                                        strSQLVls = icbItem.SelectedValue
                                                    Case "nvarchar"
                                                        strSQLVls = "'" & icbItem.SelectedValue & "'"
                                                End Select
                                            Else
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "numeric", "int", "tinyint"
                                                        strSQLVls &= "," & icbItem.SelectedValue
                                                    Case "nvarchar"
                                                        strSQLVls &= ",'" & icbItem.SelectedValue & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputDatePicker"
                                        idpItem = icItem
                                        If idpItem.Name = dtrConsulta("COLUMN_NAME") Then
                                            If strSQLVls.Length = 0 Then
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "datetime"
                                                        ' Dates are written as yyyyMMdd here too, dropping
                                                        ' the time.
                                                        strSQLVls = "'" & Format(idpItem.Value, "yyyyMMdd") & "'"
                                                End Select
                                            Else
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "datetime"
                                                        strSQLVls &= ",'" & Format(idpItem.Value, "yyyyMMdd") & "'"
                                                End Select
                                            End If
                                        End If
                                    Case "InputCheckBox"
                                        icbxItem = icItem
                                        If icbxItem.Name = dtrConsulta("COLUMN_NAME") Then
                                            If strSQLVls.Length = 0 Then
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "bit"
                                                        If icbxItem.Checked Then
                                                            strSQLVls = "1"
                                                        Else
                                                            strSQLVls = "0"
                                                        End If
                                                End Select
                                            Else
                                                Select Case dtrConsulta("DATA_TYPE")
                                                    Case "bit"
                                                        If icbxItem.Checked Then
                                                            strSQLVls &= ",1"
                                                        Else
                                                            strSQLVls &= ",0"
                                                        End If
                                                End Select
                                            End If
                                        End If
                                End Select
                            Next
                        End If
                    End While
                    dtrConsulta.Close()

                    ' Same statement form as the numeric insert, with the database and schema
                    ' fixed.
                    strSQLUp = "INSERT INTO [corponline].[dbo].[" & strTabla & "]"
                    strSQLUp &= "("
                    strSQLUp &= strSQLIn & ")"
                    strSQLUp &= "VALUES("
                    strSQLUp &= strSQLVls & ")"
                    cmdSql.CommandText = strSQLUp
                    Try
                        cmdSql.ExecuteScalar()
                    Catch ex As Exception
                        ' Clave is reset on failure here too, while ClaveStr stays empty, so the
                        ' form remains in new-record mode.
                        Clave = 0
                        dbTrans.Rollback()
                        dbConexion.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    Dim i As Integer
                    i = 0
                    ' After the insert, ClaveStr takes the typed key from the first text box named
                    ' after the key column, so the next save updates that row.
                    For Each icItem In ipModulo.Items
                        Select Case icItem.GetType.Name()
                            Case "InputTextBox"
                                itbItem = icItem
                                If itbItem.Name = strCampoId Then
                                    ClaveStr = itbItem.Text
                                    Exit For
                                End If
                        End Select
                    Next
                Else
                    Dim icItem As Object
                    Dim itbItem As InputTextBox
                    Dim icbItem As InputComboBox
                    Dim idpItem As InputDatePicker
                    Dim icbxItem As InputCheckBox
                    ' Existing record with a text key: the SET list is built exactly as in the
                    ' numeric update, with one type lookup per control.
                    strSQLUp = "UPDATE [corponline].[dbo].[" & strTabla & "] "
                    strSQLUp &= "SET "
                    Dim i As Integer
                    i = 0
                    For Each icItem In ipModulo.Items
                        Select Case icItem.GetType.Name()
                            Case "InputTextBox"
                                itbItem = icItem
                                If itbItem.Name <> strCampoId Then
                                    i += 1
                                    Dim strTipoCampo As String = ""
                                    strTipoCampo = "SELECT "
                                    strTipoCampo &= "a.DATA_TYPE "
                                    strTipoCampo &= "FROM "
                                    strTipoCampo &= "information_schema.columns a,"
                                    strTipoCampo &= "dbo.columna_descripcion b "
                                    strTipoCampo &= "WHERE "
                                    strTipoCampo &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipoCampo &= "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipoCampo &= "a.COLUMN_NAME = '" & itbItem.Name & "'"
                                    cmdSql.CommandText = strTipoCampo
                                    Dim strDataType As String
                                    strDataType = cmdSql.ExecuteScalar()
                                    Select Case strDataType
                                        Case "numeric", "int", "tinyint"
                                            If i = 1 Then
                                                ' Numeric columns are again sent as parameters,
                                                ' while nvarchar columns are quoted with doubled
                                                ' quotes.
                                                strSQLUp &= itbItem.Name & " = " & ParametroValor(cmdSql, itbItem.Text)
                                            Else
                                                strSQLUp &= "," & itbItem.Name & " = " & ParametroValor(cmdSql, itbItem.Text)
                                            End If
                                        Case "nvarchar"
                                            If i = 1 Then
                                                strSQLUp &= itbItem.Name & " = '" & Replace(itbItem.Text, "'", "''") & "'"
                                            Else
                                                strSQLUp &= "," & itbItem.Name & " = '" & Replace(itbItem.Text, "'", "''") & "'"
                                            End If
                                    End Select
                                End If
                            Case "InputComboBox"
                                icbItem = icItem
                                If icbItem.Name <> strCampoId Then
                                    i += 1
                                    Dim strTipoCampo As String = ""
                                    strTipoCampo = "SELECT "
                                    strTipoCampo &= "a.DATA_TYPE "
                                    strTipoCampo &= "FROM "
                                    strTipoCampo &= "information_schema.columns a,"
                                    strTipoCampo &= "dbo.columna_descripcion b "
                                    strTipoCampo &= "WHERE "
                                    strTipoCampo &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipoCampo &= "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipoCampo &= "a.COLUMN_NAME = '" & icbItem.Name & "'"
                                    cmdSql.CommandText = strTipoCampo
                                    Dim strDataType As String
                                    strDataType = cmdSql.ExecuteScalar()
                                    Select Case strDataType
                                        Case "numeric", "int", "tinyint"
                                            If i = 1 Then
                                                ' The list's selected value is inserted as it is:
                                                ' unquoted for numbers, quoted for nvarchar.
                                                strSQLUp &= icbItem.Name & " = " & icbItem.SelectedValue
                                            Else
                                                strSQLUp &= "," & icbItem.Name & " = " & icbItem.SelectedValue
                                            End If
                                        Case "nvarchar"
                                            If i = 1 Then
                                                strSQLUp &= icbItem.Name & " = '" & icbItem.SelectedValue & "'"
                                            Else
                                                strSQLUp &= "," & icbItem.Name & " = '" & icbItem.SelectedValue & "'"
                                            End If
                                    End Select
                                End If
                            Case "InputDatePicker"
                                idpItem = icItem
                                If idpItem.Name <> strCampoId Then
                                    i += 1
                                    Dim strTipoCampo As String = ""
                                    strTipoCampo = "SELECT "
                                    strTipoCampo &= "a.DATA_TYPE "
                                    strTipoCampo &= "FROM "
                                    strTipoCampo &= "information_schema.columns a,"
                                    strTipoCampo &= "dbo.columna_descripcion b "
                                    strTipoCampo &= "WHERE "
                                    strTipoCampo &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipoCampo &= "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipoCampo &= "a.COLUMN_NAME = '" & idpItem.Name & "'"
                                    cmdSql.CommandText = strTipoCampo
                                    Dim strDataType As String
                                    strDataType = cmdSql.ExecuteScalar()
                                    Select Case strDataType
                                        Case "datetime"
                                            If i = 1 Then
                                                ' Dates lose their time part, as in the other save
                                                ' paths.
                                                strSQLUp &= idpItem.Name & " = '" & Format(idpItem.Value, "yyyyMMdd") & "'"
                                            Else
                                                strSQLUp &= "," & idpItem.Name & " = '" & Format(idpItem.Value, "yyyyMMdd") & "'"
                                            End If
                                    End Select
                                End If
                            Case "InputCheckBox"
                                icbxItem = icItem
                                If icbxItem.Name <> strCampoId Then
                                    i += 1
                                    Dim strTipoCampo As String = ""
                                    strTipoCampo = "SELECT "
                                    strTipoCampo &= "a.DATA_TYPE "
                                    strTipoCampo &= "FROM "
                                    strTipoCampo &= "information_schema.columns a,"
                                    strTipoCampo &= "dbo.columna_descripcion b "
                                    strTipoCampo &= "WHERE "
                                    strTipoCampo &= "a.COLUMN_NAME = b.coldesc_nombre AND "
                                    strTipoCampo &= "a.TABLE_NAME = '" & strTabla & "' AND "
                                    strTipoCampo &= "a.COLUMN_NAME = '" & icbxItem.Name & "'"
                                    cmdSql.CommandText = strTipoCampo
                                    Dim strDataType As String
                                    strDataType = cmdSql.ExecuteScalar()
                                    Select Case strDataType
                                        Case "bit"
                                            If i = 1 Then
                                                If icbxItem.Checked = True Then
                                                    strSQLUp &= icbxItem.Name & " = 1"
                                                Else
                                                    strSQLUp &= icbxItem.Name & " = 0"
                                                End If
                                            Else
                                                If icbxItem.Checked = True Then
                                                    strSQLUp &= "," & icbxItem.Name & " = 1"
                                                Else
                                                    strSQLUp &= "," & icbxItem.Name & " = 0"
                                                End If
                                            End If
                                    End Select
                                End If
                        End Select
                    Next
                    ' The WHERE clause is appended after the last SET entry and needs at least one
                    ' entry before it.
                    strSQLUp &= " WHERE "
                    strSQLUp &= "agencia_id = " & dblAgSel & " AND "
                    ' The row is chosen by agency and by the text key stored at load or insert
                    ' time, with quotes doubled. Changing the key text box does not change which
                    ' row is updated.
                    strSQLUp &= strCampoId & " = '" & Replace(ClaveStr, "'", "''") & "'"
                    cmdSql.CommandText = strSQLUp
                    Try
                        ' As in the numeric path, a WHERE that matches nothing still counts as
                        ' success.
                        cmdSql.ExecuteScalar()
                    Catch ex As Exception
                        dbTrans.Rollback()
                        dbConexion.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If
                ' Commits the INSERT or UPDATE; any earlier failure has already rolled back and
                ' returned.
                dbTrans.Commit()
                dbConexion.Close()
                MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


            End If
        End If
    End Sub

End Class
