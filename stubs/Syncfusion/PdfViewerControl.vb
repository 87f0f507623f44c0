' Stand-in for Syncfusion Essential Studio's PDF viewer (PdfViewerControl). The PDF renderer is not
' part of the stand-in: Load takes the document's stream and the control shows its name (a file's
' name, when the stream is a file) and size.

Namespace Syncfusion.Windows.Forms.PdfViewer

    Public Class PdfViewerControl
        Inherits Panel

        Private ReadOnly lblDocumento As New Label

        Public Property EnableNotificationBar As Boolean
        Public Property ShowToolBar As Boolean

        Public Sub New()
            lblDocumento.Dock = DockStyle.Fill
            lblDocumento.TextAlign = ContentAlignment.MiddleCenter
            Controls.Add(lblDocumento)
        End Sub

        Public Sub Load(ByVal file As System.IO.Stream)
            Dim strNombre As String = "Documento PDF"
            If TypeOf file Is System.IO.FileStream Then strNombre = System.IO.Path.GetFileName(CType(file, System.IO.FileStream).Name)
            Muestra(strNombre & " (" & file.Length & " bytes)")
        End Sub

        ' Load may be called from a background worker; the label is set on the control's thread.
        Private Sub Muestra(ByVal strTexto As String)
            If InvokeRequired Then
                Invoke(New Action(Of String)(AddressOf Muestra), strTexto)
            Else
                lblDocumento.Text = strTexto
            End If
        End Sub
    End Class

End Namespace
