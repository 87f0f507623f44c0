''' <summary>
''' Printable collection request; its "query" parameter is the WHERE clause that picks the request.
''' </summary>
Public Class rptSolicitudCobro
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        DeclaraReporte("query")
    End Sub
End Class
