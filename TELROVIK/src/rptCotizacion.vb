''' <summary>
''' Printable quotation; its "query" parameter is the WHERE clause that picks the quotation.
''' </summary>
Public Class rptCotizacion
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        DeclaraReporte("query")
    End Sub
End Class
