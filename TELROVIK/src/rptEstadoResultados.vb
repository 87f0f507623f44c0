''' <summary>
''' Results statement of a quotation; its "query" parameter is the WHERE clause that picks it.
''' </summary>
Public Class rptEstadoResultados
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        DeclaraReporte("query")
    End Sub
End Class
