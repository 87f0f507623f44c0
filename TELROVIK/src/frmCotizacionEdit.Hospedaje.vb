' Drives part of a quote-editing form: picking a venue loads its date range and its places from
' SQL Server, unchecking the approved box on a saved quote asks for confirmation and records the
' answer in bDesaprobar, and the lodging grid fgHosp is laid out, filled and guarded.
' ConfiguraHospedaje has to run before rows are added, since it gives the grid its 24 columns and
' loads the service map. AddHosp and InsHosp then fill each new row with defaults taken from the
' venue date pickers, the event currency and the tax text boxes. Each new row is stamped with the
' next value of the shared counter intConsecutivo. Deleting a row recalculates totals, and
' BeforeEdit locks the amount columns on rows flagged in hidden column 23.
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Collections.Specialized

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "SEDES"

    ''' <summary>
    ''' Clears the place list first, so places from the previous venue vanish even if no query runs.
    ''' Both queries share one connection and one command: venue dates first, then places. A failure
    ''' reading the dates shows an error and leaves the place list empty.
    ''' </summary>
    Private Sub cmbSede_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSede.SelectedIndexChanged
        Dim sSql As String
        Dim cnConsulta As SqlClient.SqlConnection
        Dim cmConsulta As SqlClient.SqlCommand
        Dim daConsulta As SqlClient.SqlDataAdapter
        Dim dsConsulta As DataSet
        Dim drConsulta As SqlDataReader = Nothing

        ' A Nothing SelectedValue, as when nothing is selected, leaves both the place list and the
        ' dates untouched.
        If Me.cmbSede.SelectedValue IsNot Nothing Then
            Me.cmbLugar.DataSource = Nothing
            Me.cmbLugar.Items.Clear()
            Me.cmbLugar.Text = ""

            ' When DbConn yields Nothing, the place list stays cleared and the date pickers keep
            ' their old values.
            cnConsulta = DbConn()
            If Not (cnConsulta Is Nothing) Then
                cmConsulta = New SqlClient.SqlCommand
                cmConsulta.Connection = cnConsulta

                ' LEER DATOS DE LA SEDE

                sSql = ""
                ' Filters on the selected agency dblAgSel, the event dblEveId and the chosen event
                ' venue id.
                sSql = "SELECT evesede_fecha_inicia, evesede_fecha_termina FROM telrovik_agencia_evento_sede WHERE "
                sSql = sSql & "agencia_id = @agencia_id AND "
                sSql = sSql & "evento_id = @evento_id AND "
                sSql = sSql & "evesede_id = @evesede_id"
                cmConsulta.CommandText = sSql
                cmConsulta.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmConsulta.Parameters.AddWithValue("@evento_id", dblEveId)
                cmConsulta.Parameters.AddWithValue("@evesede_id", Me.cmbSede.SelectedValue)
                Try
                    drConsulta = cmConsulta.ExecuteReader
                    ' Each row read overwrites the pickers, so if several rows match, the last one
                    ' wins. With no match the pickers keep their previous dates.
                    Do While drConsulta.Read
                        Me.dtFechaInicia.Value = drConsulta("evesede_fecha_inicia")
                        Me.dtFechaTermina.Value = drConsulta("evesede_fecha_termina")
                    Loop
                    drConsulta.Close()
                Catch ex As Exception
                    ' Closes the reader before the connection and exits, so the places query never
                    ' runs on a half-failed load.
                    If drConsulta IsNot Nothing Then drConsulta.Close()
                    cnConsulta.Close()
                    MessageBox.Show(ex.Message, "SEDE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' LEER LUGARES DE LA SEDE

                sSql = "SELECT "
                ' The join keeps the agency places that share agencia_id, pais_id, edo_id and
                ' cd_id with the selected event venue. The result is sorted by name, with sede_id
                ' as the value and sede_nombre as the display text.
                sSql &= "a.sede_id AS id, "
                sSql &= "a.sede_nombre AS nombre "
                sSql &= "FROM "
                sSql &= "telrovik_agencia_sede a, "
                sSql &= "telrovik_agencia_evento_sede b "
                sSql &= "WHERE "
                sSql &= "b.agencia_id = a.agencia_id AND "
                sSql &= "a.pais_id = b.pais_id AND "
                sSql &= "a.edo_id = b.edo_id AND "
                sSql &= "a.cd_id = b.cd_id AND "
                sSql &= "a.agencia_id = @agencia_id AND "
                sSql &= "b.evento_id = @evento_id AND "
                sSql &= "b.evesede_id = @evesede_id "
                sSql &= "ORDER BY "
                sSql &= "a.sede_nombre ASC"
                cmConsulta.CommandText = sSql
                ' The command still carries @agencia_id, @evento_id and @evesede_id from the
                ' venue-dates query, and this query uses them too, so keep both queries on the
                ' same command or add all three parameters again.

                Try
                    ' There is no Catch here: an error from Fill leaves this handler only after
                    ' the Finally block has closed the connection.
                    daConsulta = New SqlClient.SqlDataAdapter()
                    daConsulta.SelectCommand = cmConsulta
                    dsConsulta = New DataSet()
                    daConsulta.Fill(dsConsulta, "Lugar")
                    ' ValueMember and DisplayMember are set before DataSource, so the combo binds
                    ' to the right columns in one pass.
                    Me.cmbLugar.ValueMember = "id"
                    Me.cmbLugar.DisplayMember = "nombre"
                    Me.cmbLugar.DataSource = dsConsulta.Tables("Lugar")
                Finally
                    cnConsulta.Close()
                End Try

            End If

        End If


    End Sub

#End Region

#Region "APROBADA"

    ''' <summary>
    ''' Only saved quotes are affected (bNueva False). Unchecking asks for confirmation. Yes sets
    ''' bDesaprobar True; No re-checks the box. Checking it always clears the flag.
    ''' </summary>
    Private Sub chbAprobada_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbAprobada.CheckedChanged
        If Not (bNueva) Then
            If Not (chbAprobada.Checked) Then
                If MessageBox.Show("Está seguro que quiere cambiar la cotización a NO aprobada?", _
                                   "COTIZACION NO APROBADA", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    ' Setting Checked here raises this handler again through the checked branch,
                    ' which also sets bDesaprobar to False.
                    chbAprobada.Checked = True
                    bDesaprobar = False
                Else
                    bDesaprobar = True
                End If
            Else
                bDesaprobar = False
            End If
        End If
    End Sub

#End Region

#Region "HOSPEDAJE"

    ''' <summary>
    ''' With bLimpiar True the grid is unbound and cut to the header row with 24 columns. Otherwise
    ''' it must already have at least 24 columns, because columns 0 to 23 are configured below.
    ''' </summary>
    Private Sub ConfiguraHospedaje(ByVal bLimpiar As Boolean)
        Dim cnFee As SqlClient.SqlConnection
        Dim cmFee As SqlClient.SqlCommand
        Dim drFee As SqlClient.SqlDataReader
        Dim sSql As String
        ' Keys are stored as Double, and ListDictionary compares keys with Equals. Column 2 values
        ' must therefore be Double for the map to show service names.
        Dim mapServ As ListDictionary = New ListDictionary()


        If bLimpiar Then
            Me.fgHosp.DataSource = Nothing
            Me.fgHosp.Rows.Count = 1
            Me.fgHosp.Cols.Count = 24
        End If

        ' SERVICIOS
        cnFee = DbConn()
        ' Without a connection the service map stays empty, and column 2 shows raw values instead
        ' of names.
        If Not (cnFee Is Nothing) Then
            cmFee = New SqlClient.SqlCommand
            cmFee.Connection = cnFee

            ' Only services of type 2 for the selected agency are offered in the lodging grid.
            sSql = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 2"
            cmFee.CommandText = sSql
            cmFee.Parameters.AddWithValue("@agencia_id", dblAgSel)
            drFee = Nothing
            Try
            drFee = cmFee.ExecuteReader()

            Do While drFee.Read
                ' ListDictionary.Add throws on a repeated serv_id. The Finally block still closes
                ' the reader and the connection before the error propagates.
                mapServ.Add(CDbl(drFee("serv_id")), drFee("serv_nombre"))
            Loop
            Finally
            If drFee IsNot Nothing Then drFee.Close()
            cnFee.Close()
            End Try
        End If

        Me.fgHosp.Cols(0).Caption = "Fecha Inicia"
        Me.fgHosp.Cols(0).DataType = GetType(DateTime)
        Me.fgHosp.Cols(1).Caption = "Fecha Termina"
        Me.fgHosp.Cols(1).DataType = GetType(DateTime)
        Me.fgHosp.Cols(2).Caption = "Servicio"
        Me.fgHosp.Cols(2).DataMap = mapServ
        Me.fgHosp.Cols(3).Caption = "Concepto"
        Me.fgHosp.Cols(4).Caption = "Moneda"
        Me.fgHosp.Cols(4).DataType = GetType(Double)
        ' mapMoneda comes from elsewhere on the form. New rows store dblIdMonEvento in this
        ' column, so the currency id is shown through that map.
        Me.fgHosp.Cols(4).DataMap = mapMoneda
        Me.fgHosp.Cols(5).Caption = "Tipo Cambio"
        Me.fgHosp.Cols(5).DataType = GetType(Double)
        Me.fgHosp.Cols(5).Format = "c"
        Me.fgHosp.Cols(6).Caption = "Precio x Persona"
        ' This Boolean column is shown as a check box. New rows default it to True.
        Me.fgHosp.Cols(6).DataType = GetType(Boolean)
        Me.fgHosp.Cols(7).Caption = "No. Pasajeros"
        Me.fgHosp.Cols(7).DataType = GetType(Int32)
        Me.fgHosp.Cols(8).Caption = "No. Veces/Noches"
        Me.fgHosp.Cols(8).DataType = GetType(Int32)
        Me.fgHosp.Cols(9).Caption = "Precio Unitario"
        Me.fgHosp.Cols(9).DataType = GetType(Double)
        Me.fgHosp.Cols(9).Format = "c"
        Me.fgHosp.Cols(10).Caption = "Subtotal"
        Me.fgHosp.Cols(10).DataType = GetType(Double)
        Me.fgHosp.Cols(10).Format = "c"
        Me.fgHosp.Cols(11).Caption = "% I.V.A."
        Me.fgHosp.Cols(11).DataType = GetType(Double)
        Me.fgHosp.Cols(11).Format = "g"
        Me.fgHosp.Cols(12).Caption = "I.V.A."
        Me.fgHosp.Cols(12).DataType = GetType(Double)
        Me.fgHosp.Cols(12).Format = "c"
        Me.fgHosp.Cols(13).Caption = "% Servicio"
        Me.fgHosp.Cols(13).DataType = GetType(Double)
        Me.fgHosp.Cols(13).Format = "g"
        Me.fgHosp.Cols(14).Caption = "Servicio"
        Me.fgHosp.Cols(14).DataType = GetType(Double)
        Me.fgHosp.Cols(14).Format = "c"
        Me.fgHosp.Cols(15).Caption = "% I.S.H."
        Me.fgHosp.Cols(15).DataType = GetType(Double)
        Me.fgHosp.Cols(15).Format = "g"
        Me.fgHosp.Cols(16).Caption = "I.S.H."
        Me.fgHosp.Cols(16).DataType = GetType(Double)
        Me.fgHosp.Cols(16).Format = "c"
        Me.fgHosp.Cols(17).Caption = "Aplica Fee"
        Me.fgHosp.Cols(17).DataType = GetType(Boolean)
        Me.fgHosp.Cols(18).Caption = "Total Moneda Proveedor"
        Me.fgHosp.Cols(18).DataType = GetType(Double)
        Me.fgHosp.Cols(18).Format = "c"
        Me.fgHosp.Cols(19).Caption = "Total Moneda Cotización"
        Me.fgHosp.Cols(19).DataType = GetType(Double)
        Me.fgHosp.Cols(19).Format = "c"
        Me.fgHosp.Cols(20).Caption = "Comentarios"

        ' Column 21 holds each row's intConsecutivo number, and AddHosp writes the Boolean lock
        ' flag to column 23. Nothing in this file writes column 22.
        Me.fgHosp.Cols(21).Visible = False
        Me.fgHosp.Cols(22).Visible = False
        Me.fgHosp.Cols(23).Visible = False

        fgHosp.AutoSizeCols()
    End Sub

    Private Sub biAddHosp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biAddHosp.Click
        AddHosp()

    End Sub

    ''' <summary>
    ''' Appends a row at the bottom. intConsecutivo is raised before use, and InsHosp raises the
    ''' same counter, so each row either one creates gets a higher number than the one before.
    ''' </summary>
    Private Sub AddHosp()
        intConsecutivo = intConsecutivo + 1
        Me.fgHosp.Rows.Add()
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 0, Me.dtFechaInicia.Value)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 1, Me.dtFechaTermina.Value)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 4, dblIdMonEvento)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 5, 1)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 6, True)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 7, 1)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 21, intConsecutivo)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 23, False)

        ' Nights come from the picker dates. Start on the 10th and end on the 13th gives DateDiff
        ' 3, so column 8 becomes 3. The same day, or an end before the start, gives 1. And
        ' evaluates both IsDate calls.
        If IsDate(Me.fgHosp.GetData(Me.fgHosp.Rows.Count - 1, 0)) And IsDate(Me.fgHosp.GetData(Me.fgHosp.Rows.Count - 1, 1)) Then
            If DateDiff(DateInterval.Day, Me.fgHosp.GetData(Me.fgHosp.Rows.Count - 1, 0), Me.fgHosp.GetData(Me.fgHosp.Rows.Count - 1, 1)) > 0 Then
                Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 8, DateDiff(DateInterval.Day, Me.fgHosp.GetData(Me.fgHosp.Rows.Count - 1, 0), Me.fgHosp.GetData(Me.fgHosp.Rows.Count - 1, 1)))
            Else
                Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 8, 1)
            End If
        End If

        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 9, 0)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 10, 0)
        ' Text that is empty or not numeric yields 0. For example, "16" becomes 16.0. The service
        ' and I.S.H. percentages below follow the same rule.
        If IsNumeric(Me.txtPctIva.Text) Then
            Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 11, CDbl(Me.txtPctIva.Text))
        Else
            Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 11, 0)
        End If
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 12, 0)
        If IsNumeric(Me.txtPctServicio.Text) Then
            Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 13, CDbl(Me.txtPctServicio.Text))
        Else
            Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 13, 0)
        End If
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 14, 0)
        If IsNumeric(Me.txtPctIsh.Text) Then
            Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 15, CDbl(Me.txtPctIsh.Text))
        Else
            Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 15, 0)
        End If
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 16, 0)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 17, False)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 18, 0)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 19, 0)
        Me.fgHosp.SetData(Me.fgHosp.Rows.Count - 1, 20, "")

        ' Scrolls to, selects and focuses the new row, so the user can start typing at its first
        ' column.
        Me.fgHosp.TopRow = Me.fgHosp.Rows.Count - 1
        Me.fgHosp.Select(Me.fgHosp.Rows.Count - 1, 0)
        Me.fgHosp.Focus()

        fgHosp.AutoSizeCols()
    End Sub

    Private Sub biInsHosp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biInsHosp.Click
        InsHosp()
    End Sub
    ''' <summary>
    ''' Inserts above the current data row, and row 0, the header, cannot be chosen. The new row
    ''' takes index intRow and the old one moves down. Unlike AddHosp, it leaves hidden column 23
    ''' unset, and BeforeEdit treats that as not locked.
    ''' </summary>
    Private Sub InsHosp()
        Dim intRow As Integer
        If Me.fgHosp.Row > 0 Then
            intRow = Me.fgHosp.Row
            intConsecutivo = intConsecutivo + 1

            ' intRow was captured before the insert, so the row is filled at a fixed index even if
            ' the grid's cursor moves when rows shift.
            Me.fgHosp.Rows.Insert(Me.fgHosp.Row)

            Me.fgHosp.SetData(intRow, 0, Me.dtFechaInicia.Value)
            Me.fgHosp.SetData(intRow, 1, Me.dtFechaTermina.Value)
            Me.fgHosp.SetData(intRow, 4, dblIdMonEvento)
            Me.fgHosp.SetData(intRow, 5, 1)
            Me.fgHosp.SetData(intRow, 6, True)
            Me.fgHosp.SetData(intRow, 7, 1)
            Me.fgHosp.SetData(intRow, 21, intConsecutivo)

            If IsDate(Me.fgHosp.GetData(intRow, 0)) And IsDate(Me.fgHosp.GetData(intRow, 1)) Then
                If DateDiff(DateInterval.Day, Me.fgHosp.GetData(intRow, 0), Me.fgHosp.GetData(intRow, 1)) > 0 Then
                    Me.fgHosp.SetData(intRow, 8, DateDiff(DateInterval.Day, Me.fgHosp.GetData(intRow, 0), Me.fgHosp.GetData(intRow, 1)))
                Else
                    Me.fgHosp.SetData(intRow, 8, 1)
                End If
            End If

            Me.fgHosp.SetData(intRow, 9, 0)
            Me.fgHosp.SetData(intRow, 10, 0)
            If IsNumeric(Me.txtPctIva.Text) Then
                Me.fgHosp.SetData(intRow, 11, CDbl(Me.txtPctIva.Text))
            Else
                Me.fgHosp.SetData(intRow, 11, 0)
            End If
            Me.fgHosp.SetData(intRow, 12, 0)
            If IsNumeric(Me.txtPctServicio.Text) Then
                Me.fgHosp.SetData(intRow, 13, CDbl(Me.txtPctServicio.Text))
            Else
                Me.fgHosp.SetData(intRow, 13, 0)
            End If
            Me.fgHosp.SetData(intRow, 14, 0)
            If IsNumeric(Me.txtPctIsh.Text) Then
                Me.fgHosp.SetData(intRow, 15, CDbl(Me.txtPctIsh.Text))
            Else
                Me.fgHosp.SetData(intRow, 15, 0)
            End If
            Me.fgHosp.SetData(intRow, 16, 0)
            Me.fgHosp.SetData(intRow, 17, False)
            Me.fgHosp.SetData(intRow, 18, 0)
            Me.fgHosp.SetData(intRow, 19, 0)
            Me.fgHosp.SetData(intRow, 20, "")

            Me.fgHosp.TopRow = intRow
            Me.fgHosp.Select(intRow, 0)
            Me.fgHosp.Focus()
            fgHosp.AutoSizeCols()
        End If
    End Sub

    ''' <summary>
    ''' Removes the current data row and never the header. Totals are recalculated afterwards, so
    ''' they stop counting the removed amounts.
    ''' </summary>
    Private Sub biDelHosp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biDelHosp.Click
        If Me.fgHosp.Row > 0 Then
            Me.fgHosp.Rows.Remove(Me.fgHosp.Row)
            CalculaTotalesHosp()
        End If
    End Sub

    ''' <summary>
    ''' When hidden column 23 holds True, edits to columns 10 through 16 are cancelled: the
    ''' subtotal, the I.V.A., service and I.S.H. percentages, and their amounts. All other columns
    ''' stay editable, and the header row is skipped. Rows from AddHosp start with False, so they
    ''' stay editable until that flag is set to True.
    ''' </summary>
    Private Sub fgHosp_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgHosp.BeforeEdit

        If e.Row > 0 Then

            If Me.fgHosp.GetData(e.Row, 23) = True Then
                Select Case e.Col
                    Case 10, 11, 12, 13, 14, 15, 16
                        e.Cancel = True
                End Select
            End If

        End If


    End Sub


#End Region


End Class
