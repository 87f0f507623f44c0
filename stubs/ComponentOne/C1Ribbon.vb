' Stand-in for ComponentOne C1.Win.C1Ribbon: a ribbon docked at the top of its form (a strip of
' tabs, each showing its groups of buttons, labels and text boxes, and an application menu
' button) and a status bar docked at the bottom. Every item is drawn by a real control.

Namespace C1.Win.C1Ribbon

    Public MustInherit Class RibbonItem
        Inherits System.ComponentModel.Component

        Private mName As String = ""
        Private mText As String = ""
        Private mTag As Object
        Private mEnabled As Boolean = True
        Private mVisible As Boolean = True
        Private mSmallImage As Image
        Private mLargeImage As Image
        Private mView As Control
        Private mStripItem As ToolStripItem
        Friend Relayout As Action

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public Overridable Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = If(value, "")
                UpdateViews()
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

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                UpdateViews()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                UpdateViews()
            End Set
        End Property

        Public Property SmallImage() As Image
            Get
                Return mSmallImage
            End Get
            Set(ByVal value As Image)
                mSmallImage = value
                UpdateViews()
            End Set
        End Property

        Public Property LargeImage() As Image
            Get
                Return mLargeImage
            End Get
            Set(ByVal value As Image)
                mLargeImage = value
                UpdateViews()
            End Set
        End Property

        ''' <summary>The control that shows the item inside a ribbon group.</summary>
        Friend Function GetView() As Control
            If mView Is Nothing Then
                mView = CreateView()
                UpdateViews()
            End If
            Return mView
        End Function

        ''' <summary>The item that shows this one on a status bar or in a menu.</summary>
        Friend Function GetStripItem() As ToolStripItem
            If mStripItem Is Nothing Then
                mStripItem = CreateStripItem()
                UpdateViews()
            End If
            Return mStripItem
        End Function

        Protected MustOverride Function CreateView() As Control

        Protected Overridable Function CreateStripItem() As ToolStripItem
            Return New ToolStripStatusLabel()
        End Function

        Protected Overridable Sub UpdateView(ByVal view As Control)
            view.Text = mText
        End Sub

        Protected Sub UpdateViews()
            If mView IsNot Nothing Then
                UpdateView(mView)
                mView.Enabled = mEnabled
                mView.Visible = mVisible
                If Relayout IsNot Nothing Then Relayout()
            End If
            If mStripItem IsNot Nothing Then
                If Not TypeOf mStripItem Is ToolStripSeparator Then mStripItem.Text = mText
                mStripItem.Image = If(mSmallImage, mLargeImage)
                mStripItem.Enabled = mEnabled
                mStripItem.Visible = mVisible
            End If
        End Sub
    End Class

    Public Class RibbonButton
        Inherits RibbonItem

        Public Event Click As EventHandler

        Friend Sub PerformClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Function CreateView() As Control
            Dim btn As New Button()
            btn.FlatStyle = FlatStyle.Flat
            btn.FlatAppearance.BorderSize = 0
            btn.BackColor = Color.Transparent
            btn.Margin = New Padding(1)
            AddHandler btn.Click, Sub(s, e) PerformClick()
            Return btn
        End Function

        Protected Overrides Function CreateStripItem() As ToolStripItem
            Dim mi As New ToolStripMenuItem()
            AddHandler mi.Click, Sub(s, e) PerformClick()
            Return mi
        End Function

        Protected Overrides Sub UpdateView(ByVal view As Control)
            Dim btn As Button = CType(view, Button)
            btn.Text = Text
            ' A button shown only by its image gets a frame, so that it can be seen and clicked.
            btn.FlatAppearance.BorderSize = If(String.IsNullOrEmpty(Text), 1, 0)
            If LargeImage IsNot Nothing Then
                ' A large button fills the height of its group, image above the text.
                btn.Image = LargeImage
                btn.TextImageRelation = TextImageRelation.ImageAboveText
                btn.TextAlign = ContentAlignment.BottomCenter
                btn.ImageAlign = ContentAlignment.TopCenter
                btn.Size = New Size(Math.Max(TextRenderer.MeasureText(Text, btn.Font).Width \ 2 + 16, 64), 74)
            Else
                btn.Image = SmallImage
                btn.TextImageRelation = TextImageRelation.ImageBeforeText
                btn.TextAlign = ContentAlignment.MiddleLeft
                btn.ImageAlign = ContentAlignment.MiddleLeft
                Dim imgWidth As Integer = If(SmallImage Is Nothing, 0, Math.Min(SmallImage.Width, 16) + 4)
                btn.Size = New Size(TextRenderer.MeasureText(Text, btn.Font).Width + imgWidth + 12, 23)
            End If
        End Sub
    End Class

    Public Class RibbonLabel
        Inherits RibbonItem

        Protected Overrides Function CreateView() As Control
            Return New Label() With {.AutoSize = True, .Margin = New Padding(3, 5, 3, 3)}
        End Function
    End Class

    Public Class RibbonSeparator
        Inherits RibbonItem

        Protected Overrides Function CreateView() As Control
            Return New Label() With {.AutoSize = False, .BorderStyle = BorderStyle.Fixed3D, .Size = New Size(2, 70)}
        End Function

        Protected Overrides Function CreateStripItem() As ToolStripItem
            Return New ToolStripSeparator()
        End Function
    End Class

    Public Class RibbonTextBox
        Inherits RibbonItem

        Private ReadOnly mBox As New TextBox()
        Private mTextAreaWidth As Integer = 100

        Public Property TextAreaWidth() As Integer
            Get
                Return mTextAreaWidth
            End Get
            Set(ByVal value As Integer)
                mTextAreaWidth = value
                mBox.Width = value
            End Set
        End Property

        Public Overrides Property Text() As String
            Get
                Return mBox.Text
            End Get
            Set(ByVal value As String)
                mBox.Text = value
            End Set
        End Property

        Protected Overrides Function CreateView() As Control
            mBox.Width = mTextAreaWidth
            mBox.Margin = New Padding(3, 2, 3, 2)
            Return mBox
        End Function

        Protected Overrides Sub UpdateView(ByVal view As Control)
        End Sub
    End Class

    ''' <summary>Items of a group, a menu pane or a status bar pane: adding one shows it.</summary>
    Public Class RibbonItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of RibbonItem)

        Private ReadOnly mAdded As Action(Of RibbonItem)

        Friend Sub New(ByVal added As Action(Of RibbonItem))
            mAdded = added
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RibbonItem)
            MyBase.InsertItem(index, item)
            mAdded(item)
        End Sub
    End Class

    Public Class RibbonGroup
        Inherits System.ComponentModel.Component

        Private Const ItemsHeight As Integer = 76
        Private ReadOnly mPanel As New Panel()
        Private ReadOnly mCaption As New Label()
        Private ReadOnly mItems As RibbonItemCollection
        Private mName As String = ""
        Private mVisible As Boolean = True

        Public Sub New()
            mItems = New RibbonItemCollection(Sub(item)
                                                  item.Relayout = AddressOf LayoutItems
                                                  mPanel.Controls.Add(item.GetView())
                                                  LayoutItems()
                                              End Sub)
            mCaption.TextAlign = ContentAlignment.MiddleCenter
            mCaption.ForeColor = Color.FromArgb(21, 66, 139)
            mCaption.AutoSize = False
            mPanel.Margin = New Padding(2, 2, 4, 2)
            mPanel.Height = ItemsHeight + 22
            mPanel.Controls.Add(mCaption)
            AddHandler mPanel.Paint, Sub(s, e)
                                         Dim r As Rectangle = mPanel.ClientRectangle
                                         e.Graphics.DrawLine(Pens.LightSteelBlue, r.Right - 1, r.Top + 2, r.Right - 1, r.Bottom - 2)
                                     End Sub
            LayoutItems()
        End Sub

        ''' <summary>Large items take the group's full height; small ones stack three to a column.</summary>
        Private Sub LayoutItems()
            Dim x As Integer = 3, y As Integer = 2, colWidth As Integer = 0
            For Each item As RibbonItem In mItems
                If Not item.Visible Then Continue For
                Dim v As Control = item.GetView()
                If v.Height > ItemsHeight \ 2 Then
                    If y > 2 Then x += colWidth + 2 : y = 2 : colWidth = 0
                    v.Location = New Point(x, 2)
                    x += v.Width + 2
                Else
                    If y + v.Height > ItemsHeight Then x += colWidth + 2 : y = 2 : colWidth = 0
                    v.Location = New Point(x, y)
                    y += v.Height + 1
                    colWidth = Math.Max(colWidth, v.Width)
                End If
            Next
            If y > 2 Then x += colWidth + 2
            Dim captionWidth As Integer = TextRenderer.MeasureText(mCaption.Text, mCaption.Font).Width + 12
            mPanel.Width = Math.Max(x + 3, captionWidth)
            mCaption.Bounds = New Rectangle(0, ItemsHeight + 2, mPanel.Width, 18)
        End Sub

        Friend ReadOnly Property View() As Control
            Get
                Return mPanel
            End Get
        End Property

        Public ReadOnly Property Items() As RibbonItemCollection
            Get
                Return mItems
            End Get
        End Property

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return mCaption.Text
            End Get
            Set(ByVal value As String)
                mCaption.Text = value
                LayoutItems()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                mPanel.Visible = value
            End Set
        End Property
    End Class

    Public Class RibbonGroupCollection
        Inherits System.Collections.ObjectModel.Collection(Of RibbonGroup)

        Private ReadOnly mFlow As FlowLayoutPanel

        Friend Sub New(ByVal flow As FlowLayoutPanel)
            mFlow = flow
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RibbonGroup)
            MyBase.InsertItem(index, item)
            mFlow.Controls.Add(item.View)
            mFlow.Controls.SetChildIndex(item.View, index)
        End Sub
    End Class

    Public Class RibbonTab
        Inherits System.ComponentModel.Component

        Private ReadOnly mPage As New TabPage()
        Private ReadOnly mFlow As New FlowLayoutPanel()
        Private ReadOnly mGroups As RibbonGroupCollection
        Private mName As String = ""
        Private mVisible As Boolean = True
        Friend Ribbon As C1Ribbon

        Public Sub New()
            mGroups = New RibbonGroupCollection(mFlow)
            mFlow.Dock = DockStyle.Fill
            mFlow.WrapContents = False
            mFlow.BackColor = Color.FromArgb(223, 236, 247)
            mPage.Controls.Add(mFlow)
        End Sub

        Friend ReadOnly Property Page() As TabPage
            Get
                Return mPage
            End Get
        End Property

        Public ReadOnly Property Groups() As RibbonGroupCollection
            Get
                Return mGroups
            End Get
        End Property

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return mPage.Text
            End Get
            Set(ByVal value As String)
                mPage.Text = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                If Ribbon IsNot Nothing Then Ribbon.ShowTabs()
            End Set
        End Property
    End Class

    Public Class RibbonTabCollection
        Inherits System.Collections.ObjectModel.Collection(Of RibbonTab)

        Private ReadOnly mOwner As C1Ribbon

        Friend Sub New(ByVal owner As C1Ribbon)
            mOwner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RibbonTab)
            MyBase.InsertItem(index, item)
            item.Ribbon = mOwner
            mOwner.ShowTabs()
        End Sub
    End Class

    Public Class RibbonApplicationMenu
        Inherits System.ComponentModel.Component

        Private ReadOnly mMenu As New ContextMenuStrip()
        Private ReadOnly mLeftPaneItems As RibbonItemCollection
        Private mName As String = ""
        Private mLargeImage As Image

        Public Sub New()
            mLeftPaneItems = New RibbonItemCollection(Sub(item) mMenu.Items.Add(item.GetStripItem()))
        End Sub

        Friend ReadOnly Property Menu() As ContextMenuStrip
            Get
                Return mMenu
            End Get
        End Property

        Public ReadOnly Property LeftPaneItems() As RibbonItemCollection
            Get
                Return mLeftPaneItems
            End Get
        End Property

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public Property LargeImage() As Image
            Get
                Return mLargeImage
            End Get
            Set(ByVal value As Image)
                ' The image is only stored and never drawn in this stub: the application menu
                ' button always shows the fixed text set in the C1Ribbon constructor, whereas the
                ' ComponentOne ribbon shows this image on its application button.
                mLargeImage = value
            End Set
        End Property
    End Class

    Public Class RibbonQat
        Inherits System.ComponentModel.Component

        Private mName As String = ""

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property
    End Class

    Public Class RibbonConfigToolBar
        Inherits System.ComponentModel.Component

        Private mName As String = ""

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property
    End Class

    ''' <summary>The ribbon: an application menu button beside a tab control showing the visible tabs.</summary>
    Public Class C1Ribbon
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly mTabControl As New TabControl()
        Private ReadOnly mAppButton As New Button()
        Private ReadOnly mTabs As RibbonTabCollection
        Private mApplicationMenu As RibbonApplicationMenu
        Private mConfigToolBar As RibbonConfigToolBar
        Private mQat As RibbonQat

        Public Sub New()
            mTabs = New RibbonTabCollection(Me)
            Dock = DockStyle.Top
            Height = 130
            BackColor = Color.FromArgb(191, 219, 255)
            mTabControl.Dock = DockStyle.Fill
            mAppButton.Dock = DockStyle.Left
            mAppButton.Width = 40
            mAppButton.FlatStyle = FlatStyle.Flat
            mAppButton.BackColor = Color.FromArgb(36, 83, 132)
            mAppButton.ForeColor = Color.White
            mAppButton.Text = ChrW(&H2261)
            mAppButton.Visible = False
            AddHandler mAppButton.Click, Sub(s, e)
                                             If mApplicationMenu IsNot Nothing Then mApplicationMenu.Menu.Show(mAppButton, New Point(0, mAppButton.Height))
                                         End Sub
            Controls.Add(mTabControl)
            Controls.Add(mAppButton)
        End Sub

        Public ReadOnly Property Tabs() As RibbonTabCollection
            Get
                Return mTabs
            End Get
        End Property

        Public Property ApplicationMenuHolder() As RibbonApplicationMenu
            Get
                Return mApplicationMenu
            End Get
            Set(ByVal value As RibbonApplicationMenu)
                mApplicationMenu = value
                mAppButton.Visible = (value IsNot Nothing)
            End Set
        End Property

        Public Property ConfigToolBarHolder() As RibbonConfigToolBar
            Get
                Return mConfigToolBar
            End Get
            Set(ByVal value As RibbonConfigToolBar)
                ' The toolbar is only stored in this stub and nothing is displayed for it, unlike
                ' the ComponentOne ribbon, which shows its configuration toolbar on the ribbon.
                mConfigToolBar = value
            End Set
        End Property

        Public Property QatHolder() As RibbonQat
            Get
                Return mQat
            End Get
            Set(ByVal value As RibbonQat)
                ' The Quick Access Toolbar is only stored in this stub and nothing is drawn for
                ' it, unlike the ComponentOne ribbon, which displays it with the ribbon.
                mQat = value
            End Set
        End Property

        ''' <summary>Puts the visible tabs on the tab control, in the order of Tabs.</summary>
        Friend Sub ShowTabs()
            Dim selected As TabPage = mTabControl.SelectedTab
            Dim pos As Integer = 0
            For Each tab As RibbonTab In mTabs
                Dim shown As Boolean = mTabControl.TabPages.Contains(tab.Page)
                If tab.Visible Then
                    If Not shown Then mTabControl.TabPages.Insert(pos, tab.Page)
                    pos += 1
                ElseIf shown Then
                    mTabControl.TabPages.Remove(tab.Page)
                End If
            Next
            If selected IsNot Nothing AndAlso mTabControl.TabPages.Contains(selected) Then mTabControl.SelectedTab = selected
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A status bar whose panes show ribbon labels and separators.</summary>
    Public Class C1StatusBar
        Inherits StatusStrip
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly mLeftPaneItems As RibbonItemCollection

        Public Sub New()
            mLeftPaneItems = New RibbonItemCollection(Sub(item) Items.Add(item.GetStripItem()))
            Dock = DockStyle.Bottom
        End Sub

        Public ReadOnly Property LeftPaneItems() As RibbonItemCollection
            Get
                Return mLeftPaneItems
            End Get
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
