''' <summary>
''' Shows the material quantities recorded for one event quotation and lets the user update them. On
''' load, or after picking an approved quotation in a listing dialog, ImportarEvento fills the event
''' header. Only when that header is found does it show the save button and load the classification
''' list. Changing the classification runs ObtieneInformacion, which queries that classification's
''' materials into the grid. Guardar writes grid columns 3 to 5 back row by row in one transaction.
''' dblEveId and dblCotId are shared by import, query and save, so an import must come before the
''' other two.
''' </summary>
Public Class frmMateriales
    'Variables para las propiedades
    Dim dblCatId As Double = 0

#Region "PROPIEDADES"
    ''' <summary>Categoria de Reservación</summary>
    ''' <value>Id de la categoria</value>
    ''' <returns>Id de la categoria</returns>
    Public Property CatId() As Double
        Get
            ' Assigning to the property name sets the value the getter returns.
            CatId = dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Set by ImportarEvento and ObtieneInformacion and used as part of every WHERE key, including
    ''' the UPDATEs in Guardar.
    ''' </summary>
    Dim dblEveId As Double = 0
    Dim dblCotId As Double = 0

    Private Sub frmMateriales_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        NuevaCaptura()

        ' The import runs only when both module-level ids are nonzero; either one left at 0 leaves
        ' an empty form.
        If dblSelEveId <> 0 And dblSelCotId <> 0 Then
            ImportarEvento(dblSelEveId, dblSelCotId)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub biImportar_Click(sender As System.Object, e As System.EventArgs) Handles biImportar.Click
        Dim frm As New frmCotizacionListado
        ' Opens the listing with a fixed CatId of 13, limited to approved quotations.
        frm.CatId = 13
        frm.SoloAprobadas = True
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The chosen ids are read from module-level fields, not from the dialog object.
            ImportarEvento(modTELROVIK.dblConEveId, modTELROVIK.dblConCotId)
        End If
    End Sub

    Private Sub biGuardar_Click(sender As System.Object, e As System.EventArgs) Handles biGuardar.Click
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    Private Sub biCerrar_Click(sender As System.Object, e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub


    Private Sub ClasificacionMaterial()
        ' A bound ComboBox refuses Items.Clear, so the DataSource is detached first.
        cmbClasificacion.DataSource = Nothing
        cmbClasificacion.Items.Clear()
        cmbClasificacion.Text = ""

        Dim dbConexion As SqlClient.SqlConnection = DbConn()
        If dbConexion Is Nothing = False Then
            Dim dbComm As SqlClient.SqlCommand
            Dim dbDAdapt As SqlClient.SqlDataAdapter
            Dim dbDSet As DataSet

            Dim strSQL As String = "SELECT "
            strSQL &= "mat_clasificacion, "
            strSQL &= "mat_clasificacion_nombre "
            strSQL &= "FROM "
            strSQL &= "ecool_material_clasificacion "
            strSQL &= "ORDER BY "
            strSQL &= "mat_clasificacion_nombre ASC"

            'Generamos el comando de ejecución
            dbComm = New SqlClient.SqlCommand(strSQL, dbConexion)
            'Instaniamos el dataadapter
            dbDAdapt = New SqlClient.SqlDataAdapter
            dbDAdapt.SelectCommand = dbComm
            'generamos el dataset
            dbDSet = New DataSet
            Try
                dbDAdapt.Fill(dbDSet, "Clasificacion")
            Finally
                ' Closing in Finally releases the connection even when Fill throws; the exception
                ' still propagates to the caller.
                dbConexion.Close()
            End Try

            'Llenamos el combobox
            cmbClasificacion.ValueMember = "mat_clasificacion"
            cmbClasificacion.DisplayMember = "mat_clasificacion_nombre"
            ' Binding the source raises SelectedIndexChanged, so the grid fills at once for the
            ' first classification without any user action.
            cmbClasificacion.DataSource = dbDSet.Tables("Clasificacion")
        End If
    End Sub

    Private Sub NuevaCaptura()
        ConfiguraListado(True)
    End Sub

    Private Sub cmbClasificacion_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbClasificacion.SelectedIndexChanged
        ' SelectedValue is Nothing while the list is being cleared or is empty, so no query runs
        ' then.
        If cmbClasificacion.SelectedValue IsNot Nothing Then
            ' Passes the current ids back in, so only the classification changes.
            ObtieneInformacion(dblEveId, dblCotId, CInt(cmbClasificacion.SelectedValue))
        End If
    End Sub

    Private Sub ObtieneInformacion(ByVal dblEvId As Double, ByVal dblCotEveId As Double, ByVal dblId As Double)
        ConfiguraListado(True)

        dblEveId = dblEvId
        dblCotId = dblCotEveId

        Dim dbConexion As SqlClient.SqlConnection = DbConn()
        If dbConexion Is Nothing = False Then
            Dim dbComm As New SqlClient.SqlCommand
            dbComm.Connection = dbConexion
            ' A CommandTimeout of 0 lets the query run with no time limit.
            dbComm.CommandTimeout = 0

            ' The column order matters: 0 mat_id (hidden), 1 material, 2 sent, 3 received, 4
            ' final, 5 observations. BeforeEdit and Guardar address the cells by these indexes.
            Dim sSQL As String = "SELECT a.mat_id"
            sSQL &= ",b.mat_nombre AS [MATERIAL]"
            sSQL &= ",a.mateve_cantidad_enviada AS [CANTIDAD ENVIADA]"
            sSQL &= ",a.mateve_cantidad_sitio AS [CANTIDAD RECIBIDA]"
            sSQL &= ",a.mateve_cantidad_final AS [CANTIDAD FINAL] "
            sSQL &= ",a.mateve_observaciones AS [OBSERVACIONES] "
            sSQL &= "FROM ecool_material_evento a, "
            sSQL &= "ecool_material b "
            sSQL &= "WHERE "
            sSQL &= "a.mat_id = b.mat_id AND "
            sSQL &= "a.agencia_id = " & dblAgSel & " AND "
            sSQL &= "a.evento_id = " & dblEveId & " AND "
            sSQL &= "a.cot_id = " & dblCotId & " AND "
            sSQL &= "b.mat_clasificacion = " & dblId
            dbComm.CommandText = sSQL

            Dim dtaMat As New SqlClient.SqlDataAdapter
            Dim dtMat As New DataTable
            dtaMat.SelectCommand = dbComm
            Try
                dtaMat.Fill(dtMat)
            Finally
                dbConexion.Close()
            End Try

            fgMat.DataSource = dtMat
            ' False keeps the new binding and only hides column 0 and resizes the columns.
            ConfiguraListado(False)
        End If
    End Sub

    Private Sub ImportarEvento(ByVal dblEvId As Double, ByVal dblId As Double)
        NuevaCaptura()

        dblEveId = dblEvId
        dblCotId = dblId

        Dim dbConexion As SqlClient.SqlConnection = DbConn()
        If dbConexion Is Nothing = False Then
            Dim dbComm As New SqlClient.SqlCommand
            dbComm.Connection = dbConexion

            Dim sSQL As String
            ' Stays False unless a header row is actually read, which decides whether saving is
            ' offered.
            Dim bExisteDatos As Boolean = False

            sSQL = "SELECT "
            sSQL &= "b.cot_dk"
            sSQL &= ",b.cot_dkgm"
            sSQL &= ",a.evento_nombre"
            sSQL &= ",b.cot_nombre_evento"
            sSQL &= ",b.cot_fecha_inicia"
            sSQL &= ",b.cot_fecha_termina"
            sSQL &= ",c.cliente_razon_social"
            sSQL &= ",d.pais_id"
            sSQL &= ",d.edo_id"
            sSQL &= ",d.cd_id "
            sSQL &= "FROM "
            sSQL &= "telrovik_agencia_evento a, "
            sSQL &= "telrovik_agencia_evento_cotizacion b, "
            sSQL &= "cliente c, "
            sSQL &= "telrovik_agencia_sede d "
            sSQL &= "WHERE "
            sSQL &= "b.agencia_id = a.agencia_id AND "
            sSQL &= "b.evento_id = a.evento_id AND "
            sSQL &= "b.agencia_id = c.agencia_id AND "
            sSQL &= "b.cliente_id = c.cliente_id AND "
            sSQL &= "b.agencia_id = d.agencia_id AND "
            sSQL &= "b.sede_id = d.sede_id AND "
            sSQL &= "b.agencia_id = " & dblAgSel & " AND "
            sSQL &= "b.evento_id = " & dblEveId & " AND "
            sSQL &= "b.cot_id = " & dblCotId
            dbComm.CommandText = sSQL

            Try
                Dim dbReader As SqlClient.SqlDataReader = dbComm.ExecuteReader()
                ' If several rows match, the last one wins the textboxes.
                While dbReader.Read()
                    bExisteDatos = True
                    ' Appending "" turns a DBNull into an empty string. The CDate calls below have
                    ' no such guard, so a null date throws and lands in the Catch.
                    txtDK.Text = dbReader.Item("cot_dk") & ""
                    txtDKGM.Text = dbReader.Item("cot_dkgm") & ""
                    txtNombreEvento.Text = dbReader.Item("evento_nombre") & ""
                    txtSubEvento.Text = dbReader.Item("cot_nombre_evento") & ""
                    txtFechaIni.Text = Format(CDate(dbReader.Item("cot_fecha_inicia")), "dd/MM/yyyy")
                    txtFechaFin.Text = Format(CDate(dbReader.Item("cot_fecha_termina")), "dd/MM/yyyy")
                    txtCliente.Text = dbReader.Item("cliente_razon_social") & ""
                End While
                ' The reader is closed only on success; the connection is closed below on both
                ' paths.
                dbReader.Close()
            Catch ex As Exception
                bExisteDatos = False
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            dbConexion.Close()

            ' Without a header the save button stays hidden and no classifications load, so the
            ' grid stays empty.
            If bExisteDatos Then
                biGuardar.Visible = True
                ClasificacionMaterial()
            Else
                biGuardar.Visible = False
            End If
        End If
    End Sub

    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            fgMat.DataSource = Nothing
            ' One row keeps only the header row, and six columns match the query's six fields.
            fgMat.Rows.Count = 1
            fgMat.Cols.Count = 6
        End If

        ' Column 0 holds mat_id, which Guardar still reads as the row key even though it is
        ' hidden.
        fgMat.Cols(0).Visible = False
        fgMat.AutoSizeCols()
    End Sub

    Private Sub fgMat_BeforeEdit(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgMat.BeforeEdit
        ' Row 0 is the header. Column 2 (sent quantity) is read-only, while columns 3 to 5 stay
        ' editable and are the ones saved.
        If e.Row > 0 Then
            Select Case e.Col
                Case 2
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub Guardar()
        Dim dbConexion As SqlClient.SqlConnection = DbConn()
        If dbConexion Is Nothing = False Then
            ' All row updates share this transaction, so either every row is written or none.
            Dim dbTran As SqlClient.SqlTransaction = dbConexion.BeginTransaction
            Dim dbComm As New SqlClient.SqlCommand
            dbComm.Connection = dbConexion
            dbComm.Transaction = dbTran

            Dim sSQL As String = ""
            Dim i As Integer = 0

            ' Starts at 1 to skip the header row. With no data rows the loop does nothing and an
            ' empty transaction commits.
            For i = 1 To fgMat.Rows.Count - 1
                'Armamos la consulta
                sSQL = "UPDATE ecool_material_evento "
                sSQL &= "SET "
                sSQL &= "[mateve_cantidad_sitio] = @cantidad_sitio"
                sSQL &= ",[mateve_cantidad_final] = @cantidad_final "
                sSQL &= ",[mateve_observaciones] = @observaciones "
                sSQL &= "WHERE "
                sSQL &= "agencia_id = " & dblAgSel & " AND "
                sSQL &= "evento_id = " & dblEveId & " AND "
                sSQL &= "cot_id = " & dblCotId & " AND "
                ' The hidden mat_id in column 0 picks the single row to update for this agency,
                ' event and quotation.
                sSQL &= "mat_id = " & CStr(fgMat.GetData(i, 0))

                dbComm.CommandText = sSQL
                ' The same command is reused for every row, so the previous parameters are removed
                ' before the same names are added again.
                dbComm.Parameters.Clear()
                dbComm.Parameters.AddWithValue("@cantidad_sitio", fgMat.GetData(i, 3))
                dbComm.Parameters.AddWithValue("@cantidad_final", fgMat.GetData(i, 4))
                ' Appending "" makes a Nothing or DBNull cell an empty string, so observations are
                ' stored as text.
                dbComm.Parameters.AddWithValue("@observaciones", CStr(fgMat.GetData(i, 5) & ""))

                Try
                    ' Only the UPDATE's side effect matters here; ExecuteScalar's return value is
                    ' ignored.
                    dbComm.ExecuteScalar()
                Catch ex As Exception
                    ' The first failing row undoes every earlier row's update and leaves without
                    ' committing or showing the success message.
                    dbTran.Rollback()
                    dbConexion.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next

            ' The commit is reached only after every row updated without an exception.
            dbTran.Commit()
            dbConexion.Close()

            MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

End Class
