''' <summary>
''' Consolidated report of the selected closings; its "query" parameter is the WHERE clause that picks them.
''' </summary>
Public Class rptCierreConsolidado
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        DeclaraReporte("query")
    End Sub
End Class
