''' <summary>
''' Printable closing; its "query" parameter is the WHERE clause that picks the closing.
''' </summary>
Public Class rptCierre
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        DeclaraReporte("query")
    End Sub
End Class
