' Stand-in for SAP Crystal Reports' Windows Forms viewer (CrystalReportViewer). The report engine is
' not part of the stand-in: given a ReportSource, the viewer shows the report's name and each of its
' parameters with the values applied to it.

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly lblReporte As New Label
        Private objReporte As Object

        Public Property ActiveViewIndex As Integer
        Public Property CachedPageNumberPerDoc As Integer

        Public Sub New()
            lblReporte.Dock = DockStyle.Fill
            lblReporte.Padding = New Padding(12)
            Controls.Add(lblReporte)
        End Sub

        Public Property ReportSource As Object
            Get
                Return objReporte
            End Get
            Set(ByVal value As Object)
                objReporte = value
                lblReporte.Text = ""
                Dim rd As CrystalDecisions.CrystalReports.Engine.ReportDocument = TryCast(value, CrystalDecisions.CrystalReports.Engine.ReportDocument)
                If rd Is Nothing Then Exit Property

                Dim sb As New System.Text.StringBuilder(rd.GetType().Name & vbCrLf & vbCrLf)
                For Each pfd As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In rd.DataDefinition.ParameterFields
                    Dim lstValores As New List(Of String)
                    For Each v As Object In pfd.CurrentValues
                        lstValores.Add(Convert.ToString(v))
                    Next
                    sb.AppendLine(pfd.Name & " = " & String.Join(", ", lstValores))
                Next
                lblReporte.Text = sb.ToString()
            End Set
        End Property
    End Class

End Namespace
