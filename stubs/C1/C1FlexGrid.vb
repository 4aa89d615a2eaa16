' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid), drawn by a DataGridView.
Namespace C1.Win.C1FlexGrid

    Public Enum AllowResizingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
        MultiColumn
    End Enum

    Public Enum FocusRectEnum
        None
        Light
        Heavy
        Solid
        Raised
        Inset
    End Enum

    Public Enum KeyActionEnum
        None
        MoveDown
        MoveAcross
        MoveAcrossOut
        CycleAcross
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Cell
        CellRange
        Row
        RowRange
        Column
        ColumnRange
        ListBox
    End Enum

    <Flags()> Public Enum TreeStyleFlags
        None = 0
        Lines = 1
        Symbols = 2
        ButtonBar = 4
        Leaf = 8
        Simple = 3
        Complete = 7
    End Enum

    ''' <summary>
    ''' Column and Style are only stored here, and this stub draws no outline tree, whereas
    ''' C1FlexGrid draws tree lines and expand symbols in the column named by Tree.Column.
    ''' </summary>
    Public Class GridTree
        Public Property Column As Integer = -1
        Public Property Style As TreeStyleFlags = TreeStyleFlags.Complete
    End Class

    ''' <summary>
    ''' The grid: row 0 is the fixed header row (its cells are the column captions), rows 1 to
    ''' Rows.Count - 1 hold the data.
    ''' </summary>
    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly Dgv As New DataGridView
        Private _allowEditing As Boolean = True
        Private _allowResizing As AllowResizingEnum = AllowResizingEnum.Columns
        Private _allowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        Private _extendLastCol As Boolean
        Private _selectionMode As SelectionModeEnum = SelectionModeEnum.Default
        Private _redraw As Boolean = True
        Private _columnInfo As String = ""
        Friend ReadOnly _natural As New Dictionary(Of DataGridViewColumn, Integer)

        Public Event SelChange As EventHandler

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Tree As New GridTree
        ''' <summary>
        ''' FocusRect, KeyActionEnter and StyleInfo are only stored and change nothing in this stub,
        ''' whereas C1FlexGrid uses them for its focus rectangle, its Enter key behaviour and its
        ''' cell styles.
        ''' </summary>
        Public Property FocusRect As FocusRectEnum = FocusRectEnum.Light
        Public Property KeyActionEnter As KeyActionEnum = KeyActionEnum.MoveDown
        Public Property StyleInfo As String = ""

        Public Sub New()
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            With Dgv
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .BackgroundColor = SystemColors.Window
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .AllowUserToResizeRows = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            End With
            ' Like the real grid, no SelChange for the cell the grid picks by itself when it is created.
            AddHandler Dgv.CurrentCellChanged, Sub(s, e) If _selecting OrElse Dgv.ContainsFocus Then RaiseEvent SelChange(Me, EventArgs.Empty)
            AddHandler Dgv.CellDoubleClick, Sub(s As Object, e As DataGridViewCellEventArgs) If e.RowIndex >= 0 Then OnDoubleClick(EventArgs.Empty)
            AddHandler Dgv.CurrentCellDirtyStateChanged, Sub(s, e) If Dgv.IsCurrentCellDirty Then Dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
            AddHandler Dgv.Resize, Sub(s, e) UpdateLastCol()
            AddHandler Dgv.DataError, Sub(s As Object, e As DataGridViewDataErrorEventArgs) e.ThrowException = False
            Controls.Add(Dgv)
            Size = New Size(240, 150)
        End Sub

        ''' <summary>A cell's value; row 0 gives the column caption.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                If row = 0 Then Return Cols(col).Caption
                Return Dgv.Rows(row - 1).Cells(col).Value
            End Get
            Set(ByVal value As Object)
                If row = 0 Then
                    Cols(col).Caption = CStr(value)
                Else
                    Dgv.Rows(row - 1).Cells(col).Value = Cols(col).Coerce(value)
                End If
            End Set
        End Property

        Private _selecting As Boolean

        ''' <summary>The selected row (0 when none).</summary>
        Public ReadOnly Property RowSel As Integer
            Get
                Return If(Dgv.CurrentCell Is Nothing, 0, Dgv.CurrentCell.RowIndex + 1)
            End Get
        End Property

        ''' <summary>Selects a cell (the first visible one of the row from col on); row 0 clears the selection.</summary>
        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            If row < 1 OrElse row > Dgv.Rows.Count OrElse Not Dgv.Rows(row - 1).Visible Then
                If Dgv.CurrentCell IsNot Nothing Then Dgv.CurrentCell = Nothing
                Return
            End If
            Dim c As DataGridViewColumn = Nothing
            If col >= 0 AndAlso col < Dgv.Columns.Count AndAlso Dgv.Columns(col).Visible Then
                c = Dgv.Columns(col)
            Else
                c = Dgv.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(x) x.Visible)
            End If
            If c Is Nothing Then Return
            _selecting = True
            Dgv.CurrentCell = Dgv.Rows(row - 1).Cells(c.Index)
            _selecting = False
        End Sub

        Public Property AllowEditing As Boolean
            Get
                Return _allowEditing
            End Get
            Set(ByVal value As Boolean)
                _allowEditing = value
                Dgv.ReadOnly = Not value
                If value Then
                    For Each c As Column In Cols
                        c.AllowEditing = c.AllowEditing
                    Next
                End If
            End Set
        End Property

        Public Property AllowResizing As AllowResizingEnum
            Get
                Return _allowResizing
            End Get
            Set(ByVal value As AllowResizingEnum)
                _allowResizing = value
                Dgv.AllowUserToResizeColumns = value = AllowResizingEnum.Columns OrElse value = AllowResizingEnum.Both
                Dgv.AllowUserToResizeRows = value = AllowResizingEnum.Rows OrElse value = AllowResizingEnum.Both
            End Set
        End Property

        Public Property AllowSorting As AllowSortingEnum
            Get
                Return _allowSorting
            End Get
            Set(ByVal value As AllowSortingEnum)
                _allowSorting = value
                For Each c As DataGridViewColumn In Dgv.Columns
                    c.SortMode = SortModeOf()
                Next
            End Set
        End Property

        Friend Function SortModeOf() As DataGridViewColumnSortMode
            Return If(_allowSorting = AllowSortingEnum.None, DataGridViewColumnSortMode.NotSortable, DataGridViewColumnSortMode.Automatic)
        End Function

        ''' <summary>The last visible column fills the width left.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(ByVal value As Boolean)
                _extendLastCol = value
                UpdateLastCol()
            End Set
        End Property

        ' Widens the last visible column up to the grid's right edge.
        Friend Sub UpdateLastCol()
            Dim last As DataGridViewColumn = Dgv.Columns.Cast(Of DataGridViewColumn).LastOrDefault(Function(x) x.Visible)
            If Not _extendLastCol OrElse last Is Nothing Then Return
            Dim others As Integer = 0
            For Each c As DataGridViewColumn In Dgv.Columns
                If c Is last OrElse Not c.Visible Then Continue For
                If _natural.ContainsKey(c) Then c.Width = _natural(c)
                others += c.Width
            Next
            Dim natural As Integer = 0
            If Not _natural.TryGetValue(last, natural) Then natural = last.Width
            Dim scroll As Integer = If(Dgv.DisplayedRowCount(False) < Dgv.Rows.GetRowCount(DataGridViewElementStates.Visible), SystemInformation.VerticalScrollBarWidth, 0)
            last.Width = Math.Max(natural, Dgv.ClientSize.Width - others - scroll - 3)
        End Sub

        Public Property SelectionMode As SelectionModeEnum
            Get
                Return _selectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                _selectionMode = value
                Select Case value
                    ' Row, RowRange and ListBox all become full-row selection of one single row,
                    ' because MultiSelect stays False, whereas C1FlexGrid's RowRange and ListBox
                    ' modes let the user select several rows.
                    Case SelectionModeEnum.Row, SelectionModeEnum.RowRange, SelectionModeEnum.ListBox
                        Dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    Case Else
                        Dgv.SelectionMode = DataGridViewSelectionMode.CellSelect
                End Select
            End Set
        End Property

        ''' <summary>False while many cells are filled; True repaints.</summary>
        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(ByVal value As Boolean)
                ' Setting False only stores the flag, and the inner grid keeps repainting, whereas
                ' C1FlexGrid suspends painting until Redraw is set back to True.
                _redraw = value
                If value Then Dgv.Invalidate()
            End Set
        End Property

        ''' <summary>Sizes each column to its contents (the last one may extend further, see ExtendLastCol).</summary>
        Public Sub AutoSizeCols()
            For Each c As DataGridViewColumn In Dgv.Columns
                If Not c.Visible Then Continue For
                Dim w As Integer = TextRenderer.MeasureText(c.HeaderText, Dgv.ColumnHeadersDefaultCellStyle.Font).Width + 12
                If TypeOf c Is DataGridViewCheckBoxColumn Then w = Math.Max(w, 24)
                For Each r As DataGridViewRow In Dgv.Rows
                    Dim v As Object = r.Cells(c.Index).Value
                    If v Is Nothing OrElse TypeOf c Is DataGridViewCheckBoxColumn Then Continue For
                    Dim t As String = If(TypeOf v Is IFormattable, CType(v, IFormattable).ToString(c.DefaultCellStyle.Format, Nothing), v.ToString)
                    w = Math.Max(w, TextRenderer.MeasureText(t, Dgv.Font).Width + 8)
                Next
                c.Width = w
                _natural(c) = w
            Next
            UpdateLastCol()
        End Sub

        ''' <summary>
        ''' The designer's column string: "count,fixed,...,defaultWidth,Columns:i{Caption:"..";Width:n;Visible:False;
        ''' Style:"DataType:System.Int32;TextAlign:RightCenter;";}TAB..."
        ''' </summary>
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(ByVal value As String)
                _columnInfo = If(value, "")
                Dim head() As String = _columnInfo.Split(New String() {"Columns:"}, StringSplitOptions.None)
                Dim nums() As String = head(0).Split(","c)
                Dim n, w As Integer
                If Not Integer.TryParse(nums(0), n) Then Return
                Cols.Count = n
                If nums.Length > 5 AndAlso Integer.TryParse(nums(5), w) AndAlso w > 0 Then
                    For Each c As Column In Cols
                        c.Width = w
                    Next
                End If
                If head.Length < 2 Then Return
                For Each entry As String In head(1).Split(ControlChars.Tab)
                    Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(entry, "^(\d+)\{(.*)\}$")
                    If Not m.Success OrElse CInt(m.Groups(1).Value) >= n Then Continue For
                    Dim col As Column = Cols(CInt(m.Groups(1).Value))
                    For Each p As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(m.Groups(2).Value, "(\w+):(""[^""]*""|[^;]*);")
                        Dim v As String = p.Groups(2).Value.Trim(""""c)
                        ' Only Caption, Name, Width, Visible and the DataType inside Style are
                        ' applied, and other style entries such as TextAlign are skipped, whereas
                        ' C1FlexGrid applies the whole style string.
                        Select Case p.Groups(1).Value
                            Case "Caption" : col.Caption = v
                            Case "Name" : col.Name = v
                            Case "Width" : col.Width = CInt(v)
                            Case "Visible" : col.Visible = CBool(v)
                            Case "Style"
                                Dim dt As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(v, "DataType:([\w\.]+)")
                                If dt.Success AndAlso Type.GetType(dt.Groups(1).Value) IsNot Nothing Then col.DataType = Type.GetType(dt.Groups(1).Value)
                        End Select
                    Next
                Next
                UpdateLastCol()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly _g As C1FlexGrid

        Friend Sub New(ByVal g As C1FlexGrid)
            _g = g
        End Sub

        ''' <summary>Rows with the header row; setting it adds empty rows or drops the last ones.</summary>
        Public Property Count As Integer
            Get
                Return _g.Dgv.Rows.Count + 1
            End Get
            Set(ByVal value As Integer)
                Dim n As Integer = Math.Max(0, value - 1)
                If n < _g.Dgv.Rows.Count Then _g.Dgv.CurrentCell = Nothing
                If n = 0 Then _g.Dgv.Rows.Clear()
                While _g.Dgv.Rows.Count > n
                    _g.Dgv.Rows.RemoveAt(_g.Dgv.Rows.Count - 1)
                End While
                ' With no columns yet, no data row is added and Count stays 1, whereas C1FlexGrid
                ' keeps the row count it is given even before it has columns.
                If _g.Dgv.Rows.Count < n AndAlso _g.Dgv.Columns.Count > 0 Then _g.Dgv.Rows.Add(n - _g.Dgv.Rows.Count)
            End Set
        End Property

        ''' <summary>Row height.</summary>
        Public Property DefaultSize As Integer
            Get
                Return _g.Dgv.RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                ' Not below what the font needs here (the designers' sizes are for their fonts).
                value = Math.Max(value, _g.Dgv.Font.Height + 8)
                _g.Dgv.RowTemplate.Height = value
                For Each r As DataGridViewRow In _g.Dgv.Rows
                    r.Height = value
                Next
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return New Row(_g, index)
            End Get
        End Property

        ''' <summary>Adds an empty row at the end.</summary>
        Public Function Add() As Row
            Return New Row(_g, _g.Dgv.Rows.Add() + 1)
        End Function
    End Class

    Public Class Row
        Private ReadOnly _g As C1FlexGrid

        Friend Sub New(ByVal g As C1FlexGrid, ByVal index As Integer)
            _g = g
            Me.Index = index
        End Sub

        Public ReadOnly Property Index As Integer

        Default Public Property Item(ByVal col As Integer) As Object
            Get
                Return _g.Item(Index, col)
            End Get
            Set(ByVal value As Object)
                _g.Item(Index, col) = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                If Index = 0 Then Return _g.Dgv.ColumnHeadersVisible
                Return _g.Dgv.Rows(Index - 1).Visible
            End Get
            Set(ByVal value As Boolean)
                If Index = 0 Then
                    _g.Dgv.ColumnHeadersVisible = value
                Else
                    Dim r As DataGridViewRow = _g.Dgv.Rows(Index - 1)
                    If Not value AndAlso _g.Dgv.CurrentCell IsNot Nothing AndAlso _g.Dgv.CurrentCell.RowIndex = r.Index Then _g.Dgv.CurrentCell = Nothing
                    r.Visible = value
                End If
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Implements IEnumerable

        Private ReadOnly _g As C1FlexGrid

        Friend Sub New(ByVal g As C1FlexGrid)
            _g = g
        End Sub

        ''' <summary>Number of columns; setting it adds text columns or drops the last ones.</summary>
        Public Property Count As Integer
            Get
                Return _g.Dgv.Columns.Count
            End Get
            Set(ByVal value As Integer)
                While _g.Dgv.Columns.Count > Math.Max(0, value)
                    _g.Dgv.Columns.RemoveAt(_g.Dgv.Columns.Count - 1)
                End While
                While _g.Dgv.Columns.Count < value
                    _g.Dgv.Columns.Add(Column.NewDgvColumn(Nothing, _g))
                End While
                _g.UpdateLastCol()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return New Column(_g, index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator
        End Function
    End Class

    Public Class Column
        Private ReadOnly _g As C1FlexGrid

        Friend Sub New(ByVal g As C1FlexGrid, ByVal index As Integer)
            _g = g
            Me.Index = index
        End Sub

        Public ReadOnly Property Index As Integer

        Private ReadOnly Property C As DataGridViewColumn
            Get
                Return _g.Dgv.Columns(Index)
            End Get
        End Property

        Public Property Caption As String
            Get
                Return C.HeaderText
            End Get
            Set(ByVal value As String)
                C.HeaderText = value
            End Set
        End Property

        Public Property Name As String
            Get
                Return C.Name
            End Get
            Set(ByVal value As String)
                C.Name = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return C.Visible
            End Get
            Set(ByVal value As Boolean)
                If Not value AndAlso _g.Dgv.CurrentCell IsNot Nothing AndAlso _g.Dgv.CurrentCell.ColumnIndex = Index Then _g.Dgv.CurrentCell = Nothing
                C.Visible = value
                _g.UpdateLastCol()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return C.Width
            End Get
            Set(ByVal value As Integer)
                C.Width = value
                _g._natural(C) = value
                _g.UpdateLastCol()
            End Set
        End Property

        ''' <summary>.NET format string of the cells ("d", "g", "N2"...).</summary>
        Public Property Format As String
            Get
                Return C.DefaultCellStyle.Format
            End Get
            Set(ByVal value As String)
                C.DefaultCellStyle.Format = value
            End Set
        End Property

        ''' <summary>Editable column (when the grid allows editing).</summary>
        Public Property AllowEditing As Boolean
            Get
                Return C.Tag Is Nothing
            End Get
            Set(ByVal value As Boolean)
                C.Tag = If(value, Nothing, "ro")
                If _g.AllowEditing Then C.ReadOnly = Not value
            End Set
        End Property

        ''' <summary>Type of the values; Boolean makes a check box column, numbers are right-aligned.</summary>
        Public Property DataType As Type
            Get
                Return C.ValueType
            End Get
            Set(ByVal value As Type)
                Dim old As DataGridViewColumn = C
                If (value Is GetType(Boolean)) <> (TypeOf old Is DataGridViewCheckBoxColumn) Then
                    Dim nc As DataGridViewColumn = Column.NewDgvColumn(value, _g)
                    nc.HeaderText = old.HeaderText
                    nc.Name = old.Name
                    nc.Width = old.Width
                    nc.Visible = old.Visible
                    nc.Tag = old.Tag
                    nc.DefaultCellStyle = old.DefaultCellStyle.Clone
                    _g.Dgv.Columns.RemoveAt(Index)
                    _g.Dgv.Columns.Insert(Index, nc)
                    AllowEditing = nc.Tag Is Nothing
                End If
                C.ValueType = value
                If value IsNot Nothing AndAlso (value.IsPrimitive OrElse value Is GetType(Decimal)) AndAlso value IsNot GetType(Boolean) Then
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                _g.UpdateLastCol()
            End Set
        End Property

        Friend Shared Function NewDgvColumn(ByVal type As Type, ByVal g As C1FlexGrid) As DataGridViewColumn
            Dim nc As DataGridViewColumn
            If type Is GetType(Boolean) Then nc = New DataGridViewCheckBoxColumn Else nc = New DataGridViewTextBoxColumn
            nc.SortMode = g.SortModeOf()
            nc.ReadOnly = Not g.AllowEditing
            Return nc
        End Function

        ' A value set in a cell takes the column's type when it converts.
        Friend Function Coerce(ByVal value As Object) As Object
            Dim t As Type = C.ValueType
            If value Is Nothing OrElse value Is DBNull.Value OrElse t Is Nothing OrElse t.IsInstanceOfType(value) Then Return value
            Try
                Return Convert.ChangeType(value, t, Globalization.CultureInfo.CurrentCulture)
            Catch ex As Exception
                Return value
            End Try
        End Function
    End Class
End Namespace
