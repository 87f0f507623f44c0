' Shows a balance report in a Crystal Reports viewer for the DK the user types in. The button
' handler checks that the DK box is filled, then ObtieneReporte builds a new rptBalance and fills
' its @AGENCIAID and @DK parameters. It points every report table at the corponline database on
' the server held in strServidor and binds the report to crvBalance. The report document stays in
' rdReport between calls, so it can be closed when a new one replaces it and when the form closes.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared

Public Class frmReporteBalanceDK
    Dim rdReport As ReportDocument

    Private Sub frmReporteBalanceDK_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        txtDK.Focus()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnVerReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerReporte.Click
        ' Only an empty box is rejected, so text made only of spaces is still sent as the DK
        ' parameter.
        If txtDK.Text.Length = 0 Then
            MessageBox.Show("Debe indicar el DK.", "INDICAR DK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ObtieneReporte()
        End If
    End Sub

    Private Sub ObtieneReporte()
        Dim myConnectionInfo As New CrystalDecisions.Shared.ConnectionInfo()
        myConnectionInfo.DatabaseName = "corponline"
        myConnectionInfo.UserID = "YOUR_DB_USER"
        myConnectionInfo.Password = "YOUR_DB_PASSWORD"
        myConnectionInfo.ServerName = strServidor

        ' Each click builds a new report document, closing and replacing the one the viewer showed before.
        CierraReporte(Me.crvBalance, Me.rdReport)
        Me.rdReport = New rptBalance
        Me.rdReport.Refresh()
        ' Parameters are looked up by name, so the names below must match those defined in
        ' rptBalance.
        Dim reportFields As ParameterFieldDefinitions = Me.rdReport.DataDefinition.ParameterFields
        Dim pdAgencia As ParameterFieldDefinition
        Dim pdDK As ParameterFieldDefinition

        Dim myAgenciaValues As New ParameterValues
        Dim myDKValues As New ParameterValues

        ' The agency comes from the shared dblAgSel value, not from this form, while the DK is
        ' passed as the raw text of the box.
        myAgenciaValues.AddValue(dblAgSel)
        myDKValues.AddValue(Me.txtDK.Text)


        pdAgencia = reportFields.Item("@AGENCIAID")
        pdDK = reportFields.Item("@DK")

        pdAgencia.ApplyCurrentValues(myAgenciaValues)
        pdDK.ApplyCurrentValues(myDKValues)

        ' Logon is applied before the report is handed to the viewer, so its data is read with
        ' this connection.
        SetDBLogonForReport(myConnectionInfo, rdReport)
        Me.crvBalance.ReportSource = rdReport
    End Sub

    Private Sub SetDBLogonForReport(ByVal myConnectionInfo As CrystalDecisions.Shared.ConnectionInfo, ByVal myReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Dim myTables As CrystalDecisions.CrystalReports.Engine.Tables = myReportDocument.Database.Tables
        Dim myTable As CrystalDecisions.CrystalReports.Engine.Table

        ' Every table gets the same connection info, so all of them are redirected to corponline
        ' whatever database they were designed against.
        For Each myTable In myTables
            Dim myTableLogonInfo As CrystalDecisions.Shared.TableLogOnInfo = myTable.LogOnInfo
            myTableLogonInfo.ConnectionInfo = myConnectionInfo
            myTable.ApplyLogOnInfo(myTableLogonInfo)
        Next
    End Sub

    Private Sub frmReporteBalanceDK_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        CierraReporte(Me.crvBalance, Me.rdReport)
        ' Clearing the field leaves no reference to the closed document once the form is gone.
        Me.rdReport = Nothing
    End Sub

    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub
End Class
