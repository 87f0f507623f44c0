' Maintains a per-service cost breakdown grid, a currency combo, a Crystal Reports preview and a
' change log for one collection request. The currency combo and the log grid are filled by SQL
' queries against the connection from modTELROVIK.DbConn. In the breakdown grid fgServ, edit
' events set the shared flags bCalcularPct and intColPct before calling CalculaTotal, which uses
' them to decide, for each tax, whether the percentage or the amount is the input.
' ConfiguraDesglose and ConfiguraBitacora define the column layouts that the add, insert and
' calculation code index into by number.
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Partial Public Class frmSolicitudCobro
    Inherits System.Windows.Forms.Form

    ' Varibles
    ' Generales

    '''''''''''''''''''''''''
    ' Métodos
    '''''''''''''''''''''''''
    Private Sub Monedas()
        ' Limpia el combo
        cmbMoneda.DataSource = Nothing
        ' Clearing DataSource first is required, because Items.Clear cannot run on a combo that is
        ' still data-bound.
        cmbMoneda.Items.Clear()
        cmbMoneda.Text = ""

        ' Conecta con la base
        Dim cnn As SqlConnection = modTELROVIK.DbConn()

        ' Se conecto?
        If Not cnn Is Nothing Then
            ' Declara variables
            Dim cmd As New SqlCommand()
            Dim dta As SqlDataAdapter
            Dim dts As DataSet
            Dim strSQL As String = ""

            ' Instruccion sql
            strSQL = "SELECT mon_id, (mon_nombre + ', ' + mon_codigo) AS mon_nombre FROM moneda " & _
                "ORDER BY mon_nombre ASC"

            ' Ejecuta la busqueda
            Try
            cmd.Connection = cnn
            cmd.CommandText = strSQL
            dta = New SqlDataAdapter
            dta.SelectCommand = cmd
            dts = New DataSet
            ' The Try has no Catch, so a query or fill error goes to the caller, but the Finally
            ' still closes the connection; if DbConn returns Nothing the combo simply stays empty.
            dta.Fill(dts, "Moneda")

            ' Rellena el combo de monedas
            cmbMoneda.ValueMember = "mon_id"
            ' ValueMember and DisplayMember are set before DataSource so the binding uses mon_id
            ' as the value and the combined "name, code" text as the display from the start.
            cmbMoneda.DisplayMember = "mon_nombre"
            cmbMoneda.DataSource = dts.Tables("Moneda")

            ' Si hay una moneda por default
            If dblAgMoneda <> 0 Then
                ' A zero dblAgMoneda means no default, so the combo keeps whatever item binding
                ' selected; otherwise the matching mon_id is selected.
                cmbMoneda.SelectedValue = dblAgMoneda
            End If

            Finally
            ' Cierra la conexion
            cnn.Close()
            End Try
        End If
    End Sub

    '''''''''''''''''''''''''
    ' Eventos
    '''''''''''''''''''''''''
    Private Sub txtTipoCambio_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The discount checkbox is shown only while this option is checked.
    ''' </summary>
    Private Sub rbFacturaCom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFacturaCom.SelectedIndexChanged
        If rbFacturaCom.Checked = True Then
            chbConDescPago.Visibility = C1.Win.C1InputPanel.Visibility.Visible
        Else
            ' Hiding also unchecks the box, so an option the user can no longer see is not left
            ' selected.
            chbConDescPago.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            chbConDescPago.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' With bLimpiar True the grid is reset to its header row and ten columns; with False only
    ''' captions, types and formats are reapplied. Columns 2, 4 and 6 hold percentages, and 1, 3, 5,
    ''' 7, 8 and 9 hold currency amounts; the rest of the code indexes these positions directly.
    ''' </summary>
    Private Sub ConfiguraDesglose(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            ' Limpia controles
            fgServ.DataSource = Nothing
            ' Row 0 is the header row, so a count of 1 leaves no data rows; the other methods
            ' treat row numbers above 0 as services.
            fgServ.Rows.Count = 1
            fgServ.Cols.Count = 10
        End If

        ' Encabezados 
        fgServ.Cols(0).Caption = "Concepto"

        ' Typed as Double so the values read back by CalculaTotal pass IsNumeric and convert
        ' directly.
        fgServ.Cols(1).Caption = "Tarifa"
        fgServ.Cols(1).DataType = GetType(Double)
        fgServ.Cols(1).Format = "c"

        fgServ.Cols(2).Caption = "% I.V.A."
        fgServ.Cols(2).DataType = GetType(Double)

        fgServ.Cols(3).Caption = "I.V.A."
        fgServ.Cols(3).DataType = GetType(Double)
        fgServ.Cols(3).Format = "c"

        fgServ.Cols(4).Caption = "% Servicio"
        fgServ.Cols(4).DataType = GetType(Double)

        fgServ.Cols(5).Caption = "Servicio"
        fgServ.Cols(5).DataType = GetType(Double)
        fgServ.Cols(5).Format = "c"

        fgServ.Cols(6).Caption = "% I.S.H."
        fgServ.Cols(6).DataType = GetType(Double)

        fgServ.Cols(7).Caption = "I.S.H."
        fgServ.Cols(7).DataType = GetType(Double)
        fgServ.Cols(7).Format = "c"

        fgServ.Cols(8).Caption = "Otros Impuestos"
        fgServ.Cols(8).DataType = GetType(Double)
        fgServ.Cols(8).Format = "c"

        ' Column 9 is computed by CalculaTotal and is made read-only in fgServ_BeforeEdit.
        fgServ.Cols(9).Caption = "Total"
        fgServ.Cols(9).DataType = GetType(Double)
        fgServ.Cols(9).Format = "c"

        ' Auto ajusta las columnas
        fgServ.AutoSizeCols()
    End Sub
    Private Sub biAddServ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddServ.Click
        AddServ()
    End Sub
    ''' <summary>
    ''' Appends a row at the bottom of the grid.
    ''' </summary>
    Private Sub AddServ()
        ' Agrega el servicio
        fgServ.Rows.Add()
        ' Each cell is set to an empty concept or zero so that CalculaTotal reads numbers rather
        ' than Nothing when the row is first edited.
        fgServ.SetData(fgServ.Rows.Count - 1, 0, "")
        fgServ.SetData(fgServ.Rows.Count - 1, 1, 0)
        fgServ.SetData(fgServ.Rows.Count - 1, 2, 0)
        fgServ.SetData(fgServ.Rows.Count - 1, 3, 0)
        fgServ.SetData(fgServ.Rows.Count - 1, 4, 0)
        fgServ.SetData(fgServ.Rows.Count - 1, 5, 0)
        fgServ.SetData(fgServ.Rows.Count - 1, 6, 0)
        fgServ.SetData(fgServ.Rows.Count - 1, 7, 0)
        fgServ.SetData(fgServ.Rows.Count - 1, 8, 0)
        fgServ.SetData(fgServ.Rows.Count - 1, 9, 0)

        ' Auto ajusta las columnas
        fgServ.AutoSizeCols()
    End Sub

    Private Sub biInsServ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biInsServ.Click
        InsServ()
    End Sub
    ''' <summary>
    ''' Inserts a blank service row at the current row; row 0 is the header, so nothing happens when
    ''' no data row is selected.
    ''' </summary>
    Private Sub InsServ()
        ' Checa que haya un servicio
        If fgServ.Row > 0 Then
            ' Inserta el servicio
            Dim i As Integer = fgServ.Row
            ' Insert puts the new row at index i and pushes the selected row down, so the SetData
            ' calls below fill the new row.
            fgServ.Rows.Insert(fgServ.Row)
            fgServ.SetData(i, 0, "")
            fgServ.SetData(i, 1, 0)
            fgServ.SetData(i, 2, 0)
            fgServ.SetData(i, 3, 0)
            fgServ.SetData(i, 4, 0)
            fgServ.SetData(i, 5, 0)
            fgServ.SetData(i, 6, 0)
            fgServ.SetData(i, 7, 0)
            fgServ.SetData(i, 8, 0)
            fgServ.SetData(i, 9, 0)

            ' Auto ajusta las columnas
            fgServ.AutoSizeCols()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected data row; totals are computed per row, so no other row needs
    ''' recalculating.
    ''' </summary>
    Private Sub biDelServ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelServ.Click
        ' Checa que haya un servicio
        If fgServ.Row > 0 Then
            ' Borra el servicio
            fgServ.Rows.Remove(fgServ.Row)
        End If
    End Sub

    ''' <summary>
    ''' Cancelling edits in column 9 keeps the Total column as output only.
    ''' </summary>
    Private Sub fgServ_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgServ.BeforeEdit
        ' Checa que el registro sea mayor que 0
        If e.Row > 0 Then
            Select Case e.Col
                Case 9
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Editing an amount column (3, 5 or 7) makes that tax's percentage be derived from the amount;
    ''' any other column, including Tarifa, makes amounts be recomputed from the stored percentages.
    ''' The flags are fields, so they must be set before CalculaTotal runs.
    ''' </summary>
    Private Sub fgServ_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgServ.AfterEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 3
                    bCalcularPct = True
                    intColPct = e.Col
                Case 5
                    bCalcularPct = True
                    intColPct = e.Col
                Case 7
                    bCalcularPct = True
                    intColPct = e.Col
                Case Else
                    bCalcularPct = False
            End Select

            ' Calcula los totales
            CalculaTotal(e.Row)
        End If

        ' Auto ajusta las columnas
        fgServ.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Tab on the Total column of the last row appends a new service row, so data entry can
    ''' continue from the keyboard.
    ''' </summary>
    Private Sub fgServ_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgServ.KeyDown
        ' Agrega cuando se oprime Tab, en la última columna y en la último renglón
        If e.KeyCode = Keys.Tab Then
            If fgServ.Col = 9 Then
                If (fgServ.Row = fgServ.Rows.Count - 1) Then
                    ' SuppressKeyPress stops the grid from also handling the Tab after the row is
                    ' added.
                    e.SuppressKeyPress = True
                    AddServ()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes one row from its cells and writes the results back. For each tax, if intColPct
    ''' names its amount column, the percentage is derived as amount / Tarifa × 100; otherwise the
    ''' amount is derived as Tarifa × percentage / 100. Example: Tarifa 200 and % I.V.A. 16 give
    ''' I.V.A. 32; typing I.V.A. 30 instead gives % I.V.A. 15.
    ''' </summary>
    Private Sub CalculaTotal(ByVal intRow As Integer)
        Dim dblImporte As Double = 0
        Dim dblPctIVA As Double
        Dim dblIVA As Double = 0
        Dim dblPctSh As Double
        Dim dblSh As Double = 0
        Dim dblPctIsh As Double
        Dim dblIsh As Double = 0
        Dim dblOtros As Double = 0
        Dim dblTotal As Double = 0

        If Not fgServ.GetData(intRow, 1) Is Nothing Then
            ' A non-empty cell that is not numeric leaves the variable at its initial 0, the same
            ' as an empty cell.
            If IsNumeric(fgServ.GetData(intRow, 1)) Then dblImporte = fgServ.GetData(intRow, 1)
        Else
            dblImporte = 0
        End If

        '----------------------------------------------------------------------
        ' Si cambio el IVA
        '----------------------------------------------------------------------
        If bCalcularPct And intColPct = 3 Then
            If Not fgServ.GetData(intRow, 3) Is Nothing Then
                If IsNumeric(fgServ.GetData(intRow, 3)) Then dblIVA = fgServ.GetData(intRow, 3)
            Else
                dblIVA = 0
            End If
            ' With a Tarifa of 0 the percentage becomes 0, but the typed amount is kept and still
            ' counts in the total.
            If dblImporte <> 0 Then
                dblPctIVA = (dblIVA / dblImporte) * 100
            Else
                dblPctIVA = 0
            End If
        Else
            If Not fgServ.GetData(intRow, 2) Is Nothing Then
                If IsNumeric(fgServ.GetData(intRow, 2)) Then dblPctIVA = fgServ.GetData(intRow, 2)
            Else
                dblPctIVA = 0
            End If
            ' When Tarifa is 0 the amount is forced to 0 whatever percentage is stored.
            If dblImporte <> 0 Then
                dblIVA = dblImporte * (dblPctIVA / 100)
            Else
                dblIVA = 0
            End If
        End If

        '----------------------------------------------------------------------
        ' Si cambio el Servicio
        '----------------------------------------------------------------------
        If bCalcularPct And intColPct = 5 Then
            If Not fgServ.GetData(intRow, 5) Is Nothing Then
                If IsNumeric(fgServ.GetData(intRow, 5)) Then dblSh = fgServ.GetData(intRow, 5)
            Else
                dblSh = 0
            End If
            If dblImporte <> 0 Then
                dblPctSh = (dblSh / dblImporte) * 100
            Else
                dblPctSh = 0
            End If
        Else
            If Not fgServ.GetData(intRow, 4) Is Nothing Then
                If IsNumeric(fgServ.GetData(intRow, 4)) Then dblPctSh = fgServ.GetData(intRow, 4)
            Else
                dblPctSh = 0
            End If
            If dblImporte <> 0 Then
                dblSh = dblImporte * (dblPctSh / 100)
            Else
                dblSh = 0
            End If
        End If

        '----------------------------------------------------------------------
        ' Si cambio el I.S.H
        '----------------------------------------------------------------------
        If bCalcularPct And intColPct = 7 Then
            If Not fgServ.GetData(intRow, 7) Is Nothing Then
                If IsNumeric(fgServ.GetData(intRow, 7)) Then dblIsh = fgServ.GetData(intRow, 7)
            Else
                dblIsh = 0
            End If
            If dblImporte <> 0 Then
                dblPctIsh = (dblIsh / dblImporte) * 100
            Else
                dblPctIsh = 0
            End If
        Else
            If Not fgServ.GetData(intRow, 6) Is Nothing Then
                If IsNumeric(fgServ.GetData(intRow, 6)) Then dblPctIsh = fgServ.GetData(intRow, 6)
            Else
                dblPctIsh = 0
            End If
            If dblImporte <> 0 Then
                dblIsh = dblImporte * (dblPctIsh / 100)
            Else
                dblIsh = 0
            End If
        End If

        '----------------------------------------------------------------------
        ' Calcula en Otros
        '----------------------------------------------------------------------
        If Not fgServ.GetData(intRow, 8) Is Nothing Then
            ' Otros Impuestos is a plain amount added as typed, with no percentage, and it is not
            ' written back.
            If IsNumeric(fgServ.GetData(intRow, 8)) Then dblOtros = fgServ.GetData(intRow, 8)
        Else
            dblOtros = 0
        End If

        '----------------------------------------------------------------------
        ' Calcula el total
        '----------------------------------------------------------------------
        dblTotal = dblImporte + dblIVA + dblSh + dblIsh + dblOtros

        '----------------------------------------------------------------------
        ' Coloca los totales capturados
        '----------------------------------------------------------------------
        fgServ.SetData(intRow, 2, dblPctIVA)
        fgServ.SetData(intRow, 3, dblIVA)
        fgServ.SetData(intRow, 4, dblPctSh)
        fgServ.SetData(intRow, 5, dblSh)
        fgServ.SetData(intRow, 6, dblPctIsh)
        fgServ.SetData(intRow, 7, dblIsh)
        ' Total = Tarifa + I.V.A. + Servicio + I.S.H. + Otros, e.g. 200 + 32 + 20 + 6 + 0 = 258.
        fgServ.SetData(intRow, 9, dblTotal)
    End Sub

    ''' <summary>
    ''' Builds the solicitation report and shows it in crvSolicitud. The order matters: the previous
    ''' report is closed, a new one is created, its query parameter is set, and the database logon
    ''' is applied to its tables before it is given to the viewer, which then loads data with those
    ''' settings.
    ''' </summary>
    Private Sub GeneraFormato()
        ' Declara variables
        Dim cnx As New ConnectionInfo

        ' Conexion SQL
        cnx.DatabaseName = "eventosdb"
        cnx.UserID = "usrreportes"
        cnx.Password = "<PASSWORD>"
        cnx.ServerName = strServidor

        ' Called while rdReport still holds the previous instance, so that instance is the one
        ' passed along with the viewer.
        CierraReporte(crvSolicitud, rdReport)
        ' Crea el objeto
        rdReport = New rptSolicitudCobro
        rdReport.Refresh()

        ' The report takes a WHERE clause as its "query" parameter; with agency 3, event 10, quote
        ' 2 and Clave 5 the text is " WHERE agencia_id = 3 AND evento_id = 10 AND cot_id = 2 AND
        ' solcob_id = 5".
        Dim PFields As ParameterFieldDefinitions = rdReport.DataDefinition.ParameterFields
        Dim ps As String = ""

        ' Instruccion SQL
        ps = " WHERE agencia_id = " & dblAgSel & " AND evento_id = " & dblEveId & " AND cot_id = " & dblCotId & _
            " AND solcob_id = " & Clave

        ' Instruccion SQL
        Dim pv As New CrystalDecisions.Shared.ParameterValues
        pv.AddValue(ps)

        ' Instruccion SQL
        Dim pdv As ParameterFieldDefinition

        ' Instruccion SQL
        pdv = PFields.Item("query")
        ' ApplyCurrentValues replaces the parameter's current values, so the report does not
        ' prompt for it.
        pdv.ApplyCurrentValues(pv)

        ' Coloca la conexion al Reporte
        SetDBLogonForReport(cnx, rdReport)

        ' Lo asigna al control
        crvSolicitud.ReportSource = rdReport
    End Sub

    ''' <summary>
    ''' Gives every table in the report's main database the same connection by copying each table's
    ''' LogOnInfo, swapping in the ConnectionInfo and applying it back.
    ''' </summary>
    Private Sub SetDBLogonForReport(ByVal myConnectionInfo As CrystalDecisions.Shared.ConnectionInfo, ByVal myReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Dim myTables As Tables = myReportDocument.Database.Tables
        For Each myTable As CrystalDecisions.CrystalReports.Engine.Table In myTables
            ' The copy is modified and then applied with ApplyLogOnInfo; assigning only to the
            ' copy would not reach the table.
            Dim myTableLogonInfo As TableLogOnInfo = myTable.LogOnInfo
            myTableLogonInfo.ConnectionInfo = myConnectionInfo
            myTable.ApplyLogOnInfo(myTableLogonInfo)
        Next
    End Sub

    ''' <summary>
    ''' Same pattern as ConfiguraDesglose: True resets to a header row and three columns, and False
    ''' only renames the columns.
    ''' </summary>
    Private Sub ConfiguraBitacora(ByVal bLimpiar As Boolean)
        ' Checa que reiniciar el grid
        If bLimpiar = True Then
            ' Limpia controles
            fgBit.DataSource = Nothing
            fgBit.Rows.Count = 1
            fgBit.Cols.Count = 3
        End If

        ' Configura las columnas
        fgBit.Cols(0).Caption = "Fecha"
        ' Column positions match the three SELECT columns in ActualizaBitacora: date, user name,
        ' description.
        fgBit.Cols(1).Caption = "Usuario"
        fgBit.Cols(2).Caption = "Descripción"

        ' Auto ajusta las columnas
        fgBit.AutoSizeCols()
    End Sub
    ''' <summary>
    ''' Loads the log entries of the current request, newest first, into fgBit.
    ''' </summary>
    Private Sub ActualizaBitacora()
        ' Checa que haya un elemento seleccionado
        If Me.Clave = 0 Then
            ' A Clave of 0 means no saved request, so the grid is left untouched.
            Exit Sub
        End If

        ' Conecta con la base
        Dim cnn As SqlConnection = modTELROVIK.DbConn()

        ' Se conecto?
        If Not cnn Is Nothing Then
            ' Declara variables
            Dim cmd As New SqlCommand()
            Dim dta As SqlDataAdapter
            Dim dts As DataTable
            Dim strSQL As String = ""

            ' Limpia el control
            ConfiguraBitacora(True)

            ' Instruccion sql
            strSQL = "SELECT "
            ' The date is converted to text in SQL, so the grid shows it as a string.
            strSQL = strSQL & "CONVERT(NVARCHAR(23), a.solcobbit_fecha)"
            strSQL = strSQL & ",b.ageusr_nombre"
            strSQL = strSQL & ",a.solcobbit_descripcion "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "telrovik_agencia_solicitud_cobro_bitacora a, "
            strSQL = strSQL & "agencia_usuario b "
            strSQL = strSQL & "WHERE "
            ' Joining on both agency and email gives the user's name for each log entry.
            strSQL = strSQL & "a.agencia_id = b.agencia_id AND "
            strSQL = strSQL & "a.ageusr_email = b.ageusr_email AND "
            strSQL = strSQL & "a.agencia_id = " & dblAgSel & " AND "
            strSQL = strSQL & "a.evento_id = " & dblEveId & " AND "
            strSQL = strSQL & "a.cot_id = " & dblCotId & " AND "
            strSQL = strSQL & "a.solcob_id = " & Me.Clave & " "
            strSQL = strSQL & "ORDER BY "
            ' Descending date order puts the latest change in the first row.
            strSQL = strSQL & "a.solcobbit_fecha DESC"

            ' Ejecuta la busqueda
            Try
            cmd.Connection = cnn
            cmd.CommandText = strSQL
            dta = New SqlDataAdapter
            dta.SelectCommand = cmd
            dts = New DataTable
            ' The grid is already cleared by ConfiguraBitacora(True), so if the fill throws the
            ' grid stays empty; the error goes to the caller, and the Finally still closes the
            ' connection. After binding, the grid takes its columns from the DataTable, which is
            ' why ConfiguraBitacora(False) runs afterwards to restore the captions.
            dta.Fill(dts)

            ' Coloca los datos
            fgBit.DataSource = dts

            ' Reconfigura el control
            ConfiguraBitacora(False)

            ' Auto ajusta las columnas
            fgBit.AutoSizeCols()

            Finally
            ' Cierra la conexion
            cnn.Close()
            End Try
        End If
    End Sub
End Class
