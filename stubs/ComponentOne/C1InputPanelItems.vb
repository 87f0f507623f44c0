' Stand-in for ComponentOne C1.Win.C1InputPanel input components: each one hosts a real
' Windows Forms control (label, text box, combo box, check box, radio button, date picker,
' button, picture) that the C1InputPanel places, and raises the control's events as its own.

Namespace C1.Win.C1InputPanel

    Public MustInherit Class InputComponent
        Inherits System.ComponentModel.Component

        Private ReadOnly mHost As Control
        Private mOwner As C1InputPanel
        Private mName As String = ""
        Private mTag As Object
        Private mBreak As BreakType
        Private mWidth As Integer = -1
        Private mHeight As Integer = -1
        Private mPadding As Padding = New Padding(0)
        Private mVisibility As Visibility = Visibility.Visible

        Public Event Click As EventHandler
        Public Event DoubleClick As EventHandler
        Public Event LostFocus As EventHandler
        Public Event Validating As System.ComponentModel.CancelEventHandler

        Protected Sub New(ByVal host As Control, ByVal defaultBreak As BreakType)
            mHost = host
            mBreak = defaultBreak
            AddHandler host.Click, Sub(s, e) RaiseEvent Click(Me, e)
            AddHandler host.DoubleClick, Sub(s, e) RaiseEvent DoubleClick(Me, e)
            AddHandler host.LostFocus, Sub(s, e) RaiseEvent LostFocus(Me, e)
            AddHandler host.Validating, Sub(s, e) RaiseEvent Validating(Me, e)
        End Sub

        Friend ReadOnly Property HostControl() As Control
            Get
                Return mHost
            End Get
        End Property

        Friend Property Owner() As C1InputPanel
            Get
                Return mOwner
            End Get
            Set(ByVal value As C1InputPanel)
                mOwner = value
            End Set
        End Property

        ''' <summary>True for items that take a whole row of the panel.</summary>
        Friend Overridable ReadOnly Property FullRow() As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overridable ReadOnly Property DefaultWidth() As Integer
            Get
                Return 100
            End Get
        End Property

        Protected Overridable ReadOnly Property DefaultHeight() As Integer
            Get
                Return mHost.Font.Height + 6
            End Get
        End Property

        Protected Function TextWidth(ByVal extra As Integer) As Integer
            Return TextRenderer.MeasureText(If(mHost.Text, ""), mHost.Font).Width + extra
        End Function

        Friend Function GetLayoutSize() As Size
            Return New Size(If(mWidth >= 0, mWidth, DefaultWidth), If(mHeight > 0, mHeight, DefaultHeight))
        End Function

        Protected Sub Relayout()
            If mOwner IsNot Nothing Then mOwner.PerformItemLayout()
        End Sub

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
                mHost.Name = value
            End Set
        End Property

        Public Property Tag() As Object
            Get
                Return mTag
            End Get
            Set(ByVal value As Object)
                mTag = value
            End Set
        End Property

        Public Overridable Property Break() As BreakType
            Get
                Return mBreak
            End Get
            Set(ByVal value As BreakType)
                mBreak = value
                Relayout()
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return GetLayoutSize().Width
            End Get
            Set(ByVal value As Integer)
                mWidth = value
                Relayout()
            End Set
        End Property

        Public Property Height() As Integer
            Get
                Return GetLayoutSize().Height
            End Get
            Set(ByVal value As Integer)
                mHeight = value
                Relayout()
            End Set
        End Property

        Public Property Padding() As Padding
            Get
                Return mPadding
            End Get
            Set(ByVal value As Padding)
                mPadding = value
                Relayout()
            End Set
        End Property

        Public Property Visibility() As Visibility
            Get
                Return mVisibility
            End Get
            Set(ByVal value As Visibility)
                mVisibility = value
                mHost.Visible = (value = Visibility.Visible)
                Relayout()
            End Set
        End Property

        Public Overridable Property Enabled() As Boolean
            Get
                Return mHost.Enabled
            End Get
            Set(ByVal value As Boolean)
                mHost.Enabled = value
            End Set
        End Property

        Public Overridable Property Text() As String
            Get
                Return mHost.Text
            End Get
            Set(ByVal value As String)
                mHost.Text = value
                Relayout()
            End Set
        End Property

        Public Property Font() As Font
            Get
                Return mHost.Font
            End Get
            Set(ByVal value As Font)
                mHost.Font = value
                Relayout()
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return mHost.ForeColor
            End Get
            Set(ByVal value As Color)
                mHost.ForeColor = value
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return mHost.BackColor
            End Get
            Set(ByVal value As Color)
                mHost.BackColor = value
            End Set
        End Property

        Public Sub Focus()
            mHost.Focus()
        End Sub
    End Class

    Public Class InputLabel
        Inherits InputComponent

        Public Sub New()
            MyBase.New(New Label() With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft, .BackColor = Color.Transparent}, BreakType.None)
        End Sub

        ' A label beside a field takes the field's height; one above its field stays short.
        Protected Overrides ReadOnly Property DefaultHeight() As Integer
            Get
                Return HostControl.Font.Height + If(Break = BreakType.None, 7, 2)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultWidth() As Integer
            Get
                Return TextWidth(6)
            End Get
        End Property
    End Class

    Public Class InputGroupHeader
        Inherits InputComponent

        Public Sub New()
            MyBase.New(New Label() With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft, .Padding = New Padding(4, 0, 0, 0)}, BreakType.Row)
            HostControl.Font = New Font(Control.DefaultFont, FontStyle.Bold)
        End Sub

        Friend Overrides ReadOnly Property FullRow() As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class InputSeparator
        Inherits InputComponent

        Public Sub New()
            MyBase.New(New Label() With {.AutoSize = False, .BorderStyle = BorderStyle.Fixed3D}, BreakType.Row)
        End Sub

        Friend Overrides ReadOnly Property FullRow() As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultHeight() As Integer
            Get
                Return 2
            End Get
        End Property
    End Class

    Public Class InputTextBox
        Inherits InputComponent

        Private mVerticalAlign As InputContentAlignment = InputContentAlignment.NotSet

        Public Sub New()
            MyBase.New(New TextBox(), BreakType.Row)
        End Sub

        Private ReadOnly Property Box() As TextBox
            Get
                Return CType(HostControl, TextBox)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultHeight() As Integer
            Get
                Return If(Box.Multiline, MyBase.DefaultHeight, Box.PreferredHeight)
            End Get
        End Property

        Public Property [ReadOnly]() As Boolean
            Get
                Return Box.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Box.ReadOnly = value
            End Set
        End Property

        Public Property PasswordChar() As Char
            Get
                Return Box.PasswordChar
            End Get
            Set(ByVal value As Char)
                Box.PasswordChar = value
            End Set
        End Property

        Public Property UseSystemPasswordChar() As Boolean
            Get
                Return Box.UseSystemPasswordChar
            End Get
            Set(ByVal value As Boolean)
                Box.UseSystemPasswordChar = value
            End Set
        End Property

        Public Property MaxLength() As Integer
            Get
                Return Box.MaxLength
            End Get
            Set(ByVal value As Integer)
                Box.MaxLength = value
            End Set
        End Property

        Public Property Multiline() As Boolean
            Get
                Return Box.Multiline
            End Get
            Set(ByVal value As Boolean)
                Box.Multiline = value
                If value Then Box.ScrollBars = ScrollBars.Vertical
                Relayout()
            End Set
        End Property

        Public Property AcceptsReturn() As Boolean
            Get
                Return Box.AcceptsReturn
            End Get
            Set(ByVal value As Boolean)
                Box.AcceptsReturn = value
            End Set
        End Property

        Public Property TextAlign() As HorizontalAlignment
            Get
                Return Box.TextAlign
            End Get
            Set(ByVal value As HorizontalAlignment)
                Box.TextAlign = value
            End Set
        End Property

        Public Property VerticalAlign() As InputContentAlignment
            Get
                Return mVerticalAlign
            End Get
            Set(ByVal value As InputContentAlignment)
                ' The value is only stored. It is passed neither to the TextBox nor to
                ' PerformItemLayout, so in this stub VerticalAlign has no visible effect on the
                ' text or on the item's place in its row.
                mVerticalAlign = value
            End Set
        End Property
    End Class

    Public Class InputComboBox
        Inherits InputComponent

        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            MyBase.New(New ComboBox(), BreakType.Row)
            AddHandler Combo.SelectedIndexChanged, Sub(s, e) RaiseEvent SelectedIndexChanged(Me, e)
        End Sub

        Private ReadOnly Property Combo() As ComboBox
            Get
                Return CType(HostControl, ComboBox)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultWidth() As Integer
            Get
                Return 120
            End Get
        End Property

        Public ReadOnly Property Items() As ComboBox.ObjectCollection
            Get
                Return Combo.Items
            End Get
        End Property

        Public Property DataSource() As Object
            Get
                Return Combo.DataSource
            End Get
            Set(ByVal value As Object)
                Combo.DataSource = value
            End Set
        End Property

        Public Property ValueMember() As String
            Get
                Return Combo.ValueMember
            End Get
            Set(ByVal value As String)
                Combo.ValueMember = value
            End Set
        End Property

        Public Property DisplayMember() As String
            Get
                Return Combo.DisplayMember
            End Get
            Set(ByVal value As String)
                Combo.DisplayMember = value
            End Set
        End Property

        Public Property SelectedValue() As Object
            Get
                Return Combo.SelectedValue
            End Get
            Set(ByVal value As Object)
                ' A value of another numeric type (Double for a numeric column) finds its row, as
                ' a DataView's own search converts the key to the column's type.
                Dim dt As DataTable = If(TypeOf Combo.DataSource Is DataView, CType(Combo.DataSource, DataView).Table, TryCast(Combo.DataSource, DataTable))
                If dt IsNot Nothing AndAlso TypeOf value Is IConvertible AndAlso dt.Columns.Contains(Combo.ValueMember) Then
                    Try
                        value = Convert.ChangeType(value, dt.Columns(Combo.ValueMember).DataType)
                    Catch ex As Exception
                    End Try
                End If
                Combo.SelectedValue = value
            End Set
        End Property

        Public Property SelectedIndex() As Integer
            Get
                Return Combo.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                Combo.SelectedIndex = value
            End Set
        End Property

        Public Property SelectedItem() As Object
            Get
                Return Combo.SelectedItem
            End Get
            Set(ByVal value As Object)
                Combo.SelectedItem = value
            End Set
        End Property

        Public Property DropDownStyle() As InputComboBoxStyle
            Get
                Return If(Combo.DropDownStyle = ComboBoxStyle.DropDownList, InputComboBoxStyle.DropDownList, InputComboBoxStyle.DropDown)
            End Get
            Set(ByVal value As InputComboBoxStyle)
                Combo.DropDownStyle = If(value = InputComboBoxStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property
    End Class

    Public Class InputCheckBox
        Inherits InputComponent

        Public Event CheckedChanged As EventHandler

        Public Sub New()
            MyBase.New(New CheckBox() With {.BackColor = Color.Transparent}, BreakType.Row)
            AddHandler Check.CheckedChanged, Sub(s, e) RaiseEvent CheckedChanged(Me, e)
        End Sub

        Private ReadOnly Property Check() As CheckBox
            Get
                Return CType(HostControl, CheckBox)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultWidth() As Integer
            Get
                Return TextWidth(24)
            End Get
        End Property

        Public Property Checked() As Boolean
            Get
                Return Check.Checked
            End Get
            Set(ByVal value As Boolean)
                Check.Checked = value
            End Set
        End Property

        Public Property CheckState() As CheckState
            Get
                Return Check.CheckState
            End Get
            Set(ByVal value As CheckState)
                Check.CheckState = value
            End Set
        End Property
    End Class

    Public Class InputRadioButton
        Inherits InputComponent

        Public Event CheckedChanged As EventHandler
        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            MyBase.New(New RadioButton() With {.BackColor = Color.Transparent}, BreakType.Row)
            AddHandler Radio.CheckedChanged, Sub(s, e)
                                                 RaiseEvent CheckedChanged(Me, e)
                                                 RaiseEvent SelectedIndexChanged(Me, e)
                                             End Sub
        End Sub

        Private ReadOnly Property Radio() As RadioButton
            Get
                Return CType(HostControl, RadioButton)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultWidth() As Integer
            Get
                Return TextWidth(24)
            End Get
        End Property

        Public Property Checked() As Boolean
            Get
                Return Radio.Checked
            End Get
            Set(ByVal value As Boolean)
                Radio.Checked = value
            End Set
        End Property
    End Class

    Public Class InputDatePicker
        Inherits InputComponent

        Private mReadOnly As Boolean
        Private mEnabled As Boolean = True

        Public Sub New()
            MyBase.New(New DateTimePicker() With {.Format = DateTimePickerFormat.Short}, BreakType.Row)
        End Sub

        Private ReadOnly Property Picker() As DateTimePicker
            Get
                Return CType(HostControl, DateTimePicker)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultWidth() As Integer
            Get
                Return 110
            End Get
        End Property

        Public Property Value() As Date
            Get
                Return Picker.Value
            End Get
            Set(ByVal value As Date)
                Picker.Value = value
            End Set
        End Property

        ' A date picker has no read-only mode of its own: a read-only one takes no input.
        Public Property [ReadOnly]() As Boolean
            Get
                Return mReadOnly
            End Get
            Set(ByVal value As Boolean)
                mReadOnly = value
                Picker.Enabled = mEnabled AndAlso Not mReadOnly
            End Set
        End Property

        Public Overrides Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                Picker.Enabled = mEnabled AndAlso Not mReadOnly
            End Set
        End Property
    End Class

    Public Class InputButton
        Inherits InputComponent

        Public Sub New()
            MyBase.New(New Button() With {.TextImageRelation = TextImageRelation.ImageBeforeText, .UseVisualStyleBackColor = True}, BreakType.Row)
        End Sub

        Protected Overrides ReadOnly Property DefaultWidth() As Integer
            Get
                Dim img As Image = CType(HostControl, Button).Image
                Return Math.Max(TextWidth(20) + If(img Is Nothing, 0, img.Width + 4), 75)
            End Get
        End Property

        Public Property Image() As Image
            Get
                Return CType(HostControl, Button).Image
            End Get
            Set(ByVal value As Image)
                CType(HostControl, Button).Image = value
                Relayout()
            End Set
        End Property
    End Class

    Public Class InputImage
        Inherits InputComponent

        Private mScaling As InputImageScaling = InputImageScaling.None

        Public Sub New()
            MyBase.New(New PictureBox() With {.SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.Transparent}, BreakType.Row)
        End Sub

        Private ReadOnly Property Picture() As PictureBox
            Get
                Return CType(HostControl, PictureBox)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultWidth() As Integer
            Get
                Return If(Picture.Image Is Nothing, 16, Picture.Image.Width)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultHeight() As Integer
            Get
                Return If(Picture.Image Is Nothing, 16, Picture.Image.Height)
            End Get
        End Property

        Public Property Image() As Image
            Get
                Return Picture.Image
            End Get
            Set(ByVal value As Image)
                Picture.Image = value
                Relayout()
            End Set
        End Property

        Public Property ImageScaling() As InputImageScaling
            Get
                Return mScaling
            End Get
            Set(ByVal value As InputImageScaling)
                ' Only the layout is redone. The PictureBox keeps the Zoom size mode set in the
                ' constructor, so in this stub None, Clip, Scale and AutoSize all show the image
                ' zoomed to the control's bounds. In ComponentOne's InputImage, ImageScaling
                ' changes how the image is fitted.
                mScaling = value
                Relayout()
            End Set
        End Property
    End Class

End Namespace
