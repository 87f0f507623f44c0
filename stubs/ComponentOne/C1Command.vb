' Stand-in for ComponentOne C1.Win.C1Command: the docking tab control and its pages (a tab
' control whose pages a user switches, with tabs that can be hidden), and the command holder
' with its commands and links.

Namespace C1.Win.C1Command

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

    Public Enum TabStyleEnum
        Classic
        Rounded
        Sloping
        Office2003
        Office2007
        Office2010
        Flat
        TopIntegrated
    End Enum

    ''' <summary>A tab control whose TabPages keep every page, hidden tabs included, in the order
    ''' they were added.</summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly mPages As New C1DockingTabPageCollection()
        Private mTabStyle As TabStyleEnum = TabStyleEnum.Classic
        Private mVisualStyle As VisualStyle = VisualStyle.Office2007Blue
        Private mVisualStyleBase As VisualStyle = VisualStyle.Office2007Blue

        ''' <summary>
        ''' In ComponentOne, TabPages.Add puts a page on the tab control, but adding to this
        ''' collection shows nothing. A page appears only when it is added to Controls, which also
        ''' files it here through OnControlAdded.
        ''' </summary>
        Public Shadows ReadOnly Property TabPages() As C1DockingTabPageCollection
            Get
                Return mPages
            End Get
        End Property

        Public Shadows Property SelectedTab() As C1DockingTabPage
            Get
                Return TryCast(MyBase.SelectedTab, C1DockingTabPage)
            End Get
            Set(ByVal value As C1DockingTabPage)
                MyBase.SelectedTab = value
            End Set
        End Property

        ''' <summary>
        ''' TabStyle, VisualStyle and VisualStyleBase are only stored here and never change how the
        ''' tabs are drawn, as they do in ComponentOne.
        ''' </summary>
        Public Property TabStyle() As TabStyleEnum
            Get
                Return mTabStyle
            End Get
            Set(ByVal value As TabStyleEnum)
                mTabStyle = value
            End Set
        End Property

        Public Property VisualStyle() As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(ByVal value As VisualStyle)
                mVisualStyle = value
            End Set
        End Property

        Public Property VisualStyleBase() As VisualStyle
            Get
                Return mVisualStyleBase
            End Get
            Set(ByVal value As VisualStyle)
                mVisualStyleBase = value
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page As C1DockingTabPage = TryCast(e.Control, C1DockingTabPage)
            If page IsNot Nothing AndAlso Not mPages.Contains(page) Then mPages.Add(page)
        End Sub

        ''' <summary>Shows or hides a page's tab, putting it back among the shown tabs in the
        ''' order of TabPages.</summary>
        Friend Sub ShowTab(ByVal page As C1DockingTabPage, ByVal show As Boolean)
            If show Then
                If MyBase.TabPages.Contains(page) Then Exit Sub
                Dim pos As Integer = 0
                For Each p As C1DockingTabPage In mPages
                    If p Is page Then Exit For
                    If MyBase.TabPages.Contains(p) Then pos += 1
                Next
                MyBase.TabPages.Insert(pos, page)
            Else
                MyBase.TabPages.Remove(page)
            End If
        End Sub
    End Class

    Public Class C1DockingTabPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of C1DockingTabPage)
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        Private mTabVisible As Boolean = True
        Private mOwnerTab As C1DockingTab
        Private mCaptionText As String = ""

        Public Sub New()
            BackColor = Color.White
        End Sub

        Public Property CaptionText() As String
            Get
                Return mCaptionText
            End Get
            Set(ByVal value As String)
                mCaptionText = value
            End Set
        End Property

        Public Property TabVisible() As Boolean
            Get
                Return mTabVisible
            End Get
            Set(ByVal value As Boolean)
                If value = mTabVisible Then Exit Property
                ' A page hidden before it has a parent finds no owner, so only the flag changes
                ' and its tab still shows once the page is added, whereas ComponentOne keeps that
                ' tab hidden.
                If Not value Then mOwnerTab = TryCast(Parent, C1DockingTab)
                mTabVisible = value
                If mOwnerTab IsNot Nothing Then mOwnerTab.ShowTab(Me, value)
            End Set
        End Property
    End Class

    ''' <summary>Holds the form's commands.</summary>
    Public Class C1CommandHolder
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly mCommands As New List(Of C1Command)
        Private mOwner As Form

        Public ReadOnly Property Commands() As List(Of C1Command)
            Get
                Return mCommands
            End Get
        End Property

        Public Property Owner() As Form
            Get
                Return mOwner
            End Get
            Set(ByVal value As Form)
                mOwner = value
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1Command
        Inherits System.ComponentModel.Component

        Private mName As String = ""
        Private mText As String = ""
        Private mImage As Image
        Private mShortcutText As String = ""
        Private mToolTipText As String = ""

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
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return mImage
            End Get
            Set(ByVal value As Image)
                mImage = value
            End Set
        End Property

        Public Property ShortcutText() As String
            Get
                Return mShortcutText
            End Get
            Set(ByVal value As String)
                mShortcutText = value
            End Set
        End Property

        Public Property ToolTipText() As String
            Get
                Return mToolTipText
            End Get
            Set(ByVal value As String)
                mToolTipText = value
            End Set
        End Property
    End Class

    Public Class C1CommandControl
        Inherits C1Command
    End Class

    Public Class C1CommandLink
        Inherits System.ComponentModel.Component
    End Class

End Namespace
