' Stand-in for ComponentOne C1.Win.C1InputPanel: the C1InputPanel control, which lays out its
' input components in rows and columns, and the enumerations the forms set on it.

Namespace C1.Win.C1InputPanel

    Public Enum BreakType
        None
        Row
        Column
        Group
    End Enum

    Public Enum Visibility
        Visible
        Hidden
        Collapsed
    End Enum

    Public Enum VisualStyle
        Custom
        System
        Office2007Blue
        Office2007Black
        Office2007Silver
        Office2010Blue
        Office2010Black
        Office2010Silver
    End Enum

    Public Enum InputComboBoxStyle
        DropDown
        DropDownList
    End Enum

    Public Enum InputContentAlignment
        NotSet
        Near
        Center
        Far
        Spread
    End Enum

    Public Enum InputImageScaling
        None
        Clip
        Scale
        AutoSize
    End Enum

    ''' <summary>A scrolling panel that places its Items one after another, honouring each item's Break.</summary>
    Public Class C1InputPanel
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Private Const Gap As Integer = 4
        Private Const RowGap As Integer = 2
        Private ReadOnly mItems As InputComponentCollection
        Private mVisualStyle As VisualStyle = VisualStyle.Office2007Blue
        Private mInit As Boolean

        Public Sub New()
            mItems = New InputComponentCollection(Me)
            AutoScroll = True
            BackColor = Color.White
        End Sub

        Public ReadOnly Property Items() As InputComponentCollection
            Get
                Return mItems
            End Get
        End Property

        Public Property VisualStyle() As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(ByVal value As VisualStyle)
                ' The value is only stored. In this stub the panel and its items look the same
                ' whatever VisualStyle is set, while ComponentOne's C1InputPanel restyles itself
                ' by its VisualStyle.
                mVisualStyle = value
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            mInit = True
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            mInit = False
            PerformItemLayout()
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            PerformItemLayout()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            PerformItemLayout()
        End Sub

        ''' <summary>Places every item's control: None keeps the next item on the row, Row starts a
        ''' new row in the current column, Column starts a new column at the top of the current
        ''' group, Group starts a new row at the group's left edge. A group header opens a group.</summary>
        Friend Sub PerformItemLayout()
            If mInit Then Exit Sub
            Dim origin As Point = AutoScrollPosition
            Dim fullWidth As Integer = Math.Max(ClientSize.Width - 2 * Gap, 50)
            Dim groupTop As Integer = Gap, groupBottom As Integer = Gap, groupRight As Integer = Gap
            Dim colLeft As Integer = Gap, x As Integer = Gap, y As Integer = Gap, rowHeight As Integer = 0
            SuspendLayout()
            For Each item As InputComponent In mItems
                Dim ctl As Control = item.HostControl
                If item.Visibility = Visibility.Collapsed Then
                    ctl.Visible = False
                    Continue For
                End If
                Dim pad As Padding = item.Padding
                Dim sz As Size = item.GetLayoutSize()
                Dim wide As Boolean = item.FullRow
                If wide Then
                    ' Headers and separators span the panel on a row of their own.
                    If x > colLeft Then y += rowHeight + RowGap
                    x = Gap
                    colLeft = Gap
                    If y < groupBottom AndAlso groupBottom > Gap Then y = groupBottom
                    sz.Width = fullWidth - pad.Horizontal
                    rowHeight = 0
                End If
                ctl.Bounds = New Rectangle(origin.X + x + pad.Left, origin.Y + y + pad.Top, sz.Width, sz.Height)
                ctl.Visible = (item.Visibility = Visibility.Visible)
                Dim w As Integer = sz.Width + pad.Horizontal
                Dim h As Integer = sz.Height + pad.Vertical
                rowHeight = Math.Max(rowHeight, h)
                groupBottom = Math.Max(groupBottom, y + h + RowGap)
                groupRight = Math.Max(groupRight, x + w)
                If wide Then
                    y += h + RowGap
                    x = colLeft
                    rowHeight = 0
                    If TypeOf item Is InputGroupHeader Then
                        groupTop = y
                        groupRight = Gap
                    End If
                    groupBottom = y
                    Continue For
                End If
                Select Case item.Break
                    Case BreakType.None
                        x += w + Gap
                    Case BreakType.Row
                        x = colLeft
                        y += rowHeight + RowGap
                        rowHeight = 0
                    Case BreakType.Column
                        colLeft = groupRight + 3 * Gap
                        x = colLeft
                        y = groupTop
                        rowHeight = 0
                    Case BreakType.Group
                        colLeft = Gap
                        x = Gap
                        y = groupBottom
                        rowHeight = 0
                End Select
            Next
            AutoScrollMinSize = New Size(0, Math.Max(groupBottom, y + rowHeight + RowGap))
            ResumeLayout(True)
        End Sub
    End Class

    ''' <summary>The panel's Items: adding an item puts its control on the panel.</summary>
    Public Class InputComponentCollection
        Inherits System.Collections.ObjectModel.Collection(Of InputComponent)

        Private ReadOnly mOwner As C1InputPanel

        Friend Sub New(ByVal owner As C1InputPanel)
            mOwner = owner
        End Sub

        ''' <summary>The item with that Name, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As InputComponent
            Get
                For Each c As InputComponent In Me
                    If c.Name = name Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As InputComponent)
            MyBase.InsertItem(index, item)
            item.Owner = mOwner
            mOwner.Controls.Add(item.HostControl)
            ResetTabOrder()
            mOwner.PerformItemLayout()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim item As InputComponent = Me(index)
            MyBase.RemoveItem(index)
            item.Owner = Nothing
            mOwner.Controls.Remove(item.HostControl)
            mOwner.PerformItemLayout()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each item As InputComponent In Me
                item.Owner = Nothing
                mOwner.Controls.Remove(item.HostControl)
            Next
            MyBase.ClearItems()
            mOwner.PerformItemLayout()
        End Sub

        Private Sub ResetTabOrder()
            For i As Integer = 0 To Count - 1
                Me(i).HostControl.TabIndex = i
            Next
        End Sub
    End Class

End Namespace
