' Stand-in for ComponentOne C1.Win.C1FlexGrid: the grid's rows, columns, cell ranges, cell styles,
' event arguments and enumerations, as the TELROVIK forms call them.

Namespace C1.Win.C1FlexGrid

    Public Enum SelectionModeEnum
        [Default] = 0
        Row = 4
    End Enum

    Public Enum VisualStyle
        Custom = 0
        Office2007Blue = 2
        Office2010Blue = 5
    End Enum

    Public Enum KeyActionEnum
        None = 0
        MoveAcross = 2
    End Enum

    Public Enum DropModeEnum
        None = 0
        Manual = 1
    End Enum

    Public Enum TextAlignEnum
        GeneralCenter = 0
        CenterCenter = 4
    End Enum

    Public Enum ImageAlignEnum
        [Default] = 0
        CenterCenter = 4
    End Enum

    <Flags()> _
    Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
    End Enum

    <Flags()> _
    Public Enum ClearFlags
        Content = 2
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs

        Private _row As Integer
        Private _col As Integer
        Public Cancel As Boolean

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            _row = row
            _col = col
        End Sub

        Public ReadOnly Property Row() As Integer
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return _col
            End Get
        End Property
    End Class

    ''' <summary>A cell style: colours, and the data type and map of the cells that use it.</summary>
    Public Class CellStyle
        Friend Grid As C1FlexGrid
        Private _name As String
        Private _backColor As Color = Color.Empty
        Private _foreColor As Color = Color.Empty
        Private _dataType As Type
        Private _dataMap As IDictionary

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal name As String)
            Me.Grid = grid
            _name = name
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

        Public Property BackColor() As Color
            Get
                Return _backColor
            End Get
            Set(ByVal value As Color)
                _backColor = value
                Changed(False)
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return _foreColor
            End Get
            Set(ByVal value As Color)
                _foreColor = value
                Changed(False)
            End Set
        End Property

        Public Property DataType() As Type
            Get
                Return _dataType
            End Get
            Set(ByVal value As Type)
                _dataType = value
                Changed(True)
            End Set
        End Property

        Public Property DataMap() As IDictionary
            Get
                Return _dataMap
            End Get
            Set(ByVal value As IDictionary)
                _dataMap = value
                Changed(True)
            End Set
        End Property

        Friend Sub CopyFrom(ByVal other As CellStyle)
            _backColor = other._backColor
            _foreColor = other._foreColor
            _dataType = other._dataType
            _dataMap = other._dataMap
        End Sub

        Private Sub Changed(ByVal editors As Boolean)
            If Grid IsNot Nothing Then Grid.ApplyStyleChange(Me, editors)
        End Sub
    End Class

    ''' <summary>The grid's named styles (Normal, Fixed and those the StyleInfo string or Add create).</summary>
    Public Class CellStyleCollection
        Private _grid As C1FlexGrid
        Private _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Function Add(ByVal name As String) As CellStyle
            Dim cs As CellStyle = Nothing
            If Not _styles.TryGetValue(name, cs) Then
                cs = New CellStyle(_grid, name)
                _styles.Add(name, cs)
            End If
            Return cs
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim cs As CellStyle = Nothing
                _styles.TryGetValue(name, cs)
                Return cs
            End Get
        End Property
    End Class

    ''' <summary>A block of cells from (r1, c1) to (r2, c2), in grid indexes.</summary>
    Public Class CellRange
        Friend Grid As C1FlexGrid
        Public r1 As Integer
        Public c1 As Integer
        Public r2 As Integer
        Public c2 As Integer

        Public Sub New()
        End Sub

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            Me.Grid = grid
            r1 = Math.Min(row1, row2)
            r2 = Math.Max(row1, row2)
            c1 = Math.Min(col1, col2)
            c2 = Math.Max(col1, col2)
        End Sub

        ''' <summary>The style of the range's first cell; setting it gives every cell of the range that style.</summary>
        Public Property Style() As CellStyle
            Get
                Return Grid.GetCellStyle(r1, c1)
            End Get
            Set(ByVal value As CellStyle)
                Grid.SetRangeStyle(Me, value)
            End Set
        End Property

        ''' <summary>A style of the range's own: the first cell's own style, or a new one given to every cell.</summary>
        Public ReadOnly Property StyleNew() As CellStyle
            Get
                Dim cs As CellStyle = Grid.GetCellStyle(r1, c1)
                If cs IsNot Nothing AndAlso cs.Name Is Nothing Then Return cs
                Dim own As New CellStyle(Grid, Nothing)
                If cs IsNot Nothing Then own.CopyFrom(cs)
                Grid.SetRangeStyle(Me, own)
                Return own
            End Get
        End Property
    End Class

    ''' <summary>One grid row: its own values when unbound, or the DataRow it shows when bound.</summary>
    Public Class Row
        Friend Values As New Dictionary(Of Column, Object)
        Friend Styles As Dictionary(Of Column, CellStyle)
        Friend DataRow As DataRow

        ''' <summary>Any value the program keeps with the row.</summary>
        Public Property UserData() As Object

        Friend Sub New(ByVal dr As DataRow)
            DataRow = dr
        End Sub
    End Class

    ''' <summary>The grid's rows. Index 0 .. Fixed - 1 are the fixed (header) rows.</summary>
    Public Class RowCollection
        Private _grid As C1FlexGrid
        Friend List As New List(Of Row)
        Private _fixed As Integer = 1
        Private _defaultSize As Integer = 20

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                If _grid.View IsNot Nothing Then
                    ' Bound: extra rows are new DataRows, dropped rows are deleted from the table.
                    Do While List.Count > value AndAlso List.Count > _fixed
                        List(List.Count - 1).DataRow.Delete()
                    Loop
                    Do While List.Count < value
                        Add()
                    Loop
                Else
                    If List.Count > value Then List.RemoveRange(value, List.Count - value)
                    Do While List.Count < value
                        List.Add(New Row(Nothing))
                    Loop
                    _grid.SyncRows()
                End If
            End Set
        End Property

        Public Property Fixed() As Integer
            Get
                Return _fixed
            End Get
            Set(ByVal value As Integer)
                _fixed = value
                Do While List.Count < _fixed
                    List.Insert(0, New Row(Nothing))
                Loop
                _grid.SyncAll()
            End Set
        End Property

        Public Property DefaultSize() As Integer
            Get
                Return _defaultSize
            End Get
            Set(ByVal value As Integer)
                _defaultSize = value
                _grid.RowTemplate.Height = value
                _grid.SyncAll()
            End Set
        End Property

        ''' <summary>Adds a row at the end (on a bound grid, a new DataRow at the end of the table).</summary>
        Public Function Add() As Row
            Return Insert(List.Count)
        End Function

        ''' <summary>Inserts a row at index, moving that row and those after it down.</summary>
        Public Function Insert(ByVal index As Integer) As Row
            Dim view As DataView = _grid.View
            If view IsNot Nothing AndAlso index >= _fixed Then
                Dim dr As DataRow = view.Table.NewRow()
                If index - _fixed < view.Count Then
                    view.Table.Rows.InsertAt(dr, view.Table.Rows.IndexOf(view(index - _fixed).Row))
                Else
                    view.Table.Rows.Add(dr)
                End If
                ' The view's ListChanged has rebuilt the rows by now.
                For Each r As Row In List
                    If r.DataRow Is dr Then Return r
                Next
                Return Nothing
            End If
            Dim nr As New Row(Nothing)
            List.Insert(index, nr)
            _grid.SyncRows()
            Return nr
        End Function

        ''' <summary>Removes the row at index (on a bound grid, deletes its DataRow).</summary>
        Public Sub Remove(ByVal index As Integer)
            Dim r As Row = List(index)
            If r.DataRow IsNot Nothing Then
                r.DataRow.Delete()
            Else
                List.RemoveAt(index)
                _grid.SyncRows()
            End If
        End Sub
    End Class

    ''' <summary>One grid column: caption (the header row's text), data type, format, map and editing.</summary>
    Public Class Column
        Friend Grid As C1FlexGrid
        Friend BoundName As String
        Private _caption As String = ""
        Private _dataType As Type
        Private _format As String = ""
        Private _dataMap As IDictionary
        Private _visible As Boolean = True
        Private _allowEditing As Boolean = True
        Private _textAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        Private _imageAlign As ImageAlignEnum = ImageAlignEnum.Default

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.Grid = grid
        End Sub

        Public Property Caption() As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = If(value, "")
                Grid.SyncColumn(Me, False)
            End Set
        End Property

        Public Property DataType() As Type
            Get
                Return _dataType
            End Get
            Set(ByVal value As Type)
                _dataType = value
                Grid.SyncColumn(Me, True)
            End Set
        End Property

        Public Property Format() As String
            Get
                Return _format
            End Get
            Set(ByVal value As String)
                _format = If(value, "")
                Grid.SyncColumn(Me, False)
            End Set
        End Property

        ''' <summary>Key to display text: cells keep the key, show the text, and edit with a list of the texts.</summary>
        Public Property DataMap() As IDictionary
            Get
                Return _dataMap
            End Get
            Set(ByVal value As IDictionary)
                _dataMap = value
                Grid.SyncColumn(Me, True)
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Grid.SyncColumn(Me, False)
            End Set
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return _allowEditing
            End Get
            Set(ByVal value As Boolean)
                _allowEditing = value
                Grid.SyncColumn(Me, False)
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                Return _textAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                _textAlign = value
                Grid.SyncColumn(Me, False)
            End Set
        End Property

        Public Property ImageAlign() As ImageAlignEnum
            Get
                Return _imageAlign
            End Get
            Set(ByVal value As ImageAlignEnum)
                ' The value is only stored. Unlike the other setters here, it does not call
                ' SyncColumn, so in this stub a column's ImageAlign has no effect on where the
                ' grid draws images. In ComponentOne's C1FlexGrid, ImageAlign places the images in
                ' the column's cells.
                _imageAlign = value
            End Set
        End Property
    End Class

    ''' <summary>The grid's columns. Index 0 .. Fixed - 1 are the fixed (row header) columns.</summary>
    Public Class ColumnCollection
        Private _grid As C1FlexGrid
        Friend List As New List(Of Column)
        Private _fixed As Integer = 1

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                Do While List.Count < value
                    List.Add(New Column(_grid))
                Loop
                _grid.SyncAll()
            End Set
        End Property

        Public Property Fixed() As Integer
            Get
                Return _fixed
            End Get
            Set(ByVal value As Integer)
                _fixed = value
                Do While List.Count < _fixed
                    List.Insert(0, New Column(_grid))
                Loop
                _grid.SyncAll()
            End Set
        End Property

        Public Function Add() As Column
            Return Insert(List.Count)
        End Function

        Public Function Insert(ByVal index As Integer) As Column
            Dim c As New Column(_grid)
            List.Insert(index, c)
            _grid.SyncAll()
            Return c
        End Function
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
        Light3D = 3
        Flat = 5
    End Enum

End Namespace
