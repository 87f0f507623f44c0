Imports System.ComponentModel
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Public Class frmCatalogoListado

    ''' <summary>
    ''' Holds the listing rows. The background worker fills it and the grid is bound to it, and it
    ''' is cleared before every reload.
    ''' </summary>
    Private dtObj As New DataTable
    ''' <summary>
    ''' Extra SQL text appended after the agency filter or the WHERE clause. An empty value means no
    ''' extra filter. Only btnBuscar_Click changes it, so a refresh keeps the last search.
    ''' </summary>
    Private strCondicion As String = ""
    ''' <summary>
    ''' Backing field for CatId. It selects which producto_catalogo row configures this form, so it
    ''' has to be set before the form loads.
    ''' </summary>
    Private dblCatId As Double = 0

    ''' <summary>
    ''' Listing SELECT and table name, both read from the catalog row. strTabla decides which edit
    ''' form opens and whether the agency filter is added.
    ''' </summary>
    Private strQryListado As String = ""
    Private strTabla As String = ""

    ''' <summary>
    ''' Decides whether column 0 of the selected row is passed to the edit form as Clave or as
    ''' ClaveStr.
    ''' </summary>
    Private bClaveNumerica As Boolean = True

    Public Property CatId() As Double
        Get
            CatId = dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property

    ''' <summary>
    ''' DatosCatalogo must run before Listado, because the listing query and table name come from
    ''' the catalog row it reads. Redraw is turned off here and only turned back on in
    ''' bgwListado_RunWorkerCompleted.
    ''' </summary>
    Private Sub frmCatalogoListado_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor

        Me.WindowState = FormWindowState.Maximized
        Control.CheckForIllegalCrossThreadCalls = False

        Call DatosCatalogo()
        
        fgListado.Redraw = False

        Call Listado()

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Reads the catalog row for the current product, language and CatId. It sets the captions, the
    ''' query and the table name from that row. If several rows match, the last one read wins. If
    ''' none match, strQryListado stays empty and the controls keep their designer text.
    ''' </summary>
    Private Sub DatosCatalogo()

        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim drPeriodo As SqlClient.SqlDataReader

        cn = DbConn()
        If Not cn Is Nothing Then

            cmd = New SqlCommand

            cmd.Connection = cn

            Dim strSQL As String = ""

            strSQL = "SELECT * FROM producto_catalogo "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "producto_id = " & dblProducto & " AND "
            strSQL = strSQL & "idioma_id = " & dblIdiomaSel & " AND "
            strSQL = strSQL & "productocat_id = " & CatId

            cmd.CommandText = strSQL

            Try
                drPeriodo = cmd.ExecuteReader
                While drPeriodo.Read
                    strQryListado = drPeriodo("productocat_query")
                    Me.Text = drPeriodo("productocat_nombre_modulo")
                    lblNombreModulo.Text = drPeriodo("productocat_nombre_modulo")
                    tsbActualizar.Text = drPeriodo("productocat_actualizar_listado")
                    tsbActualizar.ToolTipText = drPeriodo("productocat_actualizar_listado")
                    tsbNuevo.Text = drPeriodo("productocat_nuevo")
                    tsbNuevo.ToolTipText = drPeriodo("productocat_nuevo")
                    tsbEditar.Text = drPeriodo("productocat_editar")
                    tsbEditar.ToolTipText = drPeriodo("productocat_editar")
                    tsbCerrar.Text = drPeriodo("productocat_cerrar")
                    tsbCerrar.ToolTipText = drPeriodo("productocat_cerrar")
                    lblBuscar.Text = drPeriodo("productocat_buscar")
                    strTabla = drPeriodo("productocat_tabla")
                    bClaveNumerica = drPeriodo("productocat_clave_numerica")
                End While
                drPeriodo.Close()

            Catch ex As Exception
                ' A failed read only shows the message, and the connection is still closed below.
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            cn.Close()
        End If

    End Sub
    ''' <summary>
    ''' With bLimpiar set, this removes the rows and unbinds the grid first. It then renames grid
    ''' columns by position, so column c of the grid must match column c of dtObj. When
    ''' DescripcionColumna returns an empty caption, the column keeps its current caption.
    ''' </summary>
    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)

        Dim c As Integer
        Dim Caption As String

        If bLimpiar Then
            dtObj.Clear()
            fgListado.DataSource = Nothing
        End If

        If dtObj IsNot Nothing Then
            c = 0
            For Each col As DataColumn In dtObj.Columns

                Caption = DescripcionColumna(strTabla, col.ColumnName)

                If Caption.Length > 0 Then
                    fgListado.Cols(c).Caption = Caption
                End If
                c += 1

            Next
        End If

        fgListado.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Clicks are ignored while a load is running. When the text box is empty, strCondicion stays
    ''' empty and the full listing is reloaded.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        If bgwListado.IsBusy Then Exit Sub
        strCondicion = ""
        If dtObj IsNot Nothing Then

            If txtBusqueda.Text.Length > 0 Then
                fgListado.Redraw = False
                ' The condition is built from dtObj before ConfiguraListado(True) clears it. Clear
                ' keeps the columns, so they still reflect the previous load.
                strCondicion = CondicionBusqueda(dtObj, txtBusqueda.Text)

                ConfiguraListado(True)
                bgwListado.RunWorkerAsync()
            Else
                fgListado.Redraw = False
                ConfiguraListado(True)
                bgwListado.RunWorkerAsync()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Reload used when the form loads.
    ''' </summary>
    Private Sub Listado()
        If bgwListado.IsBusy Then
            bgwListado.CancelAsync()
        End If
        ConfiguraListado(True)
        bgwListado.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and builds the final SQL from strQryListado. For tables other than
    ''' estado and ciudad it adds agencia_id = dblAgSel, and it always places strCondicion before
    ''' any ORDER BY. Because strCondicion follows a complete condition, it has to start with its
    ''' own connector.
    ''' </summary>
    Private Sub bgwListado_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwListado.DoWork
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim adoListado As SqlClient.SqlDataAdapter
        Dim strSQL As String = ""
        Dim strSQLAux As String = ""

        cn = DbConn()
        If Not cn Is Nothing Then

            cmd = New SqlCommand

            cmd.Connection = cn

            strSQL = ""
            strSQLAux = ""

            strSQL = strQryListado

            cmd.CommandText = strSQL

            strSQLAux = strSQL

            If strTabla <> "estado" And strTabla <> "ciudad" Then

                ' Keeps only the text after the last FROM, so the WHERE test below looks at the
                ' outermost tail of the query and not at an earlier clause.
                While InStr(strSQLAux, "FROM") > 0
                    strSQLAux = Mid(strSQLAux, InStr(strSQLAux, "FROM") + 4)
                End While

                If InStr(strSQLAux, "WHERE") > 0 Then
                    If InStr(strSQL, "ORDER BY") > 0 Then
                        ' Example: with dblAgSel 3 and no search, "SELECT a FROM t WHERE b=1 ORDER
                        ' BY a" becomes "SELECT a FROM t WHERE b=1  AND agencia_id = 3   ORDER BY
                        ' a".
                        strSQL = Mid(strSQL, 1, InStr(strSQL, "ORDER BY") - 1) & " AND agencia_id = " & dblAgSel & " " & strCondicion & " " & Mid(strSQL, InStr(strSQL, "ORDER BY"))
                    Else
                        strSQL = strSQL & " AND agencia_id = " & dblAgSel & " " & strCondicion
                    End If
                Else
                    If InStr(strSQL, "ORDER BY") > 0 Then
                        ' Example: "SELECT a FROM t ORDER BY a" with dblAgSel 3 becomes "SELECT a
                        ' FROM t  WHERE agencia_id = 3   ORDER BY a".
                        strSQL = Mid(strSQL, 1, InStr(strSQL, "ORDER BY") - 1) & " WHERE agencia_id = " & dblAgSel & " " & strCondicion & " " & Mid(strSQL, InStr(strSQL, "ORDER BY"))
                    Else
                        strSQL = strSQL & " WHERE agencia_id = " & dblAgSel & " " & strCondicion
                    End If
                End If

            ElseIf InStr(strSQL, "ORDER BY") > 0 Then
                ' estado and ciudad listings are not filtered by agency. When the query has no
                ' WHERE, "WHERE 1 = 1" is added so that strCondicion can still be appended.
                strSQL = Mid(strSQL, 1, InStr(strSQL, "ORDER BY") - 1) & IIf(InStr(strSQL, "WHERE") > 0, " ", " WHERE 1 = 1 ") & strCondicion & " " & Mid(strSQL, InStr(strSQL, "ORDER BY"))
            Else
                strSQL = strSQL & IIf(InStr(strSQL, "WHERE") > 0, " ", " WHERE 1 = 1 ") & strCondicion
            End If

            cmd.CommandText = strSQL

            Try
                adoListado = New SqlClient.SqlDataAdapter
                adoListado.SelectCommand = cmd
                ' Fill writes into the shared dtObj. Any exception is returned through e.Result
                ' instead of being shown here, because the message box is shown on the UI thread
                ' in RunWorkerCompleted.
                adoListado.Fill(dtObj)
            Catch ex As Exception
                e.Result = ex
            End Try

            cn.Close()
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread after the worker finishes. The grid is rebound even after an error,
    ''' showing whatever rows were filled. ConfiguraListado(False) then applies the captions without
    ''' clearing anything.
    ''' </summary>
    Private Sub bgwListado_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwListado.RunWorkerCompleted
        If TypeOf e.Result Is Exception Then MessageBox.Show(CType(e.Result, Exception).Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        fgListado.DataSource = dtObj
        ConfiguraListado(False)
        fgListado.AutoSizeCols()
        fgListado.Redraw = True
    End Sub

    ''' <summary>
    ''' Reloads using the current strCondicion, so an earlier search stays applied.
    ''' </summary>
    Private Sub tsbActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbActualizar.Click
        If bgwListado.IsBusy Then Exit Sub
        fgListado.Redraw = False
        ConfiguraListado(True)
        bgwListado.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Opens the edit form that matches strTabla with zero and empty keys. The listing is not
    ''' reloaded after the dialog closes, so new rows appear only after a refresh or a search.
    ''' </summary>
    Private Sub tsbNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuevo.Click

        Select Case strTabla
            Case "telrovik_agencia_sede"

                Dim frmObj As New frmSedesEdit

                frmObj.CatId = CatId
                frmObj.Clave = 0
                frmObj.ClaveStr = ""
                frmObj.ShowDialog()

            Case "proveedor"

                Dim frmObj As New frmProveedoresEdit

                frmObj.Clave = 0
                frmObj.ShowDialog()
            Case "cliente"

                Dim frmObj As New frmClientesEdit

                frmObj.Clave = 0
                frmObj.ShowDialog()
            Case "estado"

                Dim frmObj As New frmEstadosEdit

                frmObj.CatId = CatId
                frmObj.Clave = 0
                frmObj.ClavePais = 0
                frmObj.ClaveStr = ""
                frmObj.ShowDialog()

            Case "ciudad"

                Dim frmObj As New frmCiudadesEdit

                frmObj.CatId = CatId
                frmObj.Clave = 0
                frmObj.ClavePais = 0
                frmObj.ClaveEstado = 0
                frmObj.ClaveStr = ""
                frmObj.ShowDialog()

            Case Else

                Dim frmObj As New frmCatalogoEdit

                frmObj.CatId = CatId
                frmObj.Clave = 0
                frmObj.ClaveStr = ""
                frmObj.ShowDialog()

        End Select

    End Sub

    ''' <summary>
    ''' Row 0 is the grid header, so editing needs a data row to be selected. The key is always read
    ''' from column 0. For estado and ciudad, the parent keys are read from fixed column positions,
    ''' so the catalog query has to return its columns in that order.
    ''' </summary>
    Private Sub tsbEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEditar.Click
        If fgListado.Row > 0 Then

            Select Case strTabla

                Case "telrovik_agencia_sede"
                    Dim frmObj As New frmSedesEdit

                    frmObj.CatId = CatId

                    If bClaveNumerica Then
                        frmObj.Clave = fgListado.GetData(fgListado.Row, 0)
                    Else
                        frmObj.ClaveStr = fgListado.GetData(fgListado.Row, 0)
                    End If

                    frmObj.ShowDialog()

                Case "proveedor"
                    Dim frmObj As New frmProveedoresEdit

                    frmObj.Clave = fgListado.GetData(fgListado.Row, 0)

                    frmObj.ShowDialog()
                Case "cliente"
                    Dim frmObj As New frmClientesEdit

                    frmObj.Clave = fgListado.GetData(fgListado.Row, 0)

                    frmObj.ShowDialog()
                Case "estado"

                    Dim frmObj As New frmEstadosEdit

                    frmObj.CatId = CatId
                    frmObj.Clave = fgListado.GetData(fgListado.Row, 0)
                    ' For estado, column 1 is taken to be the country key.
                    frmObj.ClavePais = fgListado.GetData(fgListado.Row, 1)

                    frmObj.ShowDialog()

                Case "ciudad"

                    Dim frmObj As New frmCiudadesEdit

                    frmObj.CatId = CatId
                    frmObj.Clave = fgListado.GetData(fgListado.Row, 0)
                    ' For ciudad, column 2 is the country key and column 1 is the state key.
                    frmObj.ClavePais = fgListado.GetData(fgListado.Row, 2)
                    frmObj.ClaveEstado = fgListado.GetData(fgListado.Row, 1)

                    frmObj.ShowDialog()

                Case Else
                    Dim frmObj As New frmCatalogoEdit

                    frmObj.CatId = CatId
                    If bClaveNumerica Then
                        ' The cell value is an Object and is converted implicitly to the type of
                        ' the property it is assigned to.
                        frmObj.Clave = fgListado.GetData(fgListado.Row, 0)
                    Else
                        frmObj.ClaveStr = fgListado.GetData(fgListado.Row, 0)
                    End If

                    frmObj.ShowDialog()

            End Select

        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        ' Closes this listing form.
        Me.Close()
    End Sub
End Class
