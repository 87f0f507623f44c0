' Edits the hotel housing for an event. A quotation picked from the approved-quotation list fills
' the event fields and supplies its sede's country, state and city, and those limit the sedes
' offered in the hotel grid fgHot. Each fgHot row holds a sede with a start date, an end date and
' six reduction dates. Each block row in fgBloq takes a hotel from the sedes currently in fgHot
' and a room type from the agency's active hotel services. Choosing a hotel adds one night column
' per stay date, and night cells can be edited only inside that hotel's stay. Both grids get their
' columns and lookup maps from ConfiguraHoteles and ConfiguraBloqueos, which NuevaCaptura calls.
Option Explicit On

Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Collections.Specialized

Public Class frmHousingEdit

    ''' <summary>
    ''' Passed on as the category of the listing form opened by biConsultar.
    ''' </summary>
    Dim dblCatId As Double = 0
    ''' <summary>
    ''' Event and quotation of the imported quotation, used as query keys in ImportarEvento;
    ''' NuevaCaptura sets both back to zero.
    ''' </summary>
    Dim dblEveId As Double = 0
    Dim dblCotId As Double = 0
    ''' <summary>
    ''' Compared with zero on load; NuevaCaptura resets it through the Clave property.
    ''' </summary>
    Dim dblClave As Double = 0
    ''' <summary>
    ''' Country, state and city of the imported quotation's sede; ConfiguraHoteles uses them to
    ''' filter the sede list, so while they are zero only sedes stored with zero ids match.
    ''' </summary>
    Dim dblPaisId As Double = 0
    Dim dblEdoId As Double = 0
    Dim dblCdId As Double = 0

    Public Property CatId() As Double
        Get
            CatId = dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property

    Public Property Clave() As Double
        Get
            Clave = dblClave
        End Get
        Set(ByVal Value As Double)
            dblClave = Value
        End Set
    End Property

    ''' <summary>
    ''' Clave is zero unless the caller sets it before the form loads, and in that case the form
    ''' opens as a blank capture.
    ''' </summary>
    Private Sub frmHousingEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor

        If Clave <> 0.0 Then

        Else
            NuevaCaptura()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub biImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biImportar.Click

        Dim fConsulta As frmCotizacionListado = New frmCotizacionListado
        ' The category 13 is fixed and does not depend on this form's CatId, and only approved
        ' quotations are offered.
        fConsulta.CatId = 13
        fConsulta.SoloAprobadas = True
        fConsulta.ShowDialog()

        If fConsulta.DialogResult = Windows.Forms.DialogResult.OK Then
            ' dblConEveId and dblConCotId are read only after the dialog closes with OK.
            ImportarEvento(dblConEveId, dblConCotId)
        End If

    End Sub

    Private Sub biConsultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biConsultar.Click

        Dim fConsulta As frmSolicitudPagoListado = New frmSolicitudPagoListado
        fConsulta.CatId = CatId
        fConsulta.ShowDialog()

        If fConsulta.DialogResult = Windows.Forms.DialogResult.OK Then

        End If

    End Sub

    Private Sub biNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biNuevo.Click
        NuevaCaptura()
    End Sub

    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        If MessageBox.Show("Guardar la información?", _
                                  "CONFIRMACION", Windows.Forms.MessageBoxButtons.YesNo, _
                                  Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

        End If
    End Sub

    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the ids and the input panel, then rebuilds both grids with their rows cleared.
    ''' </summary>
    Private Sub NuevaCaptura()

        dblEveId = 0.0
        dblCotId = 0.0
        dblPaisId = 0.0
        dblEdoId = 0.0
        dblCdId = 0.0
        Clave = 0.0

        Dim oObj As Object
        Dim txtO As C1.Win.C1InputPanel.InputTextBox
        Dim dpO As C1.Win.C1InputPanel.InputDatePicker
        Dim chkO As C1.Win.C1InputPanel.InputCheckBox
        Dim objectType As String

        ' Items are told apart by their runtime type name: text boxes are emptied, date pickers
        ' are set to the current date and time, and check boxes are checked.
        For Each oObj In ipDatosEvento.Items
            objectType = oObj.GetType.Name
            If objectType = "InputTextBox" Then
                txtO = oObj
                txtO.Text = ""
            ElseIf objectType = "InputDatePicker" Then
                dpO = oObj
                dpO.Value = Now
            ElseIf objectType = "InputCheckBox" Then
                chkO = oObj
                chkO.Checked = True
            End If
        Next

        ' fgHot comes first, because fgBloq's hotel list is later built from fgHot's rows.
        ConfiguraHoteles(True)
        ConfiguraBloqueos(True)

    End Sub

    ''' <summary>
    ''' Starts from a blank capture, so the two ids are stored only after NuevaCaptura has zeroed
    ''' them.
    ''' </summary>
    Private Sub ImportarEvento(ByVal dblEvId As Double, ByVal dblId As Double)

        NuevaCaptura()

        dblEveId = dblEvId
        dblCotId = dblId

        Dim oConn As SqlConnection = DbConn()
        If Not oConn Is Nothing Then

            Dim cmd As SqlCommand = New SqlCommand
            cmd.Connection = oConn

            Dim dr As SqlDataReader
            ' Every table is joined on agencia_id as well as on its own key, so only data of the
            ' agency in dblAgSel can match.
            Dim strSQL As String = "SELECT "
            strSQL += "b.cot_dk"
            strSQL += ",a.evento_nombre"
            strSQL += ",b.cot_nombre_evento"
            strSQL += ",b.cot_fecha_inicia"
            strSQL += ",b.cot_fecha_termina"
            strSQL += ",c.cliente_razon_social"
            strSQL += ",d.pais_id"
            strSQL += ",d.edo_id"
            strSQL += ",d.cd_id "
            strSQL += "FROM "
            strSQL += "telrovik_agencia_evento a, "
            strSQL += "telrovik_agencia_evento_cotizacion b, "
            strSQL += "cliente c, "
            strSQL += "telrovik_agencia_sede d "
            strSQL += "WHERE "
            strSQL += "b.agencia_id = a.agencia_id AND "
            strSQL += "b.evento_id = a.evento_id AND "
            strSQL += "b.agencia_id = c.agencia_id AND "
            strSQL += "b.cliente_id = c.cliente_id AND "
            strSQL += "b.agencia_id = d.agencia_id AND "
            strSQL += "b.sede_id = d.sede_id AND "
            strSQL += "b.agencia_id = @agencia_id AND "
            strSQL += "b.evento_id = @evento_id AND "
            strSQL += "b.cot_id = @cot_id"

            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmd.Parameters.AddWithValue("@evento_id", dblEveId)
            cmd.Parameters.AddWithValue("@cot_id", dblCotId)

            Try
                dr = cmd.ExecuteReader()
                ' If more than one row comes back, the values of the last row stay in the fields.
                While dr.Read
                    txtDK.Text = dr.Item("cot_dk")
                    txtNombreEvento.Text = dr.Item("evento_nombre")
                    txtSubEvento.Text = dr.Item("cot_nombre_evento")
                    ' Dates are shown as day/month/year text, and biAddHot parses this text back
                    ' into dates.
                    txtFechaIni.Text = Format(CDate(dr.Item("cot_fecha_inicia")), "dd/MM/yyyy")
                    txtFechaFin.Text = Format(CDate(dr.Item("cot_fecha_termina")), "dd/MM/yyyy")
                    txtCliente.Text = dr.Item("cliente_razon_social")

                    ' The sede's location is kept for ConfiguraHoteles, which runs below and
                    ' reloads the sede map for that place.
                    dblPaisId = dr.Item("pais_id")
                    dblEdoId = dr.Item("edo_id")
                    dblCdId = dr.Item("cd_id")

                End While

                dr.Close()

            Catch ex As Exception
                ' On a failure the message is shown, any fields already filled stay as they are,
                ' and the connection is still closed below.
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            oConn.Close()

            ' Clears any fgHot rows again and rebuilds the sede map with the new location. fgBloq
            ' was already cleared by NuevaCaptura.
            ConfiguraHoteles(True)

        End If


    End Sub


    ''' <summary>
    ''' With bLimpiar True the grid goes back to a single header row and nine columns. The sede
    ''' lookup for column 0 is rebuilt on every call.
    ''' </summary>
    Private Sub ConfiguraHoteles(ByVal bLimpiar As Boolean)

        If bLimpiar Then
            Me.fgHot.DataSource = Nothing
            Me.fgHot.Rows.Count = 1
            Me.fgHot.Cols.Count = 9
        End If


        Dim cmbData As New ListDictionary
        Dim cmbData2 As New ListDictionary

        Dim oConn As SqlConnection = DbConn()

        If Not oConn Is Nothing Then

            Dim cmd As SqlCommand = New SqlCommand
            cmd.Connection = oConn

            Dim dr As SqlDataReader
            Dim strSQL As String = ""

            strSQL = "SELECT sede_id, sede_nombre FROM telrovik_agencia_sede WHERE agencia_id = @agencia_id AND "
            strSQL += "pais_id = @pais_id AND "
            strSQL += "edo_id = @edo_id AND "
            strSQL += "cd_id = @cd_id"

            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmd.Parameters.AddWithValue("@pais_id", dblPaisId)
            cmd.Parameters.AddWithValue("@edo_id", dblEdoId)
            cmd.Parameters.AddWithValue("@cd_id", dblCdId)
            dr = cmd.ExecuteReader()
            While dr.Read
                ' ListDictionary.Add throws on a repeated key, so each sede_id must appear only
                ' once in the result.
                cmbData.Add(dr.Item("sede_id"), dr.Item("sede_nombre"))
            End While

            dr.Close()
            oConn.Close()

        End If

        With Me.fgHot
            .Cols(0).Caption = "Sede"
            ' With the DataMap, column 0 cells store the sede_id but display the sede name.
            ' biAddBloq and both fgBloq handlers compare those stored ids.
            .Cols(0).DataMap = cmbData

            ' Columns 1 and 2 are read elsewhere as the stay's start and end, so their positions
            ' must not change.
            .Cols(1).Caption = "Fecha Inicia"
            .Cols(1).DataType = GetType(System.DateTime)

            .Cols(2).Caption = "Fecha Termina"
            .Cols(2).DataType = GetType(System.DateTime)

            .Cols(3).Caption = "Fecha Reducción 1"
            .Cols(3).DataType = GetType(System.DateTime)

            .Cols(4).Caption = "Fecha Reducción 2"
            .Cols(4).DataType = GetType(System.DateTime)

            .Cols(5).Caption = "Fecha Reducción 3"
            .Cols(5).DataType = GetType(System.DateTime)

            .Cols(6).Caption = "Fecha Reducción 4"
            .Cols(6).DataType = GetType(System.DateTime)

            .Cols(7).Caption = "Fecha Reducción 5"
            .Cols(7).DataType = GetType(System.DateTime)

            .Cols(8).Caption = "Fecha Reducción 6"
            .Cols(8).DataType = GetType(System.DateTime)

            .AutoSizeCols()

        End With

    End Sub

    Private Sub biAddHot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddHot.Click

        ' Start and end default to the event dates, so an event must be imported first.
        If Not IsDate(txtFechaIni.Text) OrElse Not IsDate(txtFechaFin.Text) Then
            MessageBox.Show("Importe primero un evento.", "AVISO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The new row is the last one, so Rows.Count - 1 is its index.
        Me.fgHot.Rows.Add()
        Me.fgHot.SetData(Me.fgHot.Rows.Count - 1, 1, CDate(txtFechaIni.Text))
        Me.fgHot.SetData(Me.fgHot.Rows.Count - 1, 2, CDate(txtFechaFin.Text))

    End Sub

    Private Sub biDelHot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelHot.Click

        ' Row 0 is the header, so it is never removed.
        If Me.fgHot.Row > 0 Then
            Me.fgHot.Rows.Remove(Me.fgHot.Row)
        End If

    End Sub

    Private Sub fgHot_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgHot.AfterEdit

        Me.fgHot.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' With bLimpiar True only the three fixed columns are left, which also drops every night
    ''' column added by fgBloq_AfterEdit.
    ''' </summary>
    Private Sub ConfiguraBloqueos(ByVal bLimpiar As Boolean)

        If bLimpiar Then
            Me.fgBloq.DataSource = Nothing
            Me.fgBloq.Rows.Count = 1
            Me.fgBloq.Cols.Count = 3
        End If


        Dim cmbData As New ListDictionary
        Dim cmbData2 As New ListDictionary

        Dim oConn As SqlConnection = DbConn()

        If Not oConn Is Nothing Then

            Dim cmd As SqlCommand = New SqlCommand
            cmd.Connection = oConn

            Dim dr As SqlDataReader
            Dim strSQL As String = ""

            strSQL = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND "
            strSQL += "tipserv_id = 2 AND " 'hoteles
            strSQL += "serv_solo_servicio = 0 AND " 'no es solo servicio
            strSQL += "serv_estatus = 1" 'activos

            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            dr = cmd.ExecuteReader()
            While dr.Read
                cmbData2.Add(dr.Item("serv_id"), dr.Item("serv_nombre"))
            End While

            dr.Close()
            oConn.Close()

        End If

        With Me.fgBloq
            ' Column 0 gets its hotel DataMap in biAddBloq and not here.
            .Cols(0).Caption = "Hotel"
            .Cols(1).Caption = "Tipo Habitación"
            .Cols(1).DataMap = cmbData2

            .Cols(2).Caption = "Tarifa Promedio"
            .Cols(2).DataType = GetType(Decimal)
            ' The "c" format shows the decimal rate as currency in the current culture.
            .Cols(2).Format = "c"
            .AutoSizeCols()

        End With

    End Sub

    Private Sub biAddBloq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddBloq.Click

        Me.fgBloq.Rows.Add()

        Dim i As Integer

        Dim cmbData As New ListDictionary

        ' The hotel list is rebuilt from fgHot on every added block row. Rows with no sede yet are
        ' skipped, and a sede shared by several rows is listed once.
        For i = 1 To Me.fgHot.Rows.Count - 1
            If Not Me.fgHot.GetData(i, 0) Is Nothing AndAlso Not cmbData.Contains(Me.fgHot.GetData(i, 0)) Then
                cmbData.Add(Me.fgHot.GetData(i, 0), Me.fgHot.GetDataDisplay(i, 0))
            End If
        Next

        With Me.fgBloq
            .Cols(0).DataMap = cmbData
        End With


    End Sub

    ''' <summary>
    ''' Only columns whose caption parses as a date, the night columns, are checked. For a fgHot row
    ''' from the 10th to the 13th, nights 10, 11 and 12 can be edited, while the 9th and the 13th
    ''' are cancelled, because the end date is excluded.
    ''' </summary>
    Private Sub fgBloq_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgBloq.BeforeEdit

        If e.Row > 0 Then
            If IsDate(Me.fgBloq.Cols(e.Col).Caption) Then
                Dim i As Integer
                For i = 1 To Me.fgHot.Rows.Count - 1
                    ' If no fgHot row has this hotel, the edit goes ahead. If several rows have
                    ' it, any one whose range excludes the date cancels the edit.
                    If Me.fgHot.GetData(i, 0) = Me.fgBloq.GetData(e.Row, 0) Then
                        If CDate(Me.fgBloq.Cols(e.Col).Caption) < Me.fgHot.GetData(i, 1) Or CDate(Me.fgBloq.Cols(e.Col).Caption) >= Me.fgHot.GetData(i, 2) Then
                            e.Cancel = True
                        End If
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only a change of hotel in column 0 adds night columns. Columns are never removed here, even
    ''' when the hotel changes.
    ''' </summary>
    Private Sub fgBloq_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgBloq.AfterEdit

        If e.Row > 0 Then
            Select Case e.Col
                Case 0
                    Dim i As Integer
                    Dim bIgu As Boolean

                    Dim yDate As Date
                    Dim postDate As Date


                    Dim iDiasHot As Integer

                    Dim c, d As Integer

                    '1.- Recorrer el fghot, y revisar en las fechas ya indicadas si es que existen en el fgbloq, sino agregar la fecha
                    For i = 1 To Me.fgHot.Rows.Count - 1
                        ' fgHot rows whose end is not after their start add no nights.
                        If Me.fgHot.GetData(i, 0) = Me.fgBloq.GetData(e.Row, e.Col) AndAlso DateDiff(DateInterval.Day, CDate(Me.fgHot.GetData(i, 1)), CDate(Me.fgHot.GetData(i, 2))) > 0 Then
                            bIgu = False
                            yDate = CDate(Me.fgHot.GetData(i, 1))
                            postDate = CDate(Me.fgHot.GetData(i, 2))

                            ' For the 10th to the 13th this is 3: one pass of c for each night,
                            ' with yDate running from the start date.
                            iDiasHot = DateDiff(DateInterval.Day, CDate(Me.fgHot.GetData(i, 1)), CDate(Me.fgHot.GetData(i, 2)))

                            'Recorrer las fechas y revisar que ya se encuentren dadas de alta
                            For c = 1 To iDiasHot
                                'recorrer las columnas
                                For d = 3 To Me.fgBloq.Cols.Count - 1
                                    ' Columns from index 3 on are night columns kept in ascending
                                    ' date order. The loop bound was fixed when the For began, so
                                    ' columns inserted here are not reached in this pass.
                                    If IsDate(Me.fgBloq.Cols(d).Caption) Then
                                        ' Inserts yDate ahead of the first later date. After the
                                        ' insert, the next d is the column that was pushed right,
                                        ' so the following night is compared with it.
                                        If yDate < postDate AndAlso yDate < CDate(Me.fgBloq.Cols(d).Caption) Then
                                            bIgu = True
                                            Me.fgBloq.Cols.Insert(d)
                                            Me.fgBloq.Cols(d).Caption = Format(yDate, "dd/MM/yy")
                                            Me.fgBloq.Cols(d).DataType = GetType(Integer)
                                            yDate = DateAdd(DateInterval.Day, 1, yDate)
                                        ElseIf yDate = CDate(Me.fgBloq.Cols(d).Caption) Then
                                            bIgu = True
                                            yDate = DateAdd(DateInterval.Day, 1, yDate)
                                        Else
                                            bIgu = False
                                        End If
                                    Else
                                        bIgu = False
                                    End If
                                Next

                                ' Appends a column only when the last column looked at neither
                                ' matched yDate nor took it. Example: with columns 10, 11 and 12
                                ' and a stay from the 11th to the 14th, the first pass matches 11
                                ' and 12, the second appends 13, and the third adds nothing
                                ' because yDate has reached the end date 14.
                                If Not bIgu Then
                                    If yDate < postDate Then
                                        Me.fgBloq.Cols.Add()
                                        Me.fgBloq.Cols(Me.fgBloq.Cols.Count - 1).Caption = Format(yDate, "dd/MM/yy")
                                        Me.fgBloq.Cols(Me.fgBloq.Cols.Count - 1).DataType = GetType(Integer)
                                        yDate = DateAdd(DateInterval.Day, 1, yDate)
                                    End If
                                End If

                            Next
                        End If

                    Next
            End Select
        End If

        Me.fgBloq.AutoSizeCols()
    End Sub

    Private Sub biLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biLimpiar.Click
        ' Clears all block rows and night columns but leaves fgHot unchanged.
        If MessageBox.Show("Está seguro que quiere limpiar los bloqueos?", "LIMPIAR BLOQUEOS", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ConfiguraBloqueos(True)
        End If
    End Sub
End Class
