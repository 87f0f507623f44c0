''' <summary>
''' Balance of a DK for an agency: its parameters @AGENCIAID and @DK.
''' </summary>
Public Class rptBalance
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        DeclaraReporte("@AGENCIAID", "@DK")
    End Sub
End Class
