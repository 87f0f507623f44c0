' Computes row amounts and form totals for the extras grid, shows the closing either as a Crystal
' report or as an exportable grid, and uploads and deletes support files on an FTP server.
' CalculaTotalExtras reads one fgExt row, writes its amounts back into the row, then calls
' CalculaTotalesExtras so the summary text boxes follow every row recalculation. GeneraFormato and
' GeneraFormatoEdoRes both replace the shared rdReport field and run SetDBLogonForReport before
' handing the report to a viewer. Both filter by the form's dblAgSel, dblEveId and dblCotId
' fields. The upload runs on a BackgroundWorker, and its completion handler adds a tree node only
' when the worker returned a Boolean result.
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

#Region "VARIABLES PRIVADAS"
    'Variables privadas
#End Region

#Region "CONTROLES"
#End Region

#Region "FUNCIONES y PROCEDIMIENTOS PRIVADOS"
    ''' <summary>
    ''' Column 5 is the rate (1 when empty or not numeric), column 9 the unit price, column 7 the
    ''' pax count and column 8 the days. An empty or non-numeric price or day count becomes 0, so
    ''' the row's amounts come out as 0 instead of raising a conversion error.
    ''' </summary>
    Private Sub CalculaTotalExtras(ByVal intRow As Integer)

        Dim dblPrecioTotal, dblIVATotal, dblISHTotal, dblServiciosTotal, dblMFeeTotal As Double
        Dim dblSubtotalTotal, dblSubtotal As Double
        Dim decCantidadServ As Decimal
        Dim intNumPax, intNumDiasServ, intNumVeces As Integer
        Dim bIva As Boolean

        dblPrecioTotal = 0
        dblIVATotal = 0
        dblISHTotal = 0
        dblServiciosTotal = 0
        dblSubtotalTotal = 0
        dblSubtotal = 0
        dblMFeeTotal = 0
        intNumPax = 0
        intNumDiasServ = 0
        intNumVeces = 0
        decCantidadServ = 0
        bIva = False

        'Checar la cantidad en servicios
        If fgExt.GetData(intRow, 5) IsNot Nothing Then
            If IsNumeric(fgExt.GetData(intRow, 5)) Then
                decCantidadServ = fgExt.GetData(intRow, 5)
            Else
                decCantidadServ = 1
            End If
        Else
            decCantidadServ = 1 'Default '
        End If

        'Checar el precio unitario
        If fgExt.GetData(intRow, 9) IsNot Nothing Then
            If IsNumeric(fgExt.GetData(intRow, 9)) Then
                dblPrecioTotal = CDbl(fgExt.GetData(intRow, 9))
            Else
                dblPrecioTotal = 0
            End If
        Else
            dblPrecioTotal = 0
        End If

        ' A checked column 6 makes the price scale by the pax count in column 7, and an empty pax
        ' count then gives 0. When column 6 is unchecked the count is fixed at 1.
        If fgExt.GetData(intRow, 6) = True Then
            If fgExt.GetData(intRow, 7) IsNot Nothing Then
                If IsNumeric(fgExt.GetData(intRow, 7)) Then
                    intNumPax = CInt(fgExt.GetData(intRow, 7))
                Else
                    intNumPax = 0
                End If
            Else
                intNumPax = 0
            End If
        Else
            intNumPax = 1
        End If

        'Checar el número de dias por servicio
        If fgExt.GetData(intRow, 8) IsNot Nothing Then
            If IsNumeric(fgExt.GetData(intRow, 8)) Then
                intNumDiasServ = CInt(fgExt.GetData(intRow, 8))
            Else
                intNumDiasServ = 0
            End If
        Else
            intNumDiasServ = 0
        End If

        'Calcular Subtotal
        If fgExt.GetData(intRow, 23) = True Then
            dblSubtotal = dblPrecioTotal * intNumPax * intNumDiasServ
            dblSubtotalTotal = 0
        Else
            dblSubtotalTotal = dblPrecioTotal * intNumPax * intNumDiasServ
        End If

        'Checar si el servicio tiene iva
        If fgExt.GetData(intRow, 11) IsNot Nothing Then
            If IsNumeric(fgExt.GetData(intRow, 11)) Then
                ' Column 11 is a percentage of the subtotal, so a subtotal of 1,500 at 16 gives
                ' 240.
                dblIVATotal = dblSubtotalTotal * (fgExt.GetData(intRow, 11) / 100)
            Else
                dblIVATotal = 0
            End If
        Else
            dblIVATotal = 0
        End If

        'Checar si el servicio maneja el servicio
        If Not True.Equals(fgExt.Rows(intRow).UserData) Then
            If fgExt.GetData(intRow, 13) IsNot Nothing Then
                If fgExt.GetData(intRow, 23) = False Then
                    If IsNumeric(fgExt.GetData(intRow, 13)) Then
                        dblSubtotal = dblSubtotalTotal * (fgExt.GetData(intRow, 13) / 100)
                    Else
                        dblSubtotal = 0
                    End If
                End If
            End If
        Else
            'Si se carga el monto de servicios
            If fgExt.GetData(intRow, 14) IsNot Nothing Then
                ' With the row's UserData set, the service amount already in column 14 is kept instead
                ' of being recomputed from column 13. If column 14 is empty, the value set by the
                ' column 23 step, or 0, remains.
                dblSubtotal = CDbl(fgExt.GetData(intRow, 14))
            End If
        End If

        'Checar si el servicio maneja el ish
        If fgExt.GetData(intRow, 15) IsNot Nothing Then
            If IsNumeric(fgExt.GetData(intRow, 15)) Then
                ' Column 15 is applied to the same subtotal basis as IVA, so 1,500 at 3 gives 45.
                dblISHTotal = dblSubtotalTotal * (fgExt.GetData(intRow, 15) / 100)
            Else
                dblISHTotal = 0
            End If
        Else
            dblISHTotal = 0
        End If

        ' For a column 23 row, this total is just the amount moved into dblSubtotal, because the
        ' other three parts are 0.
        dblServiciosTotal = dblSubtotalTotal + dblIVATotal + dblSubtotal + dblISHTotal

        ' The per-row amounts are written back so the grid shows them, and so CalculaTotalesExtras
        ' can sum them from the grid.
        fgExt.SetData(intRow, 10, dblSubtotalTotal)
        fgExt.SetData(intRow, 12, dblIVATotal)
        fgExt.SetData(intRow, 14, dblSubtotal)
        fgExt.SetData(intRow, 16, dblISHTotal)
        fgExt.SetData(intRow, 18, dblServiciosTotal)
        ' Only column 19 is multiplied by the rate in column 5. Columns 10 to 18 stay in the
        ' provider's currency. Example: price 100, 10 pax and 2 days give a subtotal of 2,000.
        ' With 16% IVA, 10% service and 3% ISH, the row total is 2,000 + 320 + 200 + 60 = 2,580,
        ' and rate 2 gives 5,160.
        fgExt.SetData(intRow, 19, dblServiciosTotal * decCantidadServ)

        ' Every row is rescanned, not just the edited one, so the summary boxes always match the
        ' whole grid.
        CalculaTotalesExtras()
    End Sub

    ''' <summary>
    ''' Sums columns 10, 12, 14 and 16 of every data row, each converted at its own row's rate, and
    ''' shows the sums as currency text. Column 19 is not read here; the totals are rebuilt from the
    ''' per-row columns.
    ''' </summary>
    Private Sub CalculaTotalesExtras()
        Dim intii As Integer = 0 'Para el incremento
        Dim dblSubTotalExt As Double = 0 'Para asignar el subtotal en $
        Dim dblIVAExt As Double = 0 'Para asignar el iva en $
        Dim dblServicioExt As Double = 0 'Para asignar el servicio en $
        Dim dblISHExt As Double = 0
        Dim dblMgmtFee As Double = 0

        ' The loop starts at 1, so row 0, the grid's header row, is skipped.
        For intii = 1 To fgExt.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgExt.GetData(intii, 5)), CDbl(fgExt.GetData(intii, 5)), 1)
            dblSubTotalExt += CDbl(fgExt.GetData(intii, 10)) * dblTC
            dblIVAExt += CDbl(fgExt.GetData(intii, 12)) * dblTC
            dblServicioExt += CDbl(fgExt.GetData(intii, 14)) * dblTC
            dblISHExt += CDbl(fgExt.GetData(intii, 16)) * dblTC
            ' A management fee is added only for rows with column 17 checked, and only while
            ' txtPctMFee holds a number. Each fee is that percentage of the converted subtotal
            ' plus a further 16% of the fee itself. Example: subtotal 2,000 at rate 2 and 5% gives
            ' 200 plus 32, so 232.
            If fgExt.GetData(intii, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    dblMgmtFee = dblMgmtFee + (CDbl(fgExt.GetData(intii, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100)) + (CDbl(fgExt.GetData(intii, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16)
                End If
            End If
        Next intii

        ' Format with "c" uses the current culture's currency symbol and decimal places.
        txtSubtotalExt.Text = Format(dblSubTotalExt, "c")
        txtIvaExt.Text = Format(dblIVAExt, "c")
        txtServExt.Text = Format(dblServicioExt, "c")
        txtIshExt.Text = Format(dblISHExt, "c")
        txtMgmtFeeExt.Text = Format(dblMgmtFee, "c")
        ' The grand total adds the four summed amounts and the management fee.
        txtGranTotalExt.Text = Format(dblSubTotalExt + dblIVAExt + dblServicioExt + dblISHExt + dblMgmtFee, "c")

    End Sub

    ''' <summary>
    ''' Each of the two radio handlers acts only when its own button becomes checked, so the other
    ''' button's unchecking changes nothing. Together they show either the report viewer or the grid
    ''' with its Excel button.
    ''' </summary>
    Private Sub rbFormatoCR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFormatoEstCierre.CheckedChanged
        If rbFormatoEstCierre.Checked = True Then
            fgRep.Visible = False
            btnExpExcelCierre.Visible = False
            crvCotizacion.Visible = True
        End If
    End Sub

    Private Sub rbFormatoExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFormatoExcelCierre.CheckedChanged
        If rbFormatoExcelCierre.Checked = True Then
            crvCotizacion.Visible = False
            fgRep.Visible = True
            btnExpExcelCierre.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the same closing twice: as rptCierre in crvCotizacion, and as rows from ecoviewCierre
    ''' into fgRep for the Excel view. Both are filtered by agency, event, quotation and closing
    ''' (Clave).
    ''' </summary>
    Private Sub GeneraFormato()
        Dim cnCierre As SqlClient.SqlConnection
        Dim cmCierre As SqlClient.SqlCommand
        Dim daCierre As SqlClient.SqlDataAdapter
        Dim tbCierre As DataTable
        Dim strSQL As String

        ' Create objects
        Dim myConnectionInfo As New CrystalDecisions.Shared.ConnectionInfo()

        myConnectionInfo.DatabaseName = "corponline"
        myConnectionInfo.UserID = "app_user"
        myConnectionInfo.Password = "<DB_PASSWORD>"
        myConnectionInfo.ServerName = strServidor

        ' A new report instance is created on each call and stored in the shared rdReport field,
        ' replacing the report held there before.
        rdReport = New rptCierre
        rdReport.Refresh()

        Dim myParameter As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition
        Dim myParameters As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions

        Dim parVal As CrystalDecisions.Shared.ParameterValues

        myParameters = rdReport.DataDefinition.ParameterFields

        Dim strQuery As String = ""
        ' The report takes its filter as text through its "query" parameter. With agency 3, event
        ' 10, quote 2 and closing 5 this gives " WHERE agencia_id = 3 AND evento_id = 10 AND
        ' cot_id = 2 AND cierre_id = 5".
        strQuery = " WHERE agencia_id = " & dblAgSel & " AND evento_id = " & dblEveId & " AND cot_id = " & dblCotId & " AND cierre_id = " & Clave

        parVal = New CrystalDecisions.Shared.ParameterValues
        parVal.AddValue(strQuery)

        myParameter = myParameters.Item("query")
        myParameter.ApplyCurrentValues(parVal)

        ' The logon is applied before the viewer receives the report, so every report table points
        ' at strServidor when the viewer loads data.
        SetDBLogonForReport(myConnectionInfo, rdReport)

        ' Assign report to viewer.
        crvCotizacion.ReportSource = rdReport

        ' If DbConn returns Nothing, the report is still shown, but fgRep keeps whatever it held
        ' before.
        cnCierre = DbConn()

        If Not cnCierre Is Nothing Then
            cmCierre = New SqlClient.SqlCommand
            cmCierre.Connection = cnCierre

            ' Uses the same four filters as the report, passed as parameters. The aliases become
            ' the grid's column titles, and so the Excel headers; rows are ordered by service
            ' type.
            strSQL = "SELECT "
            strSQL = strSQL & "[FolioInciso] AS [Folio Inciso]"
            strSQL = strSQL & ",[evento_nombre] AS [Nombre Evento]"
            strSQL = strSQL & ",[cot_nombre_evento] AS [Sub-Evento]"
            strSQL = strSQL & ",[cliente_razon_social] AS [Cliente]"
            strSQL = strSQL & ",[cot_fecha_inicia] AS [Fecha Inicia Evento]"
            strSQL = strSQL & ",[cot_fecha_termina] AS [Fecha Termina Evento]"
            strSQL = strSQL & ",[pais_nombre] AS [Pais Evento]"
            strSQL = strSQL & ",[edo_nombre] AS [Estado Evento]"
            strSQL = strSQL & ",[cd_nombre] AS [Ciudad Evento]"
            strSQL = strSQL & ",[sede_nombre] AS [Sede]"
            strSQL = strSQL & ",[cot_dk] AS [DK]"
            strSQL = strSQL & ",[cierre_no_asistentes]AS [No Asistentes]"
            strSQL = strSQL & ",[mon_nombre] AS [Moneda]"
            ''Servicios
            strSQL = strSQL & ",[tipserv_nombre] AS [Clasificación Servicio]"
            strSQL = strSQL & ",[cierreserv_fecha_inicia] AS [Fecha Inicia Servicio]"
            strSQL = strSQL & ",[cierreserv_fecha_termina] AS [Fecha Termina Servicio]"
            strSQL = strSQL & ",[serv_nombre] AS [Servicio]"
            strSQL = strSQL & ",[cierreserv_concepto] AS [Concepto]"
            strSQL = strSQL & ",[cierreserv_precio_unitario] AS [Precio Unitario]"
            strSQL = strSQL & ",[cierreserv_num_pax] AS [Cantidad]"
            strSQL = strSQL & ",[cierreserv_veces_noches] AS [Veces]"
            strSQL = strSQL & ",[cierreserv_subtotal] AS [SubTotal]"
            strSQL = strSQL & ",[cierreserv_iva] AS [IVA]"
            strSQL = strSQL & ",[cierreserv_servicio] AS [Servicio]"
            strSQL = strSQL & ",[cierreserv_ish] AS [ISH]"
            strSQL = strSQL & ",[cierreserv_total] AS [Total] "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "[corponline].[dbo].[ecoviewCierre] "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "[agencia_id] = @agencia_id AND "
            strSQL = strSQL & "[evento_id] = @evento_id AND "
            strSQL = strSQL & "[cot_id] = @cot_id AND "
            strSQL = strSQL & "[cierre_id] = @cierre_id "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "tipserv_ordenamiento ASC"

            cmCierre.CommandText = strSQL
            cmCierre.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmCierre.Parameters.AddWithValue("@evento_id", dblEveId)
            cmCierre.Parameters.AddWithValue("@cot_id", dblCotId)
            cmCierre.Parameters.AddWithValue("@cierre_id", Clave)

            daCierre = New SqlClient.SqlDataAdapter
            tbCierre = New DataTable

            daCierre.SelectCommand = cmCierre

            ' The Finally closes the connection even when Fill throws. The exception still reaches
            ' the caller, and the grid is not rebound.
            Try
                daCierre.Fill(tbCierre)

                fgRep.DataSource = tbCierre

                fgRep.AutoSizeCols()
            Finally
                cnCierre.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Gives every table of the report the same ConnectionInfo; the edited LogOnInfo takes effect
    ''' on each table through ApplyLogOnInfo.
    ''' </summary>
    Private Sub SetDBLogonForReport(ByVal myConnectionInfo As ConnectionInfo, ByVal myReportDocument As ReportDocument)
        Dim myTables As Tables = myReportDocument.Database.Tables
        For Each myTable As CrystalDecisions.CrystalReports.Engine.Table In myTables
            Dim myTableLogonInfo As TableLogOnInfo = myTable.LogOnInfo
            myTableLogonInfo.ConnectionInfo = myConnectionInfo
            myTable.ApplyLogOnInfo(myTableLogonInfo)
        Next
    End Sub

    ''' <summary>
    ''' Saves fgRep to a sheet named CIERRE. IncludeFixedCells also writes the header row holding
    ''' the aliases set in GeneraFormato. Cancelling the dialog does nothing.
    ''' </summary>
    Private Sub btnExpExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpExcelCierre.Click
        sfdCierre.RestoreDirectory = True
        sfdCierre.FilterIndex = 1
        sfdCierre.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdCierre.AddExtension = True
        If sfdCierre.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso Len(sfdCierre.FileName) > 0 Then
            Me.fgRep.SaveExcel(sfdCierre.FileName, "CIERRE", FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same report steps as GeneraFormato, but for rptEstadoResultados in crvEdoRes.
    ''' Its filter uses the report's own column names and has no closing id, so it covers the whole
    ''' quotation. No grid is filled here.
    ''' </summary>
    Private Sub GeneraFormatoEdoRes()
        ' Create objects
        Dim myConnectionInfo As New CrystalDecisions.Shared.ConnectionInfo()

        myConnectionInfo.DatabaseName = "corponline"
        myConnectionInfo.UserID = "app_user"
        myConnectionInfo.Password = "<DB_PASSWORD>"
        myConnectionInfo.ServerName = strServidor

        rdReport = New rptEstadoResultados
        rdReport.Refresh()

        Dim myParameter As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition
        Dim myParameters As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinitions

        Dim parVal As CrystalDecisions.Shared.ParameterValues

        myParameters = rdReport.DataDefinition.ParameterFields

        Dim strQuery As String = ""
        strQuery = " WHERE [ID Agencia] = " & dblAgSel & " AND [ID Evento] = " & dblEveId & " AND [ID Cotización] = " & dblCotId

        parVal = New CrystalDecisions.Shared.ParameterValues
        parVal.AddValue(strQuery)

        myParameter = myParameters.Item("query")
        myParameter.ApplyCurrentValues(parVal)

        SetDBLogonForReport(myConnectionInfo, rdReport)

        ' Assign report to viewer.
        crvEdoRes.ReportSource = rdReport
    End Sub

    ''' <summary>
    ''' Stores the chosen file's name and full path, shows the progress panel and starts the upload
    ''' worker. bgwSoporte_RunWorkerCompleted hides the panel again.
    ''' </summary>
    Private Sub biAddSop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddSop.Click
        ofdSoporte.RestoreDirectory = True
        ofdSoporte.FilterIndex = 1
        ofdSoporte.Filter = "Archivos todos (*.*)|*.*"
        ofdSoporte.AddExtension = True
        If ofdSoporte.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso Len(ofdSoporte.FileName) > 0 Then
            Me.strFileSoporte = ofdSoporte.SafeFileName
            Me.strPathFileSoporte = ofdSoporte.FileName

            Me.pnlProgress.Visible = True
            bgwUSoporte.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It unlocks the FTP component, connects, and walks down
    ''' site.example, wwwroot, www, TELROVIK and BPM into the DK folder, then uploads the file
    ''' picked in ofdSoporte under its own name. e.Result is set to True only after a successful
    ''' upload; every failure shows a message and exits with no result.
    ''' </summary>
    Private Sub bgwSoporte_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwUSoporte.DoWork
        Dim ftp As New Chilkat.Ftp2

        Dim success As Boolean = ftp.UnlockComponent("<CHILKAT_UNLOCK_CODE>")
        If success = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ftp.Hostname = "ftp.example"
        ftp.Username = "ftpuser"
        ftp.Password = "<FTP_PASSWORD>"

        'conectar al ftp
        success = ftp.Connect()
        If success = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The Try opens only after Connect succeeds, so the Finally disconnects on every later
        ' exit, including each early Exit Sub.
        Try
        success = ftp.ChangeRemoteDir("site.example")
        If success = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        success = ftp.ChangeRemoteDir("wwwroot")
        If success = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        success = ftp.ChangeRemoteDir("www")
        If success = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        success = ftp.ChangeRemoteDir("TELROVIK")
        If success = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        success = ftp.ChangeRemoteDir("BPM")
        If success = False Then
            MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Each DK value has its own folder under TELROVIK/BPM. It is created on the first upload and
        ' then entered.
        success = ftp.ChangeRemoteDir(Me.txtDk.Text)
        If success = False Then
            'Si no existe se crea
            success = ftp.CreateRemoteDir(Me.txtDk.Text)
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                success = ftp.ChangeRemoteDir(Me.txtDk.Text)
                If success = False Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' In a newly created DK folder the upload runs only after the change into that
                ' folder has succeeded.
                success = ftp.PutFile(Me.ofdSoporte.FileName, Me.ofdSoporte.SafeFileName)

                If success = False Then
                    MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    ftp.Disconnect()
                    e.Result = True
                End If
            End If
        Else
            ' In this branch the DK folder already existed, so the file is uploaded straight away.
            success = ftp.PutFile(Me.ofdSoporte.FileName, Me.ofdSoporte.SafeFileName)

            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                ftp.Disconnect()
                e.Result = True
            End If
        End If
        Finally
            ftp.Disconnect()
        End Try
    End Sub

    Private Sub bgwSoporte_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwUSoporte.RunWorkerCompleted
        ' The order of the checks matters: reading e.Result while e.Error is set raises the
        ' worker's exception, so Error is tested first. A run that ended with no result leaves the
        ' tree unchanged.
        If e.Error Is Nothing AndAlso TypeOf e.Result Is Boolean Then
            Dim nNuevo As TreeNode = Me.tvSop.Nodes.Add(Me.ofdSoporte.SafeFileName)
            ' The node's Text is the bare file name, while its Tag holds the remote path built
            ' from strAgDirFTP, the DK folder and the file name.
            nNuevo.Tag = strAgDirFTP & Me.txtDk.Text & "/" & Me.ofdSoporte.SafeFileName
        End If
        ' The progress panel is hidden whether the upload succeeded or not.
        Me.pnlProgress.Visible = False
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and follows the same FTP path as the upload. Unlike the upload, a
    ''' missing DK folder is not created; its error is shown instead. The remote file is named by
    ''' the node's Text, and the node is removed only after the delete succeeds.
    ''' </summary>
    Private Sub biDelSop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelSop.Click
        If Not Me.tvSop.SelectedNode Is Nothing Then
            Dim ftp As New Chilkat.Ftp2

            Dim success As Boolean = ftp.UnlockComponent("<CHILKAT_UNLOCK_CODE>")
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ftp.Hostname = "ftp.example"
            ftp.Username = "ftpuser"
            ftp.Password = "<FTP_PASSWORD>"

            'conectar al ftp
            success = ftp.Connect()
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Try
            success = ftp.ChangeRemoteDir("site.example")
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            success = ftp.ChangeRemoteDir("wwwroot")
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            success = ftp.ChangeRemoteDir("www")
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            success = ftp.ChangeRemoteDir("TELROVIK")
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            success = ftp.ChangeRemoteDir("BPM")
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            success = ftp.ChangeRemoteDir(Me.txtDk.Text)
            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The node's Text, not its Tag, names the file, because the DK folder is already the
            ' current remote directory.
            success = ftp.DeleteRemoteFile(Me.tvSop.SelectedNode.Text)

            If success = False Then
                MessageBox.Show("Ocurrió el siguiente error: '" & ftp.LastErrorText & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                ftp.Disconnect()
                Me.tvSop.SelectedNode.Remove()
            End If
            Finally
                ftp.Disconnect()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Double-clicks are ignored while bgwDSoporte is still running, because starting a busy
    ''' BackgroundWorker throws. Otherwise the progress panel is shown and the worker is started.
    ''' </summary>
    Private Sub tvSop_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSop.NodeMouseDoubleClick
        If bgwDSoporte.IsBusy Then Exit Sub
        Me.pnlProgress.Visible = True
        bgwDSoporte.RunWorkerAsync()
    End Sub
#End Region
End Class
