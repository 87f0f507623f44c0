' Stand-in for ComponentOne C1.Win.C1FlexGrid.C1FlexGrid: an editable grid on the Windows Forms
' DataGridView (in virtual mode). Indexes count the fixed rows and columns: with Rows.Fixed = 1 row 0
' is the header row (shown as the column headers), with Cols.Fixed = 1 column 0 is the row header
' column. The data is kept here, or in the bound DataTable/DataView when DataSource is set.

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits DataGridView

        Private _styles As CellStyleCollection
        Private _cols As ColumnCollection
        Private _rows As RowCollection
        Private _dataSource As Object
        Private _view As DataView
        Private _boundRows As New Dictionary(Of DataRow, Row)
        Private _redraw As Boolean = True
        Private _syncing As Integer
        Private _allowEditing As Boolean = True
        Private _selectionMode As SelectionModeEnum = SelectionModeEnum.Default
        Private _borderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.Light3D
        Private _dropMode As DropModeEnum = DropModeEnum.None
        Private _styleInfo As String = ""
        Private _columnInfo As String = ""

        ''' <summary>
        ''' VisualStyle, KeyActionTab and AllowFiltering are only stored. They change neither the
        ''' look nor what Tab does, and they show no filter buttons as they do in ComponentOne.
        ''' </summary>
        Public Property VisualStyle As VisualStyle = VisualStyle.Custom
        Public Property KeyActionTab As KeyActionEnum = KeyActionEnum.None
        Public Property AllowFiltering As Boolean

        Public Event BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)

        Public Sub New()
            _styles = New CellStyleCollection(Me)
            _styles.Add("Normal")
            _styles.Add("Fixed")
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            VirtualMode = True
            AutoGenerateColumns = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToOrderColumns = False
            MultiSelect = False
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            RowHeadersWidth = 22
            MyBase.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
            ' The grid starts with a single row, where a new ComponentOne grid has 50 rows.
            _rows.Count = 1
            _cols.Count = 10
        End Sub

        '---------------------------------------------------------------- structure

        Public Shadows ReadOnly Property Rows() As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        Friend ReadOnly Property View() As DataView
            Get
                Return _view
            End Get
        End Property

        ''' <summary>"cols,fixedcols,...": the designer's column layout; the first two numbers are used.</summary>
        Public Property ColumnInfo() As String
            Get
                Return _columnInfo
            End Get
            Set(ByVal value As String)
                _columnInfo = If(value, "")
                Dim parts() As String = _columnInfo.Split(","c)
                Dim n As Integer
                If parts.Length > 1 AndAlso Integer.TryParse(parts(1), n) Then _cols.Fixed = n
                If parts.Length > 0 AndAlso Integer.TryParse(parts(0), n) Then _cols.Count = n
            End Set
        End Property

        ''' <summary>
        ''' Named styles, separated by tabs or line breaks: Name{Key:Value;Key:Value;}. Each name found
        ''' becomes a style; BackColor and ForeColor are read (a colour name, #RRGGBB or "r, g, b"), other
        ''' keys are ignored. Normal and Fixed colour the cells and the headers.
        ''' </summary>
        Public Property StyleInfo() As String
            Get
                Return _styleInfo
            End Get
            Set(ByVal value As String)
                _styleInfo = If(value, "")
                For Each part As String In _styleInfo.Split(New Char() {ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim open As Integer = part.IndexOf("{"c)
                    Dim name As String = If(open >= 0, part.Substring(0, open), part).Trim()
                    If name.Length = 0 Then Continue For
                    Dim cs As CellStyle = _styles.Add(name)
                    If open < 0 Then Continue For
                    Dim body As String = part.Substring(open + 1)
                    If body.EndsWith("}") Then body = body.Substring(0, body.Length - 1)
                    For Each item As String In body.Split(";"c)
                        Dim colon As Integer = item.IndexOf(":"c)
                        If colon < 0 Then Continue For
                        Dim key As String = item.Substring(0, colon).Trim()
                        Dim c As Color = ParseColor(item.Substring(colon + 1))
                        If c.IsEmpty Then Continue For
                        If String.Equals(key, "BackColor", StringComparison.OrdinalIgnoreCase) Then cs.BackColor = c
                        If String.Equals(key, "ForeColor", StringComparison.OrdinalIgnoreCase) Then cs.ForeColor = c
                    Next
                Next
            End Set
        End Property

        Private Shared Function ParseColor(ByVal text As String) As Color
            text = text.Trim()
            If text.Length = 0 Then Return Color.Empty
            Try
                Dim rgb() As String = text.Split(","c)
                If rgb.Length >= 3 Then
                    Dim n() As Integer = rgb.Select(Function(s) CInt(s.Trim())).ToArray()
                    If n.Length = 4 Then Return Color.FromArgb(n(0), n(1), n(2), n(3))
                    Return Color.FromArgb(n(0), n(1), n(2))
                End If
                If text.StartsWith("#") Then Return ColorTranslator.FromHtml(text)
                Dim c As Color = Color.FromName(text)
                If c.IsKnownColor Then Return c
            Catch ex As Exception
            End Try
            Return Color.Empty
        End Function

        ''' <summary>A DataTable or DataView: one column per data column, data rows from Rows.Fixed on.</summary>
        Public Shadows Property DataSource() As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                ' The listings bind the grid from a background worker: the binding is done on the
                ' grid's own thread, so that it never meets a paint half way.
                If IsHandleCreated AndAlso InvokeRequired Then
                    Invoke(New Action(Sub() DataSource = value))
                    Exit Property
                End If
                If _view IsNot Nothing Then RemoveHandler _view.ListChanged, AddressOf View_ListChanged
                _dataSource = value
                _view = Nothing
                _boundRows.Clear()
                ' Only a DataTable or a DataView is bound here. Any other list is kept in
                ' DataSource but leaves the grid with no data rows and with unbound columns,
                ' whereas ComponentOne binds any list source.
                If TypeOf value Is DataTable Then
                    _view = DirectCast(value, DataTable).DefaultView
                ElseIf TypeOf value Is DataView Then
                    _view = DirectCast(value, DataView)
                End If
                _rows.List.RemoveRange(_rows.Fixed, _rows.List.Count - _rows.Fixed)
                If _view Is Nothing Then
                    For Each c As Column In _cols.List
                        c.BoundName = Nothing
                    Next
                Else
                    _cols.List.RemoveRange(_cols.Fixed, _cols.List.Count - _cols.Fixed)
                    For Each dc As DataColumn In _view.Table.Columns
                        Dim c As New Column(Me)
                        c.BoundName = dc.ColumnName
                        _cols.List.Add(c)
                        _syncing += 1
                        c.Caption = dc.Caption
                        c.DataType = dc.DataType
                        _syncing -= 1
                    Next
                    AddHandler _view.ListChanged, AddressOf View_ListChanged
                    LoadBoundRows()
                End If
                SyncAll()
            End Set
        End Property

        Private Sub LoadBoundRows()
            _rows.List.RemoveRange(_rows.Fixed, _rows.List.Count - _rows.Fixed)
            Dim known As New Dictionary(Of DataRow, Row)
            For Each drv As DataRowView In _view
                Dim r As Row = Nothing
                If Not _boundRows.TryGetValue(drv.Row, r) Then r = New Row(drv.Row)
                known(drv.Row) = r
                _rows.List.Add(r)
            Next
            _boundRows = known
        End Sub

        Private Sub View_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            If e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then
                If _redraw AndAlso _syncing = 0 Then Invalidate()
                Return
            End If
            LoadBoundRows()
            SyncRows()
        End Sub

        '---------------------------------------------------------------- data

        Default Public Shadows Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value)
            End Set
        End Property

        Public Function GetData(ByVal row As Integer, ByVal col As Integer) As Object
            Dim r As Row = _rows(row)
            Dim c As Column = _cols(col)
            ' Only row 0 acts as a header. Cells of other fixed rows and of fixed columns are kept
            ' in Values but never appear on screen, as the DataGridView's row headers stay blank,
            ' whereas ComponentOne draws every fixed cell.
            If row = 0 AndAlso _rows.Fixed > 0 Then Return c.Caption
            If r.DataRow IsNot Nothing AndAlso c.BoundName IsNot Nothing Then
                If r.DataRow.RowState = DataRowState.Deleted OrElse r.DataRow.RowState = DataRowState.Detached Then Return Nothing
                Return r.DataRow(c.BoundName)
            End If
            Dim v As Object = Nothing
            r.Values.TryGetValue(c, v)
            Return v
        End Function

        ''' <summary>Stores a value, converted to the cell's data type when it can be.</summary>
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object) As Boolean
            Dim r As Row = _rows(row)
            Dim c As Column = _cols(col)
            If row = 0 AndAlso _rows.Fixed > 0 Then
                c.Caption = If(value Is Nothing, "", value.ToString())
                Return True
            End If
            Dim v As Object = Coerce(value, CellDataType(row, col))
            Try
                If r.DataRow IsNot Nothing AndAlso c.BoundName IsNot Nothing Then
                    r.DataRow(c.BoundName) = If(v Is Nothing, DBNull.Value, v)
                Else
                    r.Values(c) = v
                End If
            Catch ex As Exception
                Return False
            End Try
            RefreshCell(row, col)
            Return True
        End Function

        ''' <summary>Empties the content of the cell.</summary>
        Public Sub Clear(ByVal flags As ClearFlags, ByVal row As Integer, ByVal col As Integer)
            ' Only ClearFlags.Content has an effect, so cell styles stay in place, while
            ' ComponentOne's Clear with ClearFlags.Style also removes them.
            If (flags And ClearFlags.Content) <> 0 Then SetData(row, col, Nothing)
        End Sub

        ''' <summary>The cell as shown: the mapped text, the formatted value, or the value's text.</summary>
        Public Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Dim v As Object = GetData(row, col)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            If TypeOf v Is Date AndAlso CDate(v).TimeOfDay = TimeSpan.Zero AndAlso _cols(col).Format.Length = 0 Then Return CDate(v).ToShortDateString()
            If row >= _rows.Fixed Then
                Dim map As IDictionary = CellDataMap(row, col)
                If map IsNot Nothing Then
                    For Each de As DictionaryEntry In map
                        If Object.Equals(de.Key, v) OrElse de.Key.ToString() = v.ToString() Then Return If(de.Value Is Nothing, "", de.Value.ToString())
                    Next
                End If
                Dim fmt As String = _cols(col).Format
                If fmt.Length > 0 AndAlso TypeOf v Is IFormattable Then
                    Try
                        Return DirectCast(v, IFormattable).ToString(fmt, Globalization.CultureInfo.CurrentCulture)
                    Catch ex As FormatException
                    End Try
                End If
            End If
            Return v.ToString()
        End Function

        ''' <summary>Adds a row whose cells are the tab-separated parts of the text.</summary>
        Public Function AddItem(ByVal item As String) As Row
            Dim r As Row = _rows.Add()
            Dim index As Integer = _rows.List.IndexOf(r)
            Dim parts() As String = If(item, "").Split(ControlChars.Tab)
            For i As Integer = 0 To Math.Min(parts.Length, _cols.Count) - 1
                If parts(i).Length > 0 Then SetData(index, i, parts(i))
            Next
            Return r
        End Function

        Private Shared Function Coerce(ByVal value As Object, ByVal t As Type) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse t Is Nothing Then Return value
            If t.IsInstanceOfType(value) Then Return value
            If TypeOf value Is String AndAlso CStr(value).Trim().Length = 0 AndAlso t IsNot GetType(String) Then Return Nothing
            Try
                If TypeOf value Is String AndAlso t IsNot GetType(String) AndAlso t IsNot GetType(Boolean) AndAlso t IsNot GetType(Date) Then
                    Return Convert.ChangeType(Double.Parse(CStr(value), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture), t)
                End If
                Return Convert.ChangeType(value, t, Globalization.CultureInfo.CurrentCulture)
            Catch ex As Exception
                Return value
            End Try
        End Function

        Private Function CellDataType(ByVal row As Integer, ByVal col As Integer) As Type
            Dim cs As CellStyle = GetCellStyle(row, col)
            If cs IsNot Nothing AndAlso cs.DataType IsNot Nothing Then Return cs.DataType
            Return _cols(col).DataType
        End Function

        Private Function CellDataMap(ByVal row As Integer, ByVal col As Integer) As IDictionary
            Dim cs As CellStyle = GetCellStyle(row, col)
            If cs IsNot Nothing AndAlso cs.DataMap IsNot Nothing Then Return cs.DataMap
            Return _cols(col).DataMap
        End Function

        '---------------------------------------------------------------- styles and ranges

        Public Function GetCellRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function

        Public Function GetCellRange(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        Friend Function GetCellStyle(ByVal row As Integer, ByVal col As Integer) As CellStyle
            Dim r As Row = _rows(row)
            Dim cs As CellStyle = Nothing
            If r.Styles IsNot Nothing Then r.Styles.TryGetValue(_cols(col), cs)
            Return cs
        End Function

        Friend Sub SetRangeStyle(ByVal range As CellRange, ByVal style As CellStyle)
            For i As Integer = range.r1 To range.r2
                Dim r As Row = _rows(i)
                If r.Styles Is Nothing Then r.Styles = New Dictionary(Of Column, CellStyle)
                For j As Integer = range.c1 To range.c2
                    If style Is Nothing Then r.Styles.Remove(_cols(j)) Else r.Styles(_cols(j)) = style
                Next
            Next
            ApplyStyleChange(style, True)
        End Sub

        Friend Sub ApplyStyleChange(ByVal style As CellStyle, ByVal editors As Boolean)
            If style IsNot Nothing AndAlso style.Name IsNot Nothing Then
                ' Of the named styles, only Normal and Fixed reach the whole grid here. Others,
                ' such as Highlight or Focus, change nothing unless they are set on a range,
                ' unlike in ComponentOne.
                If String.Equals(style.Name, "Normal", StringComparison.OrdinalIgnoreCase) Then
                    If Not style.BackColor.IsEmpty Then DefaultCellStyle.BackColor = style.BackColor
                    If Not style.ForeColor.IsEmpty Then DefaultCellStyle.ForeColor = style.ForeColor
                ElseIf String.Equals(style.Name, "Fixed", StringComparison.OrdinalIgnoreCase) Then
                    EnableHeadersVisualStyles = False
                    If Not style.BackColor.IsEmpty Then ColumnHeadersDefaultCellStyle.BackColor = style.BackColor : RowHeadersDefaultCellStyle.BackColor = style.BackColor
                    If Not style.ForeColor.IsEmpty Then ColumnHeadersDefaultCellStyle.ForeColor = style.ForeColor : RowHeadersDefaultCellStyle.ForeColor = style.ForeColor
                End If
            End If
            If editors Then FixCellTypes()
            If _redraw AndAlso _syncing = 0 Then Invalidate()
        End Sub

        '---------------------------------------------------------------- current cell

        ''' <summary>The current row (grid index), or -1.</summary>
        Public Property Row() As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.RowIndex + _rows.Fixed
            End Get
            Set(ByVal value As Integer)
                [Select](value, Math.Max(Col, _cols.Fixed))
            End Set
        End Property

        ''' <summary>The current column (grid index), or -1.</summary>
        Public Property Col() As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.ColumnIndex + _cols.Fixed
            End Get
            Set(ByVal value As Integer)
                [Select](Math.Max(Row, _rows.Fixed), value)
            End Set
        End Property

        ''' <summary>Makes (row, col) the current cell; a hidden column gives the next shown one.</summary>
        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            ' While Redraw is off, the move is dropped, not held for later, so the cursor stays
            ' where it was. ComponentOne moves the cursor anyway and only delays the painting.
            If Not _redraw Then Return
            Dim r As Integer = row - _rows.Fixed
            If r < 0 OrElse r >= MyBase.Rows.Count OrElse MyBase.Columns.Count = 0 Then Return
            Dim c As Integer = Math.Max(col - _cols.Fixed, 0)
            Do While c < MyBase.Columns.Count AndAlso Not MyBase.Columns(c).Visible
                c += 1
            Loop
            If c >= MyBase.Columns.Count Then c = 0
            Do While c < MyBase.Columns.Count AndAlso Not MyBase.Columns(c).Visible
                c += 1
            Loop
            If c >= MyBase.Columns.Count Then Return
            Try
                CurrentCell = MyBase.Rows(r).Cells(c)
            Catch ex As InvalidOperationException
            End Try
        End Sub

        ''' <summary>The first data row shown at the top.</summary>
        Public Property TopRow() As Integer
            Get
                Return Math.Max(FirstDisplayedScrollingRowIndex, 0) + _rows.Fixed
            End Get
            Set(ByVal value As Integer)
                Dim r As Integer = value - _rows.Fixed
                If _redraw AndAlso r >= 0 AndAlso r < MyBase.Rows.Count Then
                    Try
                        FirstDisplayedScrollingRowIndex = r
                    Catch ex As InvalidOperationException
                    End Try
                End If
            End Set
        End Property

        '---------------------------------------------------------------- appearance and options

        ''' <summary>False holds the screen (the grid's data still changes); True shows all changes.</summary>
        Public Property Redraw() As Boolean
            Get
                Return _redraw
            End Get
            Set(ByVal value As Boolean)
                Dim wasOff As Boolean = Not _redraw
                _redraw = value
                If value AndAlso wasOff Then SyncAll()
            End Set
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return _allowEditing
            End Get
            Set(ByVal value As Boolean)
                _allowEditing = value
                MyBase.ReadOnly = Not value
                SyncAll()
            End Set
        End Property

        Public Shadows Property SelectionMode() As SelectionModeEnum
            Get
                Return _selectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                _selectionMode = value
                ' Every mode but Row becomes single-cell selection, and with MultiSelect off,
                ' ListBox cannot pick several rows as it does in ComponentOne.
                MyBase.SelectionMode = If(value = SelectionModeEnum.Row, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        Public Shadows Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                _borderStyle = value
                Select Case value
                    Case Util.BaseControls.BorderStyleEnum.None
                        MyBase.BorderStyle = Windows.Forms.BorderStyle.None
                    Case Util.BaseControls.BorderStyleEnum.Light3D
                        MyBase.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                    Case Else
                        MyBase.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                End Select
            End Set
        End Property

        ''' <summary>Manual lets the form handle DragEnter/DragDrop on the grid.</summary>
        Public Property DropMode() As DropModeEnum
            Get
                Return _dropMode
            End Get
            Set(ByVal value As DropModeEnum)
                _dropMode = value
                ' Any mode but None only lets drops in. Automatic does no dropping of its own
                ' here, unlike ComponentOne, so the form's DragEnter and DragDrop handlers must do
                ' the work.
                AllowDrop = (value <> DropModeEnum.None)
            End Set
        End Property

        Public Sub AutoSizeCols()
            ' Sizing is skipped while Redraw is off and is not redone when Redraw returns, unlike
            ' ComponentOne, which measures the columns anyway.
            If _redraw AndAlso MyBase.Columns.Count > 0 Then AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Sub

        Public Sub AutoSizeCol(ByVal col As Integer)
            Dim j As Integer = col - _cols.Fixed
            If _redraw AndAlso j >= 0 AndAlso j < MyBase.Columns.Count Then AutoResizeColumn(j, DataGridViewAutoSizeColumnMode.AllCells)
        End Sub

        '---------------------------------------------------------------- export

        ''' <summary>Writes the cells (with the header rows when flags say so) as an Excel XML workbook.</summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal sheetName As String, ByVal flags As FileFlags)
            ' The file is always an Excel XML spreadsheet whatever its extension, and flags other
            ' than IncludeFixedCells are ignored, whereas ComponentOne writes a binary .xls or an
            ' Open XML .xlsx workbook.
            Dim ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim settings As New Xml.XmlWriterSettings()
            settings.Indent = True
            Using w As Xml.XmlWriter = Xml.XmlWriter.Create(fileName, settings)
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("", "Workbook", ss)
                w.WriteAttributeString("xmlns", "ss", Nothing, ss)
                w.WriteStartElement("", "Worksheet", ss)
                w.WriteAttributeString("ss", "Name", ss, If(String.IsNullOrEmpty(sheetName), "Sheet1", sheetName))
                w.WriteStartElement("", "Table", ss)
                Dim firstRow As Integer = If((flags And FileFlags.IncludeFixedCells) <> 0, 0, _rows.Fixed)
                Dim firstCol As Integer = If((flags And FileFlags.IncludeFixedCells) <> 0, 0, _cols.Fixed)
                For i As Integer = firstRow To _rows.Count - 1
                    w.WriteStartElement("", "Row", ss)
                    For j As Integer = firstCol To _cols.Count - 1
                        If Not _cols(j).Visible Then Continue For
                        Dim v As Object = GetData(i, j)
                        Dim isNumber As Boolean = i >= _rows.Fixed AndAlso CellDataMap(i, j) Is Nothing AndAlso _
                            (TypeOf v Is Double OrElse TypeOf v Is Decimal OrElse TypeOf v Is Integer OrElse TypeOf v Is Single OrElse TypeOf v Is Long OrElse TypeOf v Is Short)
                        w.WriteStartElement("", "Cell", ss)
                        w.WriteStartElement("", "Data", ss)
                        w.WriteAttributeString("ss", "Type", ss, If(isNumber, "Number", "String"))
                        w.WriteString(If(isNumber, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), GetDataDisplay(i, j)))
                        w.WriteEndElement()
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndDocument()
            End Using
        End Sub

        '---------------------------------------------------------------- keeping the DataGridView in step

        Private Enum CellKind
            Text
            Check
            Combo
        End Enum

        Private Function KindOf(ByVal t As Type, ByVal map As IDictionary) As CellKind
            If map IsNot Nothing Then Return CellKind.Combo
            If t Is GetType(Boolean) Then Return CellKind.Check
            Return CellKind.Text
        End Function

        Private Shared Function KindOfCell(ByVal o As Object) As CellKind
            If TypeOf o Is DataGridViewComboBoxCell OrElse TypeOf o Is DataGridViewComboBoxColumn Then Return CellKind.Combo
            If TypeOf o Is DataGridViewCheckBoxCell OrElse TypeOf o Is DataGridViewCheckBoxColumn Then Return CellKind.Check
            Return CellKind.Text
        End Function

        Private Shared Function MapTexts(ByVal map As IDictionary) As Object()
            Dim texts As New List(Of Object)
            For Each de As DictionaryEntry In map
                texts.Add(If(de.Value Is Nothing, "", de.Value.ToString()))
            Next
            Return texts.ToArray()
        End Function

        Private Function NewGridColumn(ByVal c As Column) As DataGridViewColumn
            Dim gc As DataGridViewColumn
            Select Case KindOf(c.DataType, c.DataMap)
                Case CellKind.Combo
                    Dim cc As New DataGridViewComboBoxColumn()
                    cc.Items.AddRange(MapTexts(c.DataMap))
                    cc.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                    gc = cc
                Case CellKind.Check
                    gc = New DataGridViewCheckBoxColumn()
                Case Else
                    gc = New DataGridViewTextBoxColumn()
            End Select
            gc.SortMode = DataGridViewColumnSortMode.NotSortable
            gc.Tag = c
            Return gc
        End Function

        ''' <summary>Rebuilds the DataGridView's columns and rows from the grid's own.</summary>
        Friend Sub SyncAll()
            If Not _redraw OrElse _syncing > 0 OrElse _cols Is Nothing OrElse _rows Is Nothing Then Return
            _syncing += 1
            Try
                ColumnHeadersVisible = _rows.Fixed > 0
                RowHeadersVisible = _cols.Fixed > 0
                Dim shown As Integer = Math.Max(_cols.Count - _cols.Fixed, 0)
                If MyBase.Columns.Count > 0 AndAlso MyBase.Rows.Count > 0 AndAlso IsCurrentCellInEditMode Then EndEdit()
                Do While MyBase.Columns.Count > shown
                    MyBase.Columns.RemoveAt(MyBase.Columns.Count - 1)
                Loop
                For j As Integer = 0 To shown - 1
                    Dim c As Column = _cols(j + _cols.Fixed)
                    If j >= MyBase.Columns.Count Then
                        MyBase.Columns.Add(NewGridColumn(c))
                    ElseIf MyBase.Columns(j).Tag IsNot c OrElse KindOfCell(MyBase.Columns(j)) <> KindOf(c.DataType, c.DataMap) Then
                        MyBase.Columns.RemoveAt(j)
                        MyBase.Columns.Insert(j, NewGridColumn(c))
                    End If
                    ApplyColumn(MyBase.Columns(j), c)
                Next
            Finally
                _syncing -= 1
            End Try
            SyncRows()
        End Sub

        Private Sub ApplyColumn(ByVal gc As DataGridViewColumn, ByVal c As Column)
            gc.HeaderText = c.Caption
            gc.Visible = c.Visible
            gc.ReadOnly = Not c.AllowEditing
            If TypeOf gc Is DataGridViewComboBoxColumn Then
                Dim cc As DataGridViewComboBoxColumn = DirectCast(gc, DataGridViewComboBoxColumn)
                Dim texts() As Object = MapTexts(c.DataMap)
                Dim same As Boolean = cc.Items.Count = texts.Length
                For i As Integer = 0 To texts.Length - 1
                    If same AndAlso Not Object.Equals(cc.Items(i), texts(i)) Then same = False
                Next
                If Not same Then
                    cc.Items.Clear()
                    cc.Items.AddRange(texts)
                End If
            End If
            ' Of the column alignments, only CenterCenter is honoured here. Any other value leaves
            ' the DataGridView's default, unlike ComponentOne, which applies each TextAlignEnum
            ' value.
            gc.DefaultCellStyle.Alignment = If(c.TextAlign = TextAlignEnum.CenterCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.NotSet)
        End Sub

        ''' <summary>Brings one column's header, visibility and editor up to date.</summary>
        Friend Sub SyncColumn(ByVal c As Column, ByVal editors As Boolean)
            If Not _redraw OrElse _syncing > 0 Then Return
            Dim j As Integer = _cols.List.IndexOf(c) - _cols.Fixed
            If j < 0 OrElse j >= MyBase.Columns.Count Then Return
            If editors Then
                SyncAll()
            Else
                ApplyColumn(MyBase.Columns(j), c)
                InvalidateColumn(j)
            End If
        End Sub

        ''' <summary>Makes the DataGridView show one row per data row and gives cells their editors.</summary>
        Friend Sub SyncRows()
            If Not _redraw OrElse _syncing > 0 Then Return
            _syncing += 1
            Try
                Dim shown As Integer = Math.Max(_rows.Count - _rows.Fixed, 0)
                If MyBase.Columns.Count = 0 Then
                    shown = 0
                ElseIf MyBase.RowCount <> shown Then
                    If IsCurrentCellInEditMode Then CancelEdit() : EndEdit()
                    ' The current cell stays where it was (or on the last row) when rows come and go.
                    Dim current As Point = CurrentCellAddress
                    MyBase.RowCount = shown
                    If current.Y >= 0 AndAlso shown > 0 AndAlso current.X < MyBase.Columns.Count AndAlso MyBase.Columns(current.X).Visible Then
                        CurrentCell = MyBase.Rows(Math.Min(current.Y, shown - 1)).Cells(current.X)
                    End If
                End If
                For i As Integer = 0 To shown - 1
                    MyBase.Rows(i).Height = _rows.DefaultSize
                Next
            Finally
                _syncing -= 1
            End Try
            FixCellTypes()
            Invalidate()
        End Sub

        ''' <summary>Gives each shown cell the editor its style asks for (list, check box or text).</summary>
        Private Sub FixCellTypes()
            If Not _redraw OrElse MyBase.Columns.Count = 0 Then Return
            _syncing += 1
            Try
                For i As Integer = 0 To Math.Min(MyBase.Rows.Count, _rows.Count - _rows.Fixed) - 1
                    Dim r As Row = _rows(i + _rows.Fixed)
                    For j As Integer = 0 To MyBase.Columns.Count - 1
                        Dim c As Column = _cols(j + _cols.Fixed)
                        Dim cs As CellStyle = Nothing
                        If r.Styles IsNot Nothing Then r.Styles.TryGetValue(c, cs)
                        Dim cell As DataGridViewCell = MyBase.Rows(i).Cells(j)
                        If cs Is Nothing OrElse (cs.DataMap Is Nothing AndAlso cs.DataType Is Nothing) Then
                            If KindOfCell(cell) <> KindOfCell(MyBase.Columns(j)) Then
                                MyBase.Rows(i).Cells(j) = DirectCast(MyBase.Columns(j).CellTemplate.Clone(), DataGridViewCell)
                            End If
                            Continue For
                        End If
                        Dim map As IDictionary = If(cs.DataMap, c.DataMap)
                        Dim kind As CellKind = KindOf(If(cs.DataType, c.DataType), map)
                        If kind = CellKind.Combo Then
                            Dim cc As DataGridViewComboBoxCell = TryCast(cell, DataGridViewComboBoxCell)
                            If cc Is Nothing Then
                                cc = New DataGridViewComboBoxCell()
                                cc.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                                MyBase.Rows(i).Cells(j) = cc
                            End If
                            cc.Items.Clear()
                            cc.Items.AddRange(MapTexts(map))
                        ElseIf kind <> KindOfCell(cell) Then
                            If kind = CellKind.Check Then
                                MyBase.Rows(i).Cells(j) = New DataGridViewCheckBoxCell()
                            Else
                                MyBase.Rows(i).Cells(j) = New DataGridViewTextBoxCell()
                            End If
                        End If
                    Next
                Next
            Finally
                _syncing -= 1
            End Try
        End Sub

        Private Sub RefreshCell(ByVal row As Integer, ByVal col As Integer)
            If Not _redraw OrElse _syncing > 0 Then Return
            Dim i As Integer = row - _rows.Fixed
            Dim j As Integer = col - _cols.Fixed
            If i >= 0 AndAlso i < MyBase.Rows.Count AndAlso j >= 0 AndAlso j < MyBase.Columns.Count Then InvalidateCell(j, i)
        End Sub

        '---------------------------------------------------------------- DataGridView events

        Protected Overrides Sub OnCellValueNeeded(ByVal e As DataGridViewCellValueEventArgs)
            Dim row As Integer = e.RowIndex + _rows.Fixed
            Dim col As Integer = e.ColumnIndex + _cols.Fixed
            If row >= _rows.Count OrElse col >= _cols.Count Then Return
            If TypeOf MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewCheckBoxCell Then
                Dim v As Object = GetData(row, col)
                Dim b As Boolean = False
                If v IsNot Nothing AndAlso Not TypeOf v Is DBNull Then
                    Try
                        b = CBool(v)
                    Catch ex As InvalidCastException
                    End Try
                End If
                e.Value = b
            Else
                e.Value = GetDataDisplay(row, col)
            End If
        End Sub

        Protected Overrides Sub OnCellValuePushed(ByVal e As DataGridViewCellValueEventArgs)
            Dim row As Integer = e.RowIndex + _rows.Fixed
            Dim col As Integer = e.ColumnIndex + _cols.Fixed
            If row >= _rows.Count OrElse col >= _cols.Count Then Return
            Dim v As Object = e.Value
            Dim map As IDictionary = CellDataMap(row, col)
            If map IsNot Nothing AndAlso v IsNot Nothing Then
                For Each de As DictionaryEntry In map
                    If de.Value IsNot Nothing AndAlso de.Value.ToString() = v.ToString() Then
                        v = de.Key
                        Exit For
                    End If
                Next
            ElseIf TypeOf v Is String Then
                Dim t As Type = CellDataType(row, col)
                Dim coerced As Object = Coerce(v, t)
                ' Text that does not read as the column's type leaves the cell as it was.
                If t IsNot Nothing AndAlso t IsNot GetType(String) AndAlso coerced IsNot Nothing AndAlso Not t.IsInstanceOfType(coerced) Then Return
                v = coerced
            End If
            SetData(row, col, v)
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            ' BeforeEdit fires here only when an edit really starts. ComponentOne also raises it
            ' as the cursor enters a cell, to decide whether to paint a drop-down button.
            Dim args As New RowColEventArgs(e.RowIndex + _rows.Fixed, e.ColumnIndex + _cols.Fixed)
            If Not _allowEditing Then args.Cancel = True
            If Not args.Cancel Then RaiseEvent BeforeEdit(Me, args)
            e.Cancel = args.Cancel
            MyBase.OnCellBeginEdit(e)
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            If _syncing > 0 Then Return
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex + _rows.Fixed, e.ColumnIndex + _cols.Fixed))
        End Sub

        Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            ' A check box or a list choice is the whole edit: store it at once.
            If IsCurrentCellDirty AndAlso (TypeOf CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf CurrentCell Is DataGridViewComboBoxCell) Then
                CommitEdit(DataGridViewDataErrorContexts.Commit)
                If TypeOf CurrentCell Is DataGridViewCheckBoxCell Then EndEdit()
            End If
        End Sub

        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            ' A value missing from a list shows as its text; no dialog.
            e.ThrowException = False
        End Sub

        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim row As Integer = e.RowIndex + _rows.Fixed
            Dim col As Integer = e.ColumnIndex + _cols.Fixed
            If row >= _rows.Count OrElse col >= _cols.Count Then Return
            ' Only the back and fore colours of a cell style are drawn here, while ComponentOne
            ' also applies the style's font, alignment and format.
            Dim cs As CellStyle = GetCellStyle(row, col)
            If cs Is Nothing Then Return
            If Not cs.BackColor.IsEmpty Then e.CellStyle.BackColor = cs.BackColor
            If Not cs.ForeColor.IsEmpty Then e.CellStyle.ForeColor = cs.ForeColor
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            ' Tab reaches KeyDown, so the form can act on it (and suppress it) before the grid moves.
            If (keyData And Keys.KeyCode) = Keys.Tab Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function

    End Class

End Namespace
