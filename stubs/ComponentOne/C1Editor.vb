' Stand-in for ComponentOne C1.Win.C1Editor: a text editor whose content is kept as an XHTML
' document (one paragraph a line), and the three tool strips that sit above it.

Namespace C1.Win.C1Editor

    Public Class C1Editor
        Inherits TextBox
        Implements System.ComponentModel.ISupportInitialize

        Private Const XhtmlNamespace As String = "http://www.w3.org/1999/xhtml"

        Public Sub New()
            Multiline = True
            AcceptsReturn = True
            AcceptsTab = True
            ScrollBars = ScrollBars.Vertical
        End Sub

        ''' <summary>The document as XHTML: each line of the text is a paragraph of the body.</summary>
        Public Property Xml() As String
            Get
                ' Only plain lines come back. Fonts, links, images and tables read in through Xml
                ' or LoadXml are lost in the text box, while ComponentOne's editor keeps the whole
                ' document.
                Dim body As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("body", XhtmlNamespace))
                For Each line As String In Text.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
                    body.Add(New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("p", XhtmlNamespace), line))
                Next
                Dim html As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("html", XhtmlNamespace),
                    New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("head", XhtmlNamespace),
                        New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("title", XhtmlNamespace), "")), body)
                Return html.ToString(System.Xml.Linq.SaveOptions.DisableFormatting)
            End Get
            Set(ByVal value As String)
                Text = XmlToText(value)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Function SaveXml() As String
            Return Xml
        End Function

        ''' <summary>
        ''' baseUri is ignored here, so relative links and images are not resolved against it as
        ''' they are in ComponentOne.
        ''' </summary>
        Public Sub LoadXml(ByVal xmlText As String, ByVal baseUri As Uri)
            Xml = xmlText
        End Sub

        ''' <summary>Reads the text of a document's body, a line for each paragraph, division or
        ''' line break. Text that is not XML is taken as it is.</summary>
        Private Shared Function XmlToText(ByVal xmlText As String) As String
            If String.IsNullOrEmpty(xmlText) Then Return ""
            Dim doc As System.Xml.Linq.XDocument
            Try
                doc = System.Xml.Linq.XDocument.Parse(xmlText)
            Catch ex As System.Xml.XmlException
                Return xmlText
            End Try
            Dim root As System.Xml.Linq.XElement = doc.Root
            Dim body As System.Xml.Linq.XElement = root.Descendants().FirstOrDefault(Function(el) el.Name.LocalName = "body")
            If body Is Nothing Then body = root
            Dim lines As New List(Of String)
            Dim current As New System.Text.StringBuilder()
            Dim pending As Boolean = False
            CollectLines(body, lines, current, pending)
            If pending OrElse current.Length > 0 Then lines.Add(current.ToString())
            Return String.Join(vbCrLf, lines)
        End Function

        Private Shared Sub CollectLines(ByVal el As System.Xml.Linq.XElement, ByVal lines As List(Of String), ByVal current As System.Text.StringBuilder, ByRef pending As Boolean)
            For Each node As System.Xml.Linq.XNode In el.Nodes()
                If TypeOf node Is System.Xml.Linq.XText Then
                    current.Append(CType(node, System.Xml.Linq.XText).Value)
                    pending = True
                ElseIf TypeOf node Is System.Xml.Linq.XElement Then
                    Dim child As System.Xml.Linq.XElement = CType(node, System.Xml.Linq.XElement)
                    Select Case child.Name.LocalName.ToLowerInvariant()
                        Case "br"
                            lines.Add(current.ToString())
                            current.Length = 0
                            pending = False
                        Case "p", "div", "h1", "h2", "h3", "h4", "h5", "h6", "li", "tr"
                            If pending OrElse current.Length > 0 Then
                                lines.Add(current.ToString())
                                current.Length = 0
                            End If
                            CollectLines(child, lines, current, pending)
                            lines.Add(current.ToString())
                            current.Length = 0
                            pending = False
                        Case Else
                            CollectLines(child, lines, current, pending)
                    End Select
                End If
            Next
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1Editor.ToolStrips

    ''' <summary>A tool strip tied to an editor.</summary>
    Public Class C1EditorToolStripBase
        Inherits ToolStrip

        Private mEditor As C1.Win.C1Editor.C1Editor

        Public Sub New()
            MyBase.New()
        End Sub

        Public Property Editor() As C1.Win.C1Editor.C1Editor
            Get
                Return mEditor
            End Get
            Set(ByVal value As C1.Win.C1Editor.C1Editor)
                mEditor = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' These strips carry no buttons, unlike ComponentOne's, which fill themselves with editing
    ''' commands for the linked editor.
    ''' </summary>
    Public Class C1EditorToolStripStyle
        Inherits C1EditorToolStripBase
    End Class

    Public Class C1EditorToolStripObjects
        Inherits C1EditorToolStripBase
    End Class

    Public Class C1EditorToolStripTable
        Inherits C1EditorToolStripBase
    End Class

End Namespace
