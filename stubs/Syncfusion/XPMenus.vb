' Stand-in for Syncfusion Essential Studio's XPMenus toolbars: XPToolBar shows the bar items of its
' Bar as Windows Forms tool strip items (buttons, labels, a text box) and a click on an item raises
' that BarItem's Click.

Namespace Syncfusion.Windows.Forms.Tools.XPMenus

    Public Enum PaintStyle
        [Default]
        ImageAndText
        ImageAndTextOnGlass
        ImageAndTextBelow
        ImageAndTextOnRightDown
        ImageBelowText
        ImageAndCustomText
        TextOnlyInMenus
    End Enum

    Public Enum TextAlignment
        Left
        Right
        Far
    End Enum

    ''' <summary>
    ''' The image of a bar item. Designers read it from the form's resources, where it is stored
    ''' as the image file's bytes (base 64 text or a byte array; empty, or with no pixel that shows,
    ''' means no image, so the item shows its text).
    ''' </summary>
    <Serializable(), System.ComponentModel.TypeConverter(GetType(ImageExtConverter))> _
    Public Class ImageExt
        Private imgImagen As Image

        Public Sub New(ByVal imagen As Image)
            imgImagen = imagen
        End Sub

        Public ReadOnly Property Image As Image
            Get
                Return imgImagen
            End Get
        End Property
    End Class

    Public Class ImageExtConverter
        Inherits System.ComponentModel.TypeConverter

        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse sourceType Is GetType(Byte()) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then value = Convert.FromBase64String(CStr(value).Trim())
            If TypeOf value Is Byte() Then
                Dim bDatos As Byte() = CType(value, Byte())
                If bDatos.Length = 0 Then Return New ImageExt(Nothing)
                Dim bmpImagen As New Bitmap(New System.IO.MemoryStream(bDatos))
                For x As Integer = 0 To bmpImagen.Width - 1
                    For y As Integer = 0 To bmpImagen.Height - 1
                        If bmpImagen.GetPixel(x, y).A > 0 Then Return New ImageExt(bmpImagen)
                    Next
                Next
                Return New ImageExt(Nothing)
            End If
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

    ''' <summary>
    ''' A toolbar button. Its tool strip item is created on first use; Click is raised when the
    ''' item is clicked or PerformClick is called while the item is enabled.
    ''' </summary>
    Public Class BarItem
        Inherits System.ComponentModel.Component

        Private tsiElemento As ToolStripItem
        Private imgImagen As ImageExt
        Private psEstilo As PaintStyle = PaintStyle.Default
        Private taAlineacion As TextAlignment = TextAlignment.Left
        Private bVisible As Boolean = True
        Private bEnabled As Boolean = True

        Public Event Click As EventHandler

        Public Property BarName As String = ""
        Public Property ID As String = ""
        Public Property CustomTextFont As Font
        Public Property ShowToolTipInPopUp As Boolean
        Public Property SizeToFit As Boolean

        Friend ReadOnly Property Elemento As ToolStripItem
            Get
                If tsiElemento Is Nothing Then
                    tsiElemento = CreaElemento()
                    AddHandler tsiElemento.Click, Sub(sender As Object, e As EventArgs) RaiseEvent Click(Me, e)
                End If
                Return tsiElemento
            End Get
        End Property

        Protected Overridable Function CreaElemento() As ToolStripItem
            Return New ToolStripButton()
        End Function

        Public Property Text As String
            Get
                Return Elemento.Text
            End Get
            Set(ByVal value As String)
                Elemento.Text = value
                AplicaEstilo()
            End Set
        End Property

        Public Property Tooltip As String
            Get
                Return Elemento.ToolTipText
            End Get
            Set(ByVal value As String)
                Elemento.ToolTipText = value
                AplicaEstilo()
            End Set
        End Property

        Public Property Image As ImageExt
            Get
                Return imgImagen
            End Get
            Set(ByVal value As ImageExt)
                imgImagen = value
                If value Is Nothing Then Elemento.Image = Nothing Else Elemento.Image = value.Image
                AplicaEstilo()
            End Set
        End Property

        Public Property PaintStyle As PaintStyle
            Get
                Return psEstilo
            End Get
            Set(ByVal value As PaintStyle)
                psEstilo = value
                AplicaEstilo()
            End Set
        End Property

        Public Property TextAlignment As TextAlignment
            Get
                Return taAlineacion
            End Get
            Set(ByVal value As TextAlignment)
                taAlineacion = value
                If value = TextAlignment.Left Then Elemento.TextAlign = ContentAlignment.MiddleLeft Else Elemento.TextAlign = ContentAlignment.MiddleRight
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return bVisible
            End Get
            Set(ByVal value As Boolean)
                bVisible = value
                Elemento.Available = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return bEnabled
            End Get
            Set(ByVal value As Boolean)
                bEnabled = value
                Elemento.Enabled = value
            End Set
        End Property

        Public Sub PerformClick()
            If bEnabled Then RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        ' Styles that name text show image and text; the others show the image alone, or the text
        ' (or else the tooltip) when there is no image.
        Private Sub AplicaEstilo()
            Dim tsi As ToolStripItem = Elemento
            Select Case psEstilo
                Case PaintStyle.Default, PaintStyle.TextOnlyInMenus
                    If tsi.Image Is Nothing Then
                        tsi.DisplayStyle = ToolStripItemDisplayStyle.Text
                        If String.IsNullOrEmpty(tsi.Text) AndAlso Not String.IsNullOrEmpty(tsi.ToolTipText) Then tsi.Text = tsi.ToolTipText
                    Else
                        tsi.DisplayStyle = ToolStripItemDisplayStyle.Image
                    End If
                Case PaintStyle.ImageBelowText
                    tsi.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    tsi.TextImageRelation = TextImageRelation.TextAboveImage
                Case PaintStyle.ImageAndTextBelow
                    tsi.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    tsi.TextImageRelation = TextImageRelation.ImageAboveText
                Case Else
                    tsi.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    tsi.TextImageRelation = TextImageRelation.ImageBeforeText
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' A caption on the toolbar.
    ''' </summary>
    Public Class StaticBarItem
        Inherits BarItem

        Protected Overrides Function CreaElemento() As ToolStripItem
            Return New ToolStripLabel()
        End Function
    End Class

    ''' <summary>
    ''' A text box on the toolbar; TextBoxValue is the text the user typed.
    ''' </summary>
    Public Class TextBoxBarItem
        Inherits BarItem

        Protected Overrides Function CreaElemento() As ToolStripItem
            Return New CajaBarra()
        End Function

        Public Property MinWidth As Integer
            Get
                Return CType(Elemento, CajaBarra).Ancho
            End Get
            Set(ByVal value As Integer)
                CType(Elemento, CajaBarra).Ancho = value
            End Set
        End Property

        ' A tool strip text box that asks for its width on every layout (a toolbar laid out
        ' narrower first would leave a fixed-width item at no width) and whose box fills it.
        Private Class CajaBarra
            Inherits ToolStripTextBox

            Public Ancho As Integer

            Public Overrides Function GetPreferredSize(ByVal constrainingSize As Size) As Size
                Return New Size(Ancho, TextBox.PreferredHeight)
            End Function

            Protected Overrides Sub OnBoundsChanged()
                TextBox.Width = Width
                MyBase.OnBoundsChanged()
            End Sub
        End Class

        Public Property Value As String
            Get
                Return TextBoxValue
            End Get
            Set(ByVal value As String)
                CType(Elemento, ToolStripTextBox).Text = value
            End Set
        End Property

        Public ReadOnly Property TextBoxValue As String
            Get
                Return CType(Elemento, ToolStripTextBox).Text
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A list that tells its toolbar when its contents change.
    ''' </summary>
    Public Class ListaBarra(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Friend Cambio As Action

        Public Sub AddRange(ByVal elementos As T())
            For Each elemento As T In elementos
                Add(elemento)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            If Cambio IsNot Nothing Then Cambio()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            If Cambio IsNot Nothing Then Cambio()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Cambio IsNot Nothing Then Cambio()
        End Sub
    End Class

    Public Class Bar
        Public Property BarName As String = ""
        Public Property Manager As Object
        Public ReadOnly Items As New ListaBarra(Of BarItem)
        ' A separator is drawn before the item at each of these positions.
        Public ReadOnly SeparatorIndices As New ListaBarra(Of Integer)
    End Class

    Public Class XPToolBar
        Inherits ToolStrip

        Private ReadOnly barBarra As New Bar

        Public Property Style As Syncfusion.Windows.Forms.VisualStyle

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            GripStyle = ToolStripGripStyle.Hidden
            barBarra.Items.Cambio = AddressOf MuestraElementos
            barBarra.SeparatorIndices.Cambio = AddressOf MuestraElementos
        End Sub

        Public ReadOnly Property Bar As Bar
            Get
                Return barBarra
            End Get
        End Property

        Public ReadOnly Property SeparatorIndices As ListaBarra(Of Integer)
            Get
                Return barBarra.SeparatorIndices
            End Get
        End Property

        Private Sub MuestraElementos()
            Items.Clear()
            For i As Integer = 0 To barBarra.Items.Count - 1
                If i > 0 AndAlso barBarra.SeparatorIndices.Contains(i) Then Items.Add(New ToolStripSeparator())
                Items.Add(barBarra.Items(i).Elemento)
            Next
        End Sub
    End Class

End Namespace
