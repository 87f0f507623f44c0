Imports System.Data.SqlClient
Public Class frmRoomingListado
    Private dtObj As New DataTable
    Private strCondicion As String = ""
    Private dblCatId As Double = 0
    Private dblEveId As Double = 0
    Private dblCotId As Double = 0
    Private strQryListado As String = ""
    Private strTabla As String = ""
    Private bHabilitarBusqueda As Boolean = False
    Private bRecargar As Boolean = False
    Private strErrorListado As String = ""

    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property

    Public Property EveId() As Double
        Get
            Return dblEveId
        End Get
        Set(ByVal Value As Double)
            dblEveId = Value
        End Set
    End Property

    Public Property CotId() As Double
        Get
            Return dblCotId
        End Get
        Set(ByVal Value As Double)
            dblCotId = Value
        End Set
    End Property

    Private Sub frmRoomingListado_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Deshabilitar búsqueda
        bHabilitarBusqueda = False

        ' Mostrar el reloj de arena
        Me.Cursor = Cursors.WaitCursor

        ' Maximizar la ventana
        WindowState = FormWindowState.Maximized

        ' Permitir la manipulación de controles creados en el thread principal
        Control.CheckForIllegalCrossThreadCalls = False

        ' Permitir la manipulación de controles creados en el thread principal
        Control.CheckForIllegalCrossThreadCalls = False

        ' Datos del catálogo
        Call DatosCatalogo()

        ' Inhibir actualización de la ventana hasta llenar el listado
        fgListado.Redraw = False

        ' Llenar listado
        Call Listado()

        ' Habilitar búsqueda
        bHabilitarBusqueda = True

        ' Restablecer puntero del mouse
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DatosCatalogo()
        ' Buscar la configuración del catálogo
        Dim dbConexion As SqlConnection = DbConn()
        If dbConexion IsNot Nothing Then
            Dim dbComando As SqlCommand = New SqlCommand
            dbComando.Connection = dbConexion
            Dim dbLectorDatos As SqlDataReader
            Dim strSql As String = ""
            ' Query
            strSql = "SELECT * FROM producto_catalogo "
            strSql &= "WHERE "
            strSql &= "producto_id = " & dblProducto & " AND "
            strSql &= "idioma_id = " & dblIdiomaSel & " AND "
            strSql &= "productocat_id = " & CatId
            dbComando.CommandText = strSql
            Try
                dbLectorDatos = dbComando.ExecuteReader
                Do While dbLectorDatos.Read
                    strQryListado = dbLectorDatos("productocat_query")
                    lblBuscar.Text = dbLectorDatos("productocat_buscar")
                    strTabla = dbLectorDatos("productocat_tabla")
                Loop
                dbLectorDatos.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            dbConexion.Close()
        End If
    End Sub

    Private Sub ConfiguraListado(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            dtObj.Clear()
            ' Limpiar el C1DataSource
            fgListado.DataSource = Nothing
        End If
        If dtObj IsNot Nothing Then
            ' Recorrer las columnas del DataSource
            Dim desc As String
            Dim i As Integer = 0
            For Each col As DataColumn In dtObj.Columns
                ' Buscar la descripción del campo
                desc = DescripcionColumna(strTabla, col.ColumnName)
                If desc.Length > 0 Then
                    fgListado.Cols(i).Caption = desc
                End If
                i += 1
            Next
        End If
        ' Auto ajustar columnas
        fgListado.AutoSizeCols()
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuscar.Click
        strCondicion = ""
        If dtObj IsNot Nothing Then
            'Si hay texto en el campo buscar con él
            If txtBusqueda.Text.Length > 0 Then
                ' Inhibir actualización de la ventana hasta llenar el listado
                fgListado.Redraw = False
                strCondicion = CondicionBusqueda(dtObj, txtBusqueda.Text)
                If bgwListado.IsBusy Then
                    bRecargar = True
                Else
                    Call ConfiguraListado(True)
                    bgwListado.RunWorkerAsync()
                End If
            Else
                ' Inhibir actualización de la ventana hasta llenar el listado
                fgListado.Redraw = False
                If bgwListado.IsBusy Then
                    bRecargar = True
                Else
                    Call ConfiguraListado(True)
                    bgwListado.RunWorkerAsync()
                End If
            End If
        End If
    End Sub

    Private Sub Listado()
        ' Si se está ejecutando algún proceso entonces pararlo y comenzar con el nuevo
        If bgwListado.IsBusy Then
            bgwListado.CancelAsync()
            ' Repetir la consulta al terminar la actual
            bRecargar = True
            Exit Sub
        End If

        ' Limpiar el listado
        Call ConfiguraListado(True)

        ' Iniciar consulta de los Roomings que tiene el usuario
        Call bgwListado.RunWorkerAsync()
    End Sub

    Private Sub rbListado_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbListado.CheckedChanged
        If rbListado.Checked And bHabilitarBusqueda Then
            ' Habilitar el fgListado
            fgListado.Visible = True

            ' Deshabilitar el explorador
            tvListado.Visible = False

            ' Si se está ejecutando algún proceso entonces pararlo y comenzar con el nuevo
            If bgwListado.IsBusy Then
                bgwListado.CancelAsync()
                ' Repetir la consulta al terminar la actual
                bRecargar = True
                Exit Sub
            End If

            ' Limpiar el listado
            Call ConfiguraListado(True)

            ' Iniciar consulta de los Roomings que tiene el usuario
            Call bgwListado.RunWorkerAsync()
        End If
    End Sub

    Private Sub rbExplorador_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbExplorador.CheckedChanged
        If rbExplorador.Checked And bHabilitarBusqueda Then
            ' Deshabilitar el fgListado
            fgListado.Visible = False

            ' Habilitar el explorador
            tvListado.Visible = True

            ' Conectar con la base de datos
            Dim cnx As SqlConnection = DbConn()
            If cnx IsNot Nothing Then
                Dim cmd As SqlCommand = New SqlCommand
                ' Asignar conexión
                cmd.Connection = cnx
                Dim qry As String = ""
                ' Armar query
                qry = "SELECT "
                qry &= "b.ageusr_nombre"
                qry &= ",YEAR(c.cot_fecha) AS anio"
                qry &= ",DATENAME(month, c.cot_fecha) AS mes"
                qry &= ",(a.evento_file + ' - ' + a.evento_nombre) AS evento"
                qry &= ",(c.cot_file + '-' + (CASE WHEN LEN(CONVERT(NVARCHAR(2), c.cot_inciso)) = 1 THEN '0' + CONVERT(NVARCHAR(2), c.cot_inciso) ELSE CONVERT(NVARCHAR(2), c.cot_inciso) END) + ' - ' + c.cot_nombre_evento) AS subevento"
                qry &= ",c.evento_id "
                qry &= ",c.cot_id "
                qry &= "FROM "
                qry &= "telrovik_agencia_evento a, "
                qry &= "agencia_usuario b, "
                qry &= "telrovik_agencia_evento_cotizacion c "
                qry &= "WHERE "
                qry &= "c.agencia_id = a.agencia_id AND "
                qry &= "c.evento_id = a.evento_id AND "
                qry &= "c.agencia_id = b.agencia_id AND "
                qry &= "c.ageusr_email = b.ageusr_email AND "
                qry &= "c.agencia_id = " & dblAgSel & " AND c.ageusr_email = @UsrEmail " & strCondicion & " "
                qry &= "ORDER BY "
                qry &= "b.ageusr_nombre"
                qry &= ",YEAR(c.cot_fecha)"
                qry &= ",MONTH(c.cot_fecha)"
                qry &= ",(a.evento_file + ' - ' + a.evento_nombre)"
                qry &= ",(c.cot_file + '-' + (CASE WHEN LEN(CONVERT(NVARCHAR(2), c.cot_inciso)) = 1 THEN '0' + CONVERT(NVARCHAR(2), c.cot_inciso) ELSE CONVERT(NVARCHAR(2), c.cot_inciso) END) + ' - ' + c.cot_nombre_evento)"
                ' Cargar el comando con la consulta
                cmd.CommandText = qry
                cmd.Parameters.AddWithValue("@UsrEmail", strUsrEmail & "")
                Try
                    ' Ejecutar comando
                    Dim dtr As SqlDataReader
                    dtr = cmd.ExecuteReader()
                    ' Valores originales
                    Dim strUsr As String = ""
                    Dim strAnio As String = ""
                    Dim strMes As String = ""
                    Dim strEveId As String = ""
                    ' Valores que se van acumulando
                    Dim tnoUsr As TreeNode
                    Dim tnoAnio As TreeNode
                    Dim tnoMes As TreeNode
                    Dim tnoEveId As TreeNode
                    ' Manipular objetos
                    tvListado.Nodes.Clear()
                    Do While dtr.Read()
                        ' Si hay cambio en el usuario
                        If strUsr <> dtr("ageusr_nombre") Then
                            ' Agregar el nodo con el usuario
                            tnoUsr = tvListado.Nodes.Add(dtr("ageusr_nombre"))
                            tnoUsr.Tag = ""
                            tnoUsr.SelectedImageIndex = 0

                            ' Marcar cambio
                            strUsr = dtr("ageusr_nombre")
                            strAnio = ""
                            strMes = ""
                            strEveId = ""
                        End If

                        ' Si hay cambio en el Año
                        If strAnio <> CStr(dtr("anio")) Then
                            If tnoUsr IsNot Nothing Then
                                ' Agregar el nodo con el año
                                tnoAnio = tnoUsr.Nodes.Add(CStr(dtr("anio")))
                                tnoAnio.Tag = ""
                                tnoAnio.SelectedImageIndex = 0

                                ' Marcar cambio
                                strAnio = dtr("anio")
                                strMes = ""
                                strEveId = ""
                            End If
                        End If

                        ' Si hay cambio en el Mes
                        If strMes <> CStr(dtr("mes")) Then
                            If tnoAnio IsNot Nothing Then
                                ' Agregar el nodo con el mes
                                tnoMes = tnoAnio.Nodes.Add(CStr(dtr("mes")))
                                tnoMes.Tag = ""
                                tnoMes.SelectedImageIndex = 0

                                ' Marcar cambio
                                strMes = dtr("mes")
                                strEveId = ""
                            End If
                        End If

                        ' Si hay cambio en el Evento
                        If strEveId <> CStr(dtr("evento")) Then
                            If tnoMes IsNot Nothing Then
                                ' Agregar el nodo con el evento
                                tnoEveId = tnoMes.Nodes.Add(CStr(dtr("evento")), CStr(dtr("evento")), 1, 1)
                                tnoEveId.Tag = ""
                                tnoEveId.SelectedImageIndex = 0

                                ' Marcar cambio
                                strEveId = dtr("evento")
                            End If
                        End If

                        If tnoEveId IsNot Nothing Then
                            ' Agregar la cotización asignada
                            Dim tnoCot As TreeNode = tnoEveId.Nodes.Add(CStr(dtr("subevento")), CStr(dtr("subevento")), 2, 2)
                            ' Almacenar en el tag los identificadores adicionales
                            tnoCot.Tag = CStr(dtr("evento_id")) & "@" & CStr(dtr("cot_id"))
                        End If
                    Loop
                    dtr.Close()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' Cerrar la conexión
                cnx.Close()
            End If
        End If
    End Sub

    Private Sub bgwListado_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwListado.DoWork
        ' Conectar con la base de datos
        Dim cnx As SqlConnection = DbConn()
        If cnx IsNot Nothing Then
            Dim cmd As SqlCommand = New SqlCommand
            ' Asignar conexión
            cmd.Connection = cnx

            Dim apProds As SqlDataAdapter = New SqlDataAdapter
            Dim qry As String = ""
            ' Verificar si se seleccionó el explorador o el listado
            If rbListado.Checked Then
                qry = strQryListado
                cmd.CommandText = qry
                ' Quitar el ORDER BY y agregarlo al final de la consulta
                If InStr(qry, "WHERE", CompareMethod.Binary) > 0 Then
                    If InStr(qry, "ORDER BY", CompareMethod.Binary) > 0 Then
                        qry = Mid(qry, 1, InStr(qry, "ORDER BY", CompareMethod.Binary) - 1) & " AND [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & EveId & " AND [ID Cotización] = " & CotId & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " " & Mid(qry, InStr(qry, "ORDER BY", CompareMethod.Binary))
                    Else
                        qry = qry & " AND [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & EveId & " AND [ID Cotización] = " & CotId & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion
                    End If
                Else
                    If InStr(qry, "ORDER BY", CompareMethod.Binary) > 0 Then
                        qry = Mid(qry, 1, InStr(qry, "ORDER BY", CompareMethod.Binary) - 1) & " WHERE [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & EveId & " AND [ID Cotización] = " & CotId & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion & " " & Mid(qry, InStr(qry, "ORDER BY", CompareMethod.Binary))
                    Else
                        qry = qry & " WHERE [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & EveId & " AND [ID Cotización] = " & CotId & " AND CHARINDEX(@UsrEmail, [Responsables]) > 0 " & strCondicion
                    End If
                End If
                ' Cargar el comando con la consulta
                cmd.CommandText = qry
                cmd.Parameters.AddWithValue("@UsrEmail", strUsrEmail & "")
                Try
                    ' Ejecutar comando
                    apProds.SelectCommand = cmd
                    apProds.Fill(dtObj)
                Catch ex As Exception
                    ' Hay problemas al cargar los Roomings
                    strErrorListado = ex.Message
                End Try
            End If
            ' Cerrar la conexión
            cnx.Close()
        End If
    End Sub

    Private Sub bgwListado_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwListado.RunWorkerCompleted
        If strErrorListado.Length > 0 Then
            MessageBox.Show(strErrorListado, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            strErrorListado = ""
        End If
        If bRecargar Then
            ' Iniciar la consulta pendiente
            bRecargar = False
            Call ConfiguraListado(True)
            bgwListado.RunWorkerAsync()
            Exit Sub
        End If
        ' Asignar datos
        fgListado.DataSource = dtObj

        ' Recorrer las filas en busca de rooming cancelados
        Dim i As Integer
        For i = 1 To fgListado.Rows.Count - 1
            If fgListado.GetData(i, 11) & "" = "CANCELADA" Then
                ' Cambiar el estilo de la celda
                Dim rg As C1.Win.C1FlexGrid.CellRange = New C1.Win.C1FlexGrid.CellRange
                rg = fgListado.GetCellRange(i, 0, i, fgListado.Cols.Count - 1)
                rg.Style = fgListado.Styles("CustomStyle1")
            End If
        Next
        Call ConfiguraListado(False)
        fgListado.AutoSizeCols()
        fgListado.Redraw = True
    End Sub


    Private Sub tsbActualizar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbActualizar.Click
        ' Inhibir actualización de la ventana hasta llenar el listado
        fgListado.Redraw = False
        If bgwListado.IsBusy Then
            bRecargar = True
            Exit Sub
        End If
        Call ConfiguraListado(True)
        Call bgwListado.RunWorkerAsync()
    End Sub

    Private Sub tsbExportar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbExportar.Click
        ' Exportar el listado a excel
        sfdExportar.RestoreDirectory = True
        sfdExportar.FilterIndex = 1
        sfdExportar.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdExportar.AddExtension = True
        If sfdExportar.ShowDialog() = DialogResult.OK AndAlso Len(sfdExportar.FileName) > 0 Then
            ' Exportar archivo excel
            fgListado.SaveExcel(sfdExportar.FileName, "Rooming", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se exportó correctamente!", "ARCHIVO EXPORTADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub fgListado_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles fgListado.DoubleClick
        If Not bgwListado.IsBusy AndAlso fgListado.Row > 0 Then
            ' Indicar que fue seleccionada una cotización
            dblConEveId = fgListado.GetData(fgListado.Row, 0)
            dblConCotId = fgListado.GetData(fgListado.Row, 1)
            dblConRoomingId = fgListado.GetData(fgListado.Row, 2)

            ' Retornar OK
            Me.DialogResult = DialogResult.OK

            ' Cerrar ventana
            Me.Close()
        End If
    End Sub

    Private Sub tvListado_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles tvListado.NodeMouseDoubleClick
        If Not bgwListado.IsBusy Then
            ' Verificar si es clic en la fecha de la cotización
            If Not (e.Node Is Nothing) Then
                If e.Node.Tag.ToString.Length > 0 Then
                    ' Indicar que fue seleccionada una cotización
                    dblConEveId = Mid(e.Node.Tag, 1, InStr(e.Node.Tag, "@") - 1)
                    dblConCotId = Mid(e.Node.Tag, InStr(e.Node.Tag, "@") + 1)

                    ' Retornar OK
                    Me.DialogResult = DialogResult.OK

                    ' Cerrar ventana
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

End Class
