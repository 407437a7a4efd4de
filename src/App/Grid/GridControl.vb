' A custom-painted WinForms grid that keeps a list of Row objects, each holding an array of Cell
' objects, beside a ColumnCollection that holds widths, column types and format strings. Leading
' rows and columns can be frozen; they are built from LabelCell and drawn over the scrolled body,
' whose first row and column come from the scroll bars' Value. Setting ColumnCount, RowCount or
' the frozen counts rebuilds every row through RebuildLayout, and UpdateScrollBars then works out
' how far each bar may go. Mouse input goes through HitTest and HitTestBorder to select cells,
' raise events or start a resize drag, and typed keys open the TEdit box that Paint has placed
' over the current cell. The _updating flag holds back repaints while bulk changes run.
Option Explicit On

Imports System.ComponentModel
Imports Localization

Namespace App.Grid
    <System.Drawing.ToolboxBitmap(GetType(GridControl))> _
    Friend Class GridControl

        ''' <summary>
        ''' The data area starts this many pixels in from the control's edge. Painting, hit testing
        ''' and TEdit placement all offset by it.
        ''' </summary>
        Private Const BorderSize As Integer = 4
        ''' <summary>
        ''' Column objects in display order, indexed 0 to _lastColumn; RebuildLayout(True) replaces
        ''' all of them with fresh 50-pixel Text columns.
        ''' </summary>
        Private _columns As New ColumnCollection
        ''' <summary>
        ''' Row objects in display order. SortByColumn reorders the entries after the frozen rows in
        ''' place, so a row's index is its current position, not a fixed identity.
        ''' </summary>
        Private _rows As New ArrayList
        ''' <summary>
        ''' Counts are stored as last indexes throughout: -1 means empty, and ColumnCount returns
        ''' this plus one. For example, ColumnCount = 3 stores 2.
        ''' </summary>
        Private _lastColumn As Integer = -1
        Private _lastRow As Integer = -1
        ''' <summary>
        ''' -1 means no frozen columns. Cells in columns at or below this index are created as
        ''' LabelCell and are drawn in the fixed left band.
        ''' </summary>
        Private _lastFrozenColumn As Integer = -1
        Private _lastFrozenRow As Integer = -1
        ''' <summary>
        ''' Passed by reference to every new cell. Cell setters clone before they change anything,
        ''' but DefaultBackColor, ForeColor and Font write straight into this instance, so every
        ''' cell still holding it follows those changes.
        ''' </summary>
        Private _defaultStyle As New CellStyle
        ''' <summary>
        ''' CreateDesignRow puts this one instance into every body slot of every design-time row, so
        ''' the designer preview allocates no per-cell text objects.
        ''' </summary>
        Private _sharedTextCell As New TextCell(_defaultStyle, Me)
        ''' <summary>
        ''' When False, InvalidateIfEnabled and UpdateScrollAndInvalidate do nothing; Redraw and the
        ''' ScrollBars setter still repaint.
        ''' </summary>
        Private _repaintEnabled As Boolean = True
        ''' <summary>
        ''' True while Paint, RebuildLayout, ApplyColumnType or SortByColumn runs, so that the
        ''' invalidation calls made by the cell and row setters they touch queue no repaint until
        ''' the whole operation is done.
        ''' </summary>
        Private _updating As Boolean = False
        ''' <summary>
        ''' Absolute indexes into _columns (X) and _rows (Y), not screen positions; Paint compares
        ''' them against the loop indexes to place TEdit and choose the highlight.
        ''' </summary>
        Private _currentCell As Point = New Point(0, 0)
        ''' <summary>
        ''' Row highlights the current row, Column the current column, Cell only the
        ''' current cell (see Paint).
        ''' </summary>
        Private _selectionMode As GridSelectionMode = GridSelectionMode.Cell
        ''' <summary>
        ''' Used as bit flags: Cell.DrawCell draws a top line when the Horizontal bit is set and a
        ''' left line when the Vertical bit is set.
        ''' </summary>
        Private _gridLines As GridLines = GridLines.Both
        Friend _gridColor As Color = Color.Gray
        Private _scrollBars As GridScrollBars = GridScrollBars.Both
        Private _allowEditing As Boolean = False
        ''' <summary>
        ''' These Friend fields are read directly by Cell.DrawCell when it paints a selected cell;
        ''' the matching properties only store the value and repaint.
        ''' </summary>
        Friend _selectionPalette As SelectionColors = SelectionColors.Inverted
        Friend _selectedTextColor As Color = Color.White
        Friend _selectedBackColor As Color = Color.Black
        ''' <summary>
        ''' LabelCell copies these two colours into its own style only when it is constructed, so
        ''' changing them recolours only label cells that are created later, for example by a
        ''' rebuild.
        ''' </summary>
        Friend _labelTextColor As Color = Color.Black
        Friend _labelBackColor As Color = Color.LightGray
        Private _allowResize As Boolean = False
        ''' <summary>
        ''' Holds the column or row index being resized and the pointer offset recorded when the
        ''' drag started; one instance is reused for every drag.
        ''' </summary>
        Private _dragState As New DragState
        ''' <summary>
        ''' Last column and row index that the most recent Paint body pass reached.
        ''' ScrollToCurrentCell reads it and advances it while it searches for a scroll position.
        ''' </summary>
        Private _lastVisibleCell As New Point
        ''' <summary>
        ''' The cell reported to SelectionChanged, which receives the cell that was current before
        ''' the change. It starts at (0,0).
        ''' </summary>
        Private _previousCell As Point

        ''' <summary>
        ''' Every handler takes the row index before the column index. Scrolled reports the two
        ''' scroll bar values, and the click events add the CellArea worked out by CreateHitResult.
        ''' </summary>
        Public Event Scrolled As ScrolledHandler
        Public Event CellClicked As CellClickHandler
        Public Event CellDoubleClicked As CellDoubleClickHandler
        Public Event SelectionChanged As SelectionChangedHandler

        Public Sub New()
            InitializeComponent()
            ' All drawing happens in Paint on an off-screen buffer with no separate background
            ' erase, so the border and cells repaint without flicker.
            Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
            ' TEdit_KeyPress has no Handles clause, so this AddHandler is its only connection;
            ' Enter and Escape in the edit box depend on it.
            AddHandler TEdit.KeyPress, AddressOf TEdit_KeyPress
        End Sub

        ''' <summary>
        ''' Draws a 3D frame, clips to its inside and paints the cells in four passes: the scrolled
        ''' body, then the frozen rows, then the frozen columns, then their corner. Each later pass
        ''' paints over the earlier ones at the same positions, so frozen cells cover the top and
        ''' left scrolled cells. For example, with one frozen row and VScrollBar.Value = 5, row 5 is
        ''' drawn at the top and then covered by row 0. With Value 0, the frozen cells simply
        ''' repaint themselves.
        ''' </summary>
        Private Sub GridControl_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
            Dim cellPos As Point
            Dim cellSize As Point
            Dim frozenColumns, frozenRows As Integer
            Dim pen As New Pen(Color.DarkGray)
            ' Set for the whole paint so that any InvalidateIfEnabled call reached while drawing
            ' cannot queue another paint.
            _updating = True
            Dim g As Graphics = e.Graphics
            ' The outer dark grey rectangle, two darker lines at the top and left and two light
            ' lines at the right and bottom form a three-pixel sunken frame.
            g.DrawRectangle(pen, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            pen.Color = Color.FromArgb(64, 64, 64)
            g.DrawLine(pen, 1, 1, Me.Width - 2, 1)
            g.DrawLine(pen, 1, 1, 1, Me.Height - 2)
            g.DrawLine(pen, 2, 2, Me.Width - 2, 2)
            g.DrawLine(pen, 2, 2, 2, Me.Height - 2)
            pen.Color = Color.FromArgb(240, 240, 240)
            g.DrawLine(pen, Me.Width - 2, 2, Me.Width - 2, Me.Height - 2)
            g.DrawLine(pen, Me.Width - 2, Me.Height - 2, 2, Me.Height - 2)
            g.DrawLine(pen, Me.Width - 3, 3, Me.Width - 3, Me.Height - 3)
            g.DrawLine(pen, Me.Width - 3, Me.Height - 3, 3, Me.Height - 3)
            ' The clip keeps everything inside the frame. Cells start BorderSize pixels in, so
            ' they lie inside this region, and cells that run past the right or bottom edge are
            ' cut off here.
            g.Clip = New Region(New Rectangle(3, 3, Me.Width - 6, Me.Height - 6))
            ' Only the frame pen is freed here; each DrawCell call creates and disposes its own
            ' pens and brushes.
            pen.Dispose()

            ' cellPos starts at (0,0) as a default structure. The edge tests run before a cell is
            ' drawn, so the row or column that starts at or before the edge is still painted and
            ' the clip cuts it off.
            For rowIndex As Integer = VScrollBar.Value To _lastRow
                cellSize.Y = DirectCast(_rows(rowIndex), Row).GetHeight()
                If cellPos.Y > Me.Height Then Exit For
                cellPos.X = 0
                For columnIndex As Integer = HScrollBar.Value To _lastColumn
                    cellSize.X = _columns.GetAt(columnIndex).GetWidth()
                    If cellPos.X > Me.Width Then Exit For
                    ' TEdit is moved wherever the current cell is drawn, inset by one pixel and
                    ' shifted by BorderSize. For example, a 50x20 cell at data position (100,40)
                    ' puts TEdit at Left 105 and Top 45, sized 48x18.
                    If _currentCell.X = columnIndex AndAlso _currentCell.Y = rowIndex Then
                        TEdit.Top = cellPos.Y + BorderSize + 1
                        TEdit.Left = cellPos.X + BorderSize + 1
                        TEdit.Width = cellSize.X - 2
                        TEdit.Height = cellSize.Y - 2
                    End If
                    ' Only this pass passes state 1; the three frozen passes always pass 0, so
                    ' frozen cells never show the selection colours.
                    If (_selectionMode = GridSelectionMode.Row AndAlso _currentCell.Y = rowIndex) Or _
                       (_selectionMode = GridSelectionMode.Column AndAlso _currentCell.X = columnIndex) Or _
                       (_selectionMode = GridSelectionMode.Cell AndAlso _currentCell.X = columnIndex AndAlso _currentCell.Y = rowIndex) Then
                        DirectCast(_rows(rowIndex), Row).GetCell(columnIndex).DrawCell(e.Graphics, cellPos, cellSize, 1)
                    Else
                        DirectCast(_rows(rowIndex), Row).GetCell(columnIndex).DrawCell(e.Graphics, cellPos, cellSize, 0)
                    End If
                    ' Updated for every drawn cell, so after the loops it holds the last column
                    ' drawn in the last row and the last row drawn.
                    _lastVisibleCell.X = columnIndex
                    cellPos.X += cellSize.X
                Next
                _lastVisibleCell.Y = rowIndex
                cellPos.Y += cellSize.Y
            Next

            ' Clamps the frozen band to the rows that exist, so the loop cannot index past _rows.
            ' For example, FrozenRowCount 3 with RowCount 2 gives frozenRows = 1.
            If _lastFrozenRow > _lastRow Then
                frozenRows = _lastRow
            Else
                frozenRows = _lastFrozenRow
            End If
            cellPos.Y = 0
            For rowIndex As Integer = 0 To frozenRows
                cellSize.Y = DirectCast(_rows(rowIndex), Row).GetHeight()
                If cellPos.Y > Me.Height Then Exit For
                cellPos.X = 0
                ' Frozen rows still start at HScrollBar.Value, so header cells scroll sideways
                ' with the body columns beneath them.
                For columnIndex As Integer = HScrollBar.Value To _lastColumn
                    cellSize.X = _columns.GetAt(columnIndex).GetWidth()
                    If cellPos.X > Me.Width Then Exit For
                    DirectCast(_rows(rowIndex), Row).GetCell(columnIndex).DrawCell(e.Graphics, cellPos, cellSize, 0)
                    cellPos.X += cellSize.X
                Next
                cellPos.Y += cellSize.Y
            Next

            If _lastFrozenColumn > _lastColumn Then
                frozenColumns = _lastColumn
            Else
                frozenColumns = _lastFrozenColumn
            End If
            cellPos.Y = 0
            ' Frozen columns start at VScrollBar.Value, so they scroll vertically with the body
            ' rows beside them.
            For rowIndex As Integer = VScrollBar.Value To _lastRow
                cellSize.Y = DirectCast(_rows(rowIndex), Row).GetHeight()
                If cellPos.Y > Me.Height Then Exit For
                cellPos.X = 0
                For columnIndex As Integer = 0 To frozenColumns
                    cellSize.X = _columns.GetAt(columnIndex).GetWidth()
                    If cellPos.X > Me.Width Then Exit For
                    DirectCast(_rows(rowIndex), Row).GetCell(columnIndex).DrawCell(e.Graphics, cellPos, cellSize, 0)
                    cellPos.X += cellSize.X
                Next
                cellPos.Y += cellSize.Y
            Next

            ' The corner starts at index 0 both ways and is drawn last, so it stays fixed over
            ' everything else.
            cellPos.Y = 0
            For rowIndex As Integer = 0 To frozenRows
                cellSize.Y = DirectCast(_rows(rowIndex), Row).GetHeight()
                If cellPos.Y > Me.Height Then Exit For
                cellPos.X = 0
                For columnIndex As Integer = 0 To frozenColumns
                    cellSize.X = _columns.GetAt(columnIndex).GetWidth()
                    If cellPos.X > Me.Width Then Exit For
                    DirectCast(_rows(rowIndex), Row).GetCell(columnIndex).DrawCell(e.Graphics, cellPos, cellSize, 0)
                    cellPos.X += cellSize.X
                Next
                cellPos.Y += cellSize.Y
            Next

            ' If rows were removed below an open edit, the edit box is hidden and focus returns to
            ' the grid.
            If AllowEditing AndAlso _currentCell.Y >= RowCount Then
                TEdit.Visible = False
                Me.Focus()
            End If
            _updating = False
        End Sub

        ''' <summary>
        ''' Every row is recreated, so all cell contents, styles and row heights are lost.
        ''' resetColumns = True also replaces every Column with a 50-pixel Text column, dropping
        ''' widths, types and formats. Only the RowCount setter passes False.
        ''' </summary>
        Private Sub RebuildLayout(Optional ByVal resetColumns As Boolean = True)
            _updating = True
            If resetColumns Then
                _columns.Clear()
                For columnIndex As Integer = 0 To _lastColumn
                    _columns.Add(New Column(50, Me))
                Next
            End If
            _rows.Clear()
            ' Design-time rows skip the per-column cell types and reuse shared cell instances, so
            ' the designer preview stays cheap.
            If Me.DesignMode Then
                For rowIndex As Integer = 0 To _lastRow
                    _rows.Add(CreateDesignRow(rowIndex))
                Next
            Else
                For rowIndex As Integer = 0 To _lastRow
                    _rows.Add(CreateRow(rowIndex))
                Next
            End If
            ' The upper clamps run before the negative checks. For example, RowCount = 5 with the
            ' current row at 9 moves it to 4, and an empty grid (-1) then falls to the first body
            ' row, _lastFrozenRow + 1.
            If _currentCell.X > _lastColumn Then
                _currentCell.X = _lastColumn
            End If
            If _currentCell.Y > _lastRow Then
                _currentCell.Y = _lastRow
            End If
            If _currentCell.X < 0 Then
                _currentCell.X = _lastFrozenColumn + 1
            End If
            If _currentCell.Y < 0 Then
                _currentCell.Y = _lastFrozenRow + 1
            End If
            ' Cleared before the two calls that follow, because InvalidateIfEnabled does nothing
            ' while _updating is True.
            _updating = False
            UpdateScrollBars()
            InvalidateIfEnabled()
        End Sub

        ''' <summary>
        ''' Unlike CreateRow, one LabelCell instance and one FormatInfo are shared by every label
        ''' slot in the row.
        ''' </summary>
        Private Function CreateDesignRow(ByVal rowIndex As Integer) As Row
            Dim newRow As New Row(20, _lastColumn, Me)
            Dim label As Cell = New LabelCell(_defaultStyle, Me)
            Dim format As New FormatInfo
            If rowIndex <= _lastFrozenRow Then
                For columnIndex As Integer = 0 To _lastColumn
                    newRow.SetCell(columnIndex, label, format)
                Next
            Else
                For columnIndex As Integer = 0 To _lastColumn
                    If columnIndex <= _lastFrozenColumn Then
                        newRow.SetCell(columnIndex, label, format)
                    Else
                        newRow.SetCell(columnIndex, _sharedTextCell, format)
                    End If
                Next
            End If
            Return newRow
        End Function

        ''' <summary>
        ''' rowIndex only decides whether the row is frozen; it is not stored. Label cells get a
        ''' fresh FormatInfo, while body cells receive their Column's _formatInfo object itself.
        ''' Because of that, Column.SetFormat changes how every existing cell in the column is
        ''' displayed without a rebuild.
        ''' </summary>
        Private Function CreateRow(ByVal rowIndex As Integer) As Row
            Dim newRow As New Row(20, _lastColumn, Me)
            Dim format As New FormatInfo
            If rowIndex <= _lastFrozenRow Then
                For columnIndex As Integer = 0 To _lastColumn
                    newRow.SetCell(columnIndex, New LabelCell(_defaultStyle, Me), format)
                Next
            Else
                For columnIndex As Integer = 0 To _lastColumn
                    If columnIndex <= _lastFrozenColumn Then
                        newRow.SetCell(columnIndex, New LabelCell(_defaultStyle, Me), format)
                    Else
                        ' The cell class follows the column type: Text, Numeric or
                        ' DateTime. Any other value leaves the slot
                        ' Nothing.
                        Select Case _columns.GetAt(columnIndex).GetColumnType()
                            Case ColumnType.Text
                                newRow.SetCell(columnIndex, New TextCell(_defaultStyle, Me), _columns.GetAt(columnIndex)._formatInfo)
                            Case ColumnType.Numeric
                                newRow.SetCell(columnIndex, New NumericCell(_defaultStyle, Me), _columns.GetAt(columnIndex)._formatInfo)
                            Case ColumnType.DateTime
                                newRow.SetCell(columnIndex, New DateCell(_defaultStyle, Me), _columns.GetAt(columnIndex)._formatInfo)
                        End Select
                    End If
                Next
            End If
            Return newRow
        End Function

        Private Sub UpdateScrollBars()
            ' An empty grid or ScrollBars = None hides both bars and resets them to 0.
            If _lastColumn < 0 Or _lastRow < 0 Or _scrollBars = GridScrollBars.None Then
                HScrollBar.Visible = False
                VScrollBar.Visible = False
                HScrollBar.Maximum = 0
                VScrollBar.Maximum = 0
                Exit Sub
            End If
            ' Sums widths from the last column backwards until they pass Width - 28, then sets
            ' Maximum to the index just after the column that overflowed. For example, with an
            ' available width of 200 and five 50-pixel columns, the sums are 50, 100, 150 and 200,
            ' and then 250 at column 0, so Maximum = 1 and scrolling to 1 shows columns 1 to 4 in
            ' 200 pixels.
            Dim total As Integer
            If _scrollBars = GridScrollBars.Both Or _scrollBars = GridScrollBars.Horizontal Then
                For columnIndex As Integer = _lastColumn To 0 Step -1
                    total += _columns.GetAt(columnIndex).GetWidth()
                    If total > Me.Width - 28 Then
                        HScrollBar.Maximum = columnIndex + 1
                        Exit For
                    End If
                Next
                ' If all columns fit, no overflow was found, so the bar is hidden and reset to 0.
                If total > Me.Width - 28 Then
                    HScrollBar.Visible = True
                Else
                    HScrollBar.Visible = False
                    HScrollBar.Maximum = 0
                End If
            Else
                HScrollBar.Visible = False
                HScrollBar.Maximum = 0
            End If
            If _scrollBars = GridScrollBars.Both Or _scrollBars = GridScrollBars.Vertical Then
                ' Reset because the horizontal pass left the column widths in total; without this,
                ' row heights would be added on top of them.
                total = 0
                For rowIndex As Integer = _lastRow To 0 Step -1
                    total += DirectCast(_rows(rowIndex), Row).GetHeight()
                    If total > Me.Height - 28 Then
                        VScrollBar.Maximum = rowIndex + 1
                        Exit For
                    End If
                Next
                If total > Me.Height - 28 Then
                    VScrollBar.Visible = True
                Else
                    VScrollBar.Visible = False
                    VScrollBar.Maximum = 0
                End If
            Else
                VScrollBar.Visible = False
                VScrollBar.Maximum = 0
            End If
        End Sub

        ''' <summary>
        ''' Adjusts one scroll bar at a time. If the current column sits at or before the frozen
        ''' band, HScrollBar.Value becomes X - FrozenColumnCount and the method returns without
        ''' touching the vertical bar. For example, with one frozen column, Value 5 and X 3, Value
        ''' becomes 2, so column 2 lies under the frozen column and column 3 is drawn beside it.
        ''' </summary>
        Private Sub ScrollToCurrentCell()
            Dim extent As Point
            If _currentCell.X <= HScrollBar.Value + _lastFrozenColumn AndAlso _currentCell.X >= 0 Then
                HScrollBar.Value = _currentCell.X - FrozenColumnCount
                Exit Sub
            End If
            If _currentCell.Y <= VScrollBar.Value + _lastFrozenRow AndAlso _currentCell.Y >= 0 Then
                VScrollBar.Value = _currentCell.Y - FrozenRowCount
                Exit Sub
            End If
            ' Steps the scroll position forward one column at a time and recomputes the last
            ' column that starts within Width, until that column is past the current one or
            ' Maximum is reached. For example, with Width 228, 50-pixel columns, current X 4 and
            ' Paint's last visible column 4, the loop stops at position 1, where the last visible
            ' column is 5.
            Dim position As Integer = HScrollBar.Value
            Do While _lastVisibleCell.X <= _currentCell.X
                If position = HScrollBar.Maximum Then Exit Do
                If position < HScrollBar.Maximum Then position += 1
                extent.X = 0
                For columnIndex As Integer = position To _lastColumn
                    If extent.X > Me.Width Then Exit For
                    extent.X += _columns.GetAt(columnIndex).GetWidth()
                    _lastVisibleCell.X = columnIndex
                Next
            Loop
            HScrollBar.Value = position
            position = VScrollBar.Value
            ' The vertical test subtracts one, so scrolling continues until the last row that
            ' starts within the height is at least two rows below the current row.
            Do While _lastVisibleCell.Y - 1 <= _currentCell.Y
                If position = VScrollBar.Maximum Then Exit Do
                If position < VScrollBar.Maximum Then position += 1
                extent.Y = 0
                For rowIndex As Integer = position To _lastRow
                    If extent.Y > Me.Height Then Exit For
                    extent.Y += DirectCast(_rows(rowIndex), Row).GetHeight()
                    _lastVisibleCell.Y = rowIndex
                Next
            Loop
            VScrollBar.Value = position
        End Sub

        ''' <summary>
        ''' Replaces the cells of this column in every non-frozen row with empty cells of the
        ''' column's current type, so the column's contents are discarded. Because it uses
        ''' Me.ParentForm.Cursor, the control must be hosted on a form when this is called.
        ''' </summary>
        Friend Sub ApplyColumnType(ByVal columnIndex As Integer)
            _updating = True
            Me.ParentForm.Cursor = Cursors.WaitCursor
            Dim currentRow As Row
            For rowIndex As Integer = FrozenRowCount To _lastRow
                currentRow = DirectCast(_rows(rowIndex), Row)
                Select Case _columns.GetAt(columnIndex).GetColumnType()
                    Case ColumnType.Text
                        currentRow.SetCell(columnIndex, New TextCell(_defaultStyle, Me), _columns.GetAt(columnIndex)._formatInfo)
                    Case ColumnType.Numeric
                        currentRow.SetCell(columnIndex, New NumericCell(_defaultStyle, Me), _columns.GetAt(columnIndex)._formatInfo)
                    Case ColumnType.DateTime
                        currentRow.SetCell(columnIndex, New DateCell(_defaultStyle, Me), _columns.GetAt(columnIndex)._formatInfo)
                End Select
            Next
            _updating = False
            InvalidateIfEnabled()
            Me.ParentForm.Cursor = Cursors.Default
        End Sub

        ''' <summary>
        ''' The default property, so grid(row, column) works, with the row first. Indexes out of
        ''' range throw a plain Exception whose message comes from StringTable; CommitEdit and
        ''' TEdit_KeyPress read cells through it.
        ''' </summary>
        <Browsable(False)> _
        Default Public ReadOnly Property Item(ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Cell
            Get
                Dim result As Cell
                If columnIndex >= 0 AndAlso columnIndex <= _lastColumn AndAlso rowIndex >= 0 AndAlso rowIndex <= _lastRow Then
                    result = DirectCast(_rows(rowIndex), Row).GetCell(columnIndex)
                Else
                    Throw New Exception(StringTable.GetText225())
                End If
                Return result
            End Get
        End Property

        Public Function CreateStringFormat(ByVal alignment As StringAlignment, ByVal lineAlignment As StringAlignment) As StringFormat
            Return New StringFormat() With {.Alignment = alignment, .LineAlignment = lineAlignment}
        End Function

        Public Function GetColumn(ByVal columnIndex As Integer) As Column
            Dim result As Column
            ' Both bounds are checked, and an invalid index throws rather than returning Nothing;
            ' the resize handlers rely on this to reach the dragged column.
            If columnIndex >= 0 And columnIndex <= _lastColumn Then
                result = _columns.GetAt(columnIndex)
            Else
                Throw New Exception(StringTable.GetText226())
            End If
            Return result
        End Function

        Public Function GetRow(ByVal rowIndex As Integer) As Row
            Dim result As Row
            If rowIndex >= 0 And rowIndex <= _lastRow Then
                result = DirectCast(_rows(rowIndex), Row)
            Else
                Throw New Exception(StringTable.GetText227())
            End If
            Return result
        End Function

        ''' <summary>
        ''' Negative values are ignored. Any accepted value rebuilds all columns and rows,
        ''' discarding widths, types, formats and contents even when the count is unchanged.
        ''' </summary>
        <Category("GridDesign")> _
        Public Property ColumnCount() As Integer
            Get
                Return _lastColumn + 1
            End Get
            Set(ByVal value As Integer)
                If value >= 0 Then
                    _lastColumn = value - 1
                    RebuildLayout(True)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Keeps the Column objects but recreates every row, so existing cell contents are lost;
        ''' AddRow, InsertRow and RemoveRow keep the other rows.
        ''' </summary>
        <Category("GridDesign")> _
        Public Property RowCount() As Integer
            Get
                Return _lastRow + 1
            End Get
            Set(ByVal value As Integer)
                If value >= 0 Then
                    _lastRow = value - 1
                    RebuildLayout(False)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Rebuilds with resetColumns = True, so changing the frozen count also resets every
        ''' column's width, type and format.
        ''' </summary>
        <Category("GridDesign")> _
        Public Property FrozenColumnCount() As Integer
            Get
                Return _lastFrozenColumn + 1
            End Get
            Set(ByVal value As Integer)
                If value >= 0 Then
                    _lastFrozenColumn = value - 1
                    RebuildLayout(True)
                End If
            End Set
        End Property

        <Category("GridDesign")> _
        Public Property FrozenRowCount() As Integer
            Get
                Return _lastFrozenRow + 1
            End Get
            Set(ByVal value As Integer)
                If value >= 0 Then
                    _lastFrozenRow = value - 1
                    RebuildLayout(True)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Values at or below FrozenRowCount become FrozenRowCount, so the lowest reachable row is
        ''' the first body row. For example, with one frozen row, 0 and 1 both select row 1, and
        ''' values past the end select the last row. SelectionChanged is raised before the view
        ''' scrolls and repaints.
        ''' </summary>
        <Browsable(False)> _
        Public Property CurrentRow() As Integer
            Get
                Return _currentCell.Y
            End Get
            Set(ByVal value As Integer)
                If value <= FrozenRowCount Then
                    _currentCell.Y = FrozenRowCount
                ElseIf value >= RowCount Then
                    _currentCell.Y = RowCount - 1
                Else
                    _currentCell.Y = value
                End If
                RaiseSelectionChanged()
                ScrollToCurrentCell()
                InvalidateIfEnabled()
            End Set
        End Property

        ''' <summary>
        ''' Clamped the same way as CurrentRow, against FrozenColumnCount and ColumnCount.
        ''' </summary>
        <Browsable(False)> _
        Public Property CurrentColumn() As Integer
            Get
                Return _currentCell.X
            End Get
            Set(ByVal value As Integer)
                If value <= FrozenColumnCount Then
                    _currentCell.X = FrozenColumnCount
                ElseIf value >= ColumnCount Then
                    _currentCell.X = ColumnCount - 1
                Else
                    _currentCell.X = value
                End If
                RaiseSelectionChanged()
                ScrollToCurrentCell()
                InvalidateIfEnabled()
            End Set
        End Property

        ''' <summary>
        ''' Turning it on repaints once. Turning it off silences InvalidateIfEnabled and
        ''' UpdateScrollAndInvalidate, but not Redraw.
        ''' </summary>
        <Category("GridOptions")> _
        Public Property RepaintEnabled() As Boolean
            Get
                Return _repaintEnabled
            End Get
            Set(ByVal value As Boolean)
                _repaintEnabled = value
                If value Then
                    InvalidateIfEnabled()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Read by each cell's DrawCell as GridLines flags; the right and bottom cell edges are
        ''' drawn whatever this is set to.
        ''' </summary>
        <Category("GridAppearance")> _
        Public Property Style() As GridLines
            Get
                Return _gridLines
            End Get
            Set(ByVal value As GridLines)
                _gridLines = value
                InvalidateIfEnabled()
            End Set
        End Property

        <Category("GridOptions")> _
        Public Property SelectionMode() As GridSelectionMode
            Get
                Return _selectionMode
            End Get
            Set(ByVal value As GridSelectionMode)
                _selectionMode = value
                InvalidateIfEnabled()
            End Set
        End Property

        <Category("GridOptions")> _
        Public Property ScrollBars() As GridScrollBars
            Get
                Return _scrollBars
            End Get
            Set(ByVal value As GridScrollBars)
                ' Uses Redraw, so the bars are recomputed and the grid repaints even while
                ' RepaintEnabled is False or an update is running.
                _scrollBars = value
                Redraw()
            End Set
        End Property

        <Category("GridOptions")> _
        Public Property AllowEditing() As Boolean
            Get
                Return _allowEditing
            End Get
            Set(ByVal value As Boolean)
                ' Read by OnKeyPress, Paint and SelectCell; changing it does not close an edit
                ' that is already open.
                _allowEditing = value
            End Set
        End Property

        <Category("GridOptions")> _
        Public Property AllowResize() As Boolean
            Get
                Return _allowResize
            End Get
            Set(ByVal value As Boolean)
                ' Checked only in GridControl_MouseMove before a drag starts; a drag already in
                ' progress goes on after it is turned off.
                _allowResize = value
            End Set
        End Property

        ''' <summary>
        ''' Hit-tests the cursor position at the moment of reading, not a stored event position, and
        ''' returns -1 when no cell is under it. In frozen areas the index is remapped as
        ''' CreateHitResult describes.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property MouseRow() As Integer
            Get
                Dim result As Integer
                Dim hit As HitTestResult = HitTest(Me.PointToClient(MousePosition))
                If hit.Hit Then
                    result = hit.Location.Y
                Else
                    result = -1
                End If
                Return result
            End Get
        End Property

        <Browsable(False)> _
        Public ReadOnly Property MouseColumn() As Integer
            Get
                Dim result As Integer
                Dim hit As HitTestResult = HitTest(Me.PointToClient(MousePosition))
                If hit.Hit Then
                    result = hit.Location.X
                Else
                    result = -1
                End If
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Inverted draws the current cell in inverted colours. Custom uses
        ''' SelectedTextColor and SelectedBackColor.
        ''' </summary>
        <Category("GridAppearance")> _
        Public Property SelectionAppearance() As SelectionColors
            Get
                Return _selectionPalette
            End Get
            Set(ByVal value As SelectionColors)
                _selectionPalette = value
                InvalidateIfEnabled()
            End Set
        End Property

        <Category("GridAppearance")> _
        Public Property SelectedTextColor() As Color
            Get
                Return _selectedTextColor
            End Get
            Set(ByVal value As Color)
                _selectedTextColor = value
                InvalidateIfEnabled()
            End Set
        End Property

        <Category("GridAppearance")> _
        Public Property SelectedBackColor() As Color
            Get
                Return _selectedBackColor
            End Get
            Set(ByVal value As Color)
                _selectedBackColor = value
                InvalidateIfEnabled()
            End Set
        End Property

        <Category("GridAppearance")> _
        Public Property GridColor() As Color
            Get
                Return _gridColor
            End Get
            Set(ByVal value As Color)
                _gridColor = value
                InvalidateIfEnabled()
            End Set
        End Property

        ''' <summary>
        ''' Because LabelCell copies these colours when it is built, the repaint shows the new
        ''' colours only on label cells created after the change.
        ''' </summary>
        <Category("GridAppearance")> _
        Public Property LabelTextColor() As Color
            Get
                Return _labelTextColor
            End Get
            Set(ByVal value As Color)
                _labelTextColor = value
                InvalidateIfEnabled()
            End Set
        End Property

        <Category("GridAppearance")> _
        Public Property LabelBackColor() As Color
            Get
                Return _labelBackColor
            End Get
            Set(ByVal value As Color)
                _labelBackColor = value
                InvalidateIfEnabled()
            End Set
        End Property

        ''' <summary>
        ''' Shadows the inherited Control.DefaultBackColor. It writes into the shared default style,
        ''' so every cell still holding that style changes colour, but label cells, which clone the
        ''' style, and cells that have cloned theirs through a setter keep their colour.
        ''' </summary>
        <Category("GridAppearance")> _
        Public Shadows Property DefaultBackColor() As Color
            Get
                Return _defaultStyle._backColor
            End Get
            Set(ByVal value As Color)
                _defaultStyle._backColor = value
                InvalidateIfEnabled()
            End Set
        End Property

        <Category("GridAppearance")> _
        Public Overrides Property ForeColor() As Color
            Get
                Return MyBase.ForeColor
            End Get
            Set(ByVal value As Color)
                ' The control's own ForeColor and the shared default style's text colour are
                ' changed together.
                MyBase.ForeColor = value
                _defaultStyle._foreColor = value
                InvalidateIfEnabled()
            End Set
        End Property

        <Category("GridAppearance")> _
        Public Overrides Property BackColor() As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(ByVal value As Color)
                ' Changes only the control background; cells are filled from their style's back
                ' colour, not from this.
                MyBase.BackColor = value
            End Set
        End Property

        <Category("GridAppearance")> _
        Public Overrides Property Font() As Font
            Get
                Return MyBase.Font
            End Get
            Set(ByVal value As Font)
                MyBase.Font = value
                ' Stored in the shared default style, so cells that have not cloned their style
                ' draw with the new font.
                _defaultStyle._font = value
                InvalidateIfEnabled()
            End Set
        End Property

        ''' <summary>
        ''' Moves one column right and, after the last column, wraps to the first body column of the
        ''' next row; at the last cell nothing changes. On a wrap, the column is set before the row,
        ''' so SelectionChanged fires twice, once for the step through the intermediate cell.
        ''' </summary>
        Public Sub MoveToNextCell()
            If CurrentColumn < _lastColumn Then
                CurrentColumn += 1
                Exit Sub
            End If
            If CurrentRow < _lastRow Then
                CurrentColumn = _lastFrozenColumn + 1
                CurrentRow += 1
            End If
        End Sub

        ''' <summary>
        ''' Sorts only the rows after the frozen ones, using ArrayList.Sort with a start index and
        ''' count. For example, RowCount 10 with one frozen row sorts indexes 1 to 9. The comparer
        ''' depends on the column type, and numericText only affects Text columns. ArrayList.Sort is
        ''' not stable, and _currentCell keeps its index, so afterwards it names whichever row
        ''' landed there. ParentForm must exist.
        ''' </summary>
        Public Sub SortByColumn(ByVal columnIndex As Integer, Optional ByVal descending As Boolean = False, Optional ByVal numericText As Boolean = False)
            If columnIndex >= 0 And columnIndex < ColumnCount And RowCount >= FrozenRowCount Then
                _updating = True
                Me.ParentForm.Cursor = Cursors.WaitCursor
                Dim count As Integer = RowCount - FrozenRowCount
                Select Case _columns.GetAt(columnIndex).GetColumnType()
                    Case ColumnType.Text
                        If numericText Then
                            If descending Then
                                _rows.Sort(FrozenRowCount, count, New Row.NumericParseDescendingComparer(columnIndex))
                            Else
                                _rows.Sort(FrozenRowCount, count, New Row.NumericParseAscendingComparer(columnIndex))
                            End If
                        ElseIf descending Then
                            _rows.Sort(FrozenRowCount, count, New Row.TextDescendingComparer(columnIndex))
                        Else
                            _rows.Sort(FrozenRowCount, count, New Row.TextAscendingComparer(columnIndex))
                        End If
                    Case ColumnType.Numeric
                        If descending Then
                            _rows.Sort(FrozenRowCount, count, New Row.NumericDescendingComparer(columnIndex))
                        Else
                            _rows.Sort(FrozenRowCount, count, New Row.NumericAscendingComparer(columnIndex))
                        End If
                    Case ColumnType.DateTime
                        If descending Then
                            _rows.Sort(FrozenRowCount, count, New Row.DateDescendingComparer(columnIndex))
                        Else
                            _rows.Sort(FrozenRowCount, count, New Row.DateAscendingComparer(columnIndex))
                        End If
                End Select
                _updating = False
                InvalidateIfEnabled()
                Me.ParentForm.Cursor = Cursors.Default
            End If
        End Sub

        ''' <summary>
        ''' CreateRow receives the new index before _lastRow is increased; the index only decides
        ''' whether the new row is frozen. The current cell is not changed.
        ''' </summary>
        Public Sub AddRow()
            _rows.Add(CreateRow(_lastRow + 1))
            _lastRow += 1
            UpdateScrollBars()
            InvalidateIfEnabled()
        End Sub

        ''' <summary>
        ''' Only existing indexes are accepted, so appending needs AddRow. Later rows shift down by
        ''' one while _currentCell keeps its index, so after an insert at or above it the selection
        ''' refers to a different row.
        ''' </summary>
        Public Sub InsertRow(ByVal rowIndex As Integer)
            If rowIndex >= 0 And rowIndex <= _lastRow Then
                _rows.Insert(rowIndex, CreateRow(rowIndex))
                _lastRow += 1
                UpdateScrollBars()
                InvalidateIfEnabled()
            End If
        End Sub

        Public Sub RemoveLastRow()
            If _lastRow >= 0 Then
                _rows.RemoveAt(_rows.Count - 1)
                _lastRow -= 1
                UpdateScrollBars()
                InvalidateIfEnabled()
            End If
        End Sub

        ''' <summary>
        ''' The current cell is not clamped here; if it now lies past the end, Paint hides the edit
        ''' box and CommitEdit skips the write.
        ''' </summary>
        Public Sub RemoveRow(ByVal rowIndex As Integer)
            If rowIndex >= 0 And rowIndex <= _lastRow Then
                _rows.RemoveAt(rowIndex)
                _lastRow -= 1
                UpdateScrollBars()
                InvalidateIfEnabled()
            End If
        End Sub

        ''' <summary>
        ''' With clearOnly, each cell keeps its type, style and height, and its own SetText decides
        ''' how the StringTable text is stored. Otherwise the row is rebuilt through CreateRow,
        ''' which resets its height to 20 and gives it default styles.
        ''' </summary>
        Public Sub ResetRow(ByVal rowIndex As Integer, Optional ByVal clearOnly As Boolean = False)
            If rowIndex >= 0 And rowIndex <= _lastRow Then
                If clearOnly Then
                    For columnIndex As Integer = 0 To _lastColumn
                        DirectCast(_rows(rowIndex), Row).GetCell(columnIndex).SetText(StringTable.GetText86())
                    Next
                Else
                    _rows(rowIndex) = CreateRow(rowIndex)
                End If
                InvalidateIfEnabled()
            End If
        End Sub

        ''' <summary>
        ''' Recomputes the scroll bars and invalidates without checking _updating or RepaintEnabled.
        ''' </summary>
        Public Sub Redraw()
            UpdateScrollBars()
            Me.Invalidate()
        End Sub

        ''' <summary>
        ''' The common repaint request. It is Friend so that Column, Row and Cell setters can call
        ''' it, and it does nothing during bulk updates or when repainting is off.
        ''' </summary>
        Friend Sub InvalidateIfEnabled()
            If Not (_updating Or Not _repaintEnabled) Then
                Me.Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' Used by the column width and row height setters, because a size change also changes how
        ''' far the scroll bars can go.
        ''' </summary>
        Private Sub UpdateScrollAndInvalidate()
            If Not (_updating Or Not _repaintEnabled) Then
                UpdateScrollBars()
                Me.Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' A click on the visible edit box arrives here instead of at the grid's MouseDown; it
        ''' raises CellClicked without moving the selection.
        ''' </summary>
        Private Sub TEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TEdit.Click
            Dim hit As HitTestResult = HitTest(Me.PointToClient(MousePosition))
            If hit.Hit Then
                RaiseEvent CellClicked(hit.Location.Y, hit.Location.X, hit.Area)
            End If
        End Sub

        Private Sub GridControl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
            Dim hit As HitTestResult = HitTest(Me.PointToClient(MousePosition))
            ' The selection is updated before CellClicked is raised, so handlers that read
            ' CurrentRow and CurrentColumn see the clicked body cell.
            SelectCell(hit)
            If hit.Hit Then
                RaiseEvent CellClicked(hit.Location.Y, hit.Location.X, hit.Area)
            End If
        End Sub

        Private Sub GridControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick, TEdit.DoubleClick
            Dim hit As HitTestResult = HitTest(Me.PointToClient(MousePosition))
            If hit.Hit Then
                RaiseEvent CellDoubleClicked(hit.Location.Y, hit.Location.X, hit.Area)
            End If
        End Sub

        Private Sub GridControl_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
            If _rows.Count <> 0 Then
                ' Over a border with AllowResize set, pressing the left button swaps this handler
                ' for a resize handler. While the swap lasts, this method is not called at all.
                ' _offset is the pointer position minus the current size, so size = pointer -
                ' offset follows the pointer. For example, width 50 with the pointer at 300 gives
                ' offset 250, and moving to 320 gives width 70.
                Dim border As Point = HitTestBorder(Me.PointToClient(MousePosition))
                If border.X >= 0 And _allowResize Then
                    Me.Cursor = Cursors.SizeWE
                    If e.Button.Equals(MouseButtons.Left) Then
                        _dragState._column = border.X
                        _dragState._offset = MousePosition.X - _columns.GetAt(border.X).GetWidth()
                        RemoveHandler Me.MouseMove, AddressOf GridControl_MouseMove
                        AddHandler Me.MouseMove, AddressOf ResizeColumn_MouseMove
                        TEdit.Visible = False
                        Exit Sub
                    End If
                ElseIf border.Y >= 0 And _allowResize Then
                    Me.Cursor = Cursors.SizeNS
                    If e.Button.Equals(MouseButtons.Left) Then
                        ' _dragState._column stores the row index while a row is being resized.
                        _dragState._column = border.Y
                        _dragState._offset = MousePosition.Y - DirectCast(_rows(border.Y), Row).GetHeight()
                        RemoveHandler Me.MouseMove, AddressOf GridControl_MouseMove
                        AddHandler Me.MouseMove, AddressOf ResizeRow_MouseMove
                        TEdit.Visible = False
                        Exit Sub
                    End If
                Else
                    Me.Cursor = Cursors.Default
                End If
            End If
        End Sub

        Private Sub ResizeColumn_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            ' The width never goes below 4. Each move calls SetWidth, which recomputes the scroll
            ' bars and repaints. The handlers are swapped back on the first move event that no
            ' longer reports the left button held, after that move's width has been applied.
            If MousePosition.X - _dragState._offset > 4 Then
                GetColumn(_dragState._column).SetWidth(MousePosition.X - _dragState._offset)
            Else
                GetColumn(_dragState._column).SetWidth(4)
            End If
            If Not e.Button.Equals(MouseButtons.Left) Then
                RemoveHandler Me.MouseMove, AddressOf ResizeColumn_MouseMove
                AddHandler Me.MouseMove, AddressOf GridControl_MouseMove
            End If
        End Sub

        Private Sub ResizeRow_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            ' Same as the column drag, with the row height floored at 4.
            If MousePosition.Y - _dragState._offset > 4 Then
                GetRow(_dragState._column).SetHeight(MousePosition.Y - _dragState._offset)
            Else
                GetRow(_dragState._column).SetHeight(4)
            End If
            If Not e.Button.Equals(MouseButtons.Left) Then
                RemoveHandler Me.MouseMove, AddressOf ResizeRow_MouseMove
                AddHandler Me.MouseMove, AddressOf GridControl_MouseMove
            End If
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' MyBase.OnKeyPress is not called, so the grid raises no KeyPress event of its own.
            ' The typed character becomes the edit text, and SelectionStart 2, beyond its
            ' one-character length, leaves the caret at the end.
            If AllowEditing AndAlso Not TEdit.Visible Then
                BeginEdit()
                TEdit.Text = e.KeyChar.ToString()
                TEdit.SelectionStart = 2
            End If
        End Sub

        ''' <summary>
        ''' Shows the edit box where Paint has placed it, over the current cell, and gives it the focus.
        ''' </summary>
        Private Sub BeginEdit()
            TEdit.Visible = True
            TEdit.Focus()
        End Sub

        ''' <summary>
        ''' Writes the edit box's text into the current cell, if that cell is still in the grid.
        ''' </summary>
        Private Sub CommitEdit()
            If _currentCell.Y <= _lastRow AndAlso _currentCell.X <= _lastColumn Then
                Me(_currentCell.Y, _currentCell.X).SetText(TEdit.Text)
                InvalidateIfEnabled()
            End If
        End Sub

        ''' <summary>
        ''' Enter ends the edit and keeps the text; Escape ends it and puts the cell's own text back first.
        ''' </summary>
        Private Sub TEdit_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            ' Escape copies the cell's own text back into the box and still commits it, so numeric
            ' and date cells re-parse their formatted text; precision hidden by the format can be
            ' lost this way.
            If e.KeyChar = ChrW(Keys.Escape) Then
                TEdit.Text = Me(_currentCell.Y, _currentCell.X).GetText()
            ElseIf e.KeyChar <> ChrW(Keys.Enter) Then
                Exit Sub
            End If
            ' Marks Enter and Escape as handled so the edit box does no further processing of
            ' them.
            e.Handled = True
            TEdit.Visible = False
            CommitEdit()
            Me.Focus()
        End Sub

        ''' <summary>
        ''' Leaving the edit box by any route commits its text to the current cell.
        ''' </summary>
        Private Sub TEdit_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TEdit.LostFocus
            TEdit.Visible = False
            CommitEdit()
        End Sub

        ''' <summary>
        ''' Finds resize borders only inside header bands: column edges within four pixels along row
        ''' 0's height when there are frozen rows, and row edges along column 0's width when there
        ''' are frozen columns. Positions start at the scroll values, as in the body pass. For
        ''' example, with 50-pixel columns and x = 98 after the border offset, the edge at 100
        ''' matches and (1,-1) is returned. Callers must make sure row 0 exists.
        ''' </summary>
        Private Function HitTestBorder(ByVal location As Point) As Point
            Dim edge As Point
            location.X -= BorderSize
            location.Y -= BorderSize
            If _lastFrozenRow >= 0 AndAlso location.Y <= DirectCast(_rows(0), Row).GetHeight() Then
                For columnIndex As Integer = HScrollBar.Value To _lastColumn
                    edge.X += _columns.GetAt(columnIndex).GetWidth()
                    If edge.X - 4 < location.X And location.X < edge.X + 4 Then
                        Return New Point(columnIndex, -1)
                    End If
                Next
            End If
            If _lastFrozenColumn >= 0 AndAlso location.X <= _columns.GetAt(0).GetWidth() Then
                For rowIndex As Integer = VScrollBar.Value To _lastRow
                    edge.Y += DirectCast(_rows(rowIndex), Row).GetHeight()
                    If edge.Y - 4 < location.Y And location.Y < edge.Y + 4 Then
                        Return New Point(-1, rowIndex)
                    End If
                Next
            End If
            Return New Point(-1, -1)
        End Function

        Private Sub ScrollBar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles VScrollBar.Scroll, HScrollBar.Scroll
            ' The edit box was placed for the old scroll position, so it is hidden; the next Paint
            ' places it again.
            TEdit.Visible = False
            InvalidateIfEnabled()
            Me.Focus()
        End Sub

        Private Sub ScrollBar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles VScrollBar.ValueChanged, HScrollBar.ValueChanged
            ' ValueChanged is raised for programmatic changes too, so Scrolled also reports moves
            ' made by ScrollToCurrentCell and the mouse wheel.
            RaiseEvent Scrolled(VScrollBar.Value, HScrollBar.Value)
        End Sub

        Private Sub GridControl_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
            UpdateScrollBars()
            InvalidateIfEnabled()
        End Sub

        Private Sub RaiseSelectionChanged()
            ' Fires only when the cell really changed and the grid is not empty. Negative previous
            ' indexes are reported as 0, and afterwards the new cell is remembered. Because
            ' _previousCell starts at (0,0), selecting (0,0) first raises nothing.
            If Not _currentCell.Equals(_previousCell) AndAlso _lastRow >= 0 AndAlso _lastColumn >= 0 Then
                If _previousCell.Y < 0 Then
                    _previousCell.Y = 0
                End If
                If _previousCell.X < 0 Then
                    _previousCell.X = 0
                End If
                RaiseEvent SelectionChanged(_previousCell.Y, _previousCell.X)
                _previousCell = _currentCell
            End If
        End Sub

        ''' <summary>
        ''' Only clicks in the scrolled body (Body) move the selection. Clicks on frozen cells
        ''' only raise CellClicked.
        ''' </summary>
        Private Sub SelectCell(ByVal hit As HitTestResult)
            If hit.Hit AndAlso hit.Area = CellArea.Body Then
                ' While editing, the text is committed before _currentCell moves, so it goes to
                ' the cell being edited, not the clicked one.
                If AllowEditing AndAlso TEdit.Visible Then
                    If CurrentRow < RowCount Then
                        Me.Focus()
                        CommitEdit()
                        _currentCell = hit.Location
                        InvalidateIfEnabled()
                    End If
                    TEdit.Visible = False
                    Me.Focus()
                Else
                    _currentCell = hit.Location
                    InvalidateIfEnabled()
                End If
                RaiseSelectionChanged()
            End If
        End Sub

        ''' <summary>
        ''' area becomes 1 when the hit row falls in the frozen row band, 2 when the column falls in
        ''' the frozen column band, 3 for both, and the sum is cast to CellArea. Frozen hits are
        ''' remapped to the frozen cell drawn there. For example, with VScrollBar.Value 5, one
        ''' frozen row and a click in the top slot, HitTest finds row 5, and 5 - 5 = 0 gives row 0.
        ''' </summary>
        Private Function CreateHitResult(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As HitTestResult
            Dim area As Integer
            If rowIndex - VScrollBar.Value < FrozenRowCount Then
                rowIndex = rowIndex - VScrollBar.Value
                area += 1
            End If
            If columnIndex - HScrollBar.Value < FrozenColumnCount Then
                columnIndex = columnIndex - HScrollBar.Value
                area += 2
            End If
            Return New HitTestResult(columnIndex, rowIndex, CType(area, CellArea), True)
        End Function

        ''' <summary>
        ''' Walks rows and columns from the scroll positions, as the first Paint pass does. The
        ''' BorderSize offset matches where DrawCell places cells. No hit returns (0,0) with Hit =
        ''' False.
        ''' </summary>
        Private Function HitTest(ByVal location As Point) As HitTestResult
            Dim cellPos As Point, cellSize As Point
            location.X -= BorderSize
            location.Y -= BorderSize
            For rowIndex As Integer = VScrollBar.Value To _lastRow
                cellSize.Y = DirectCast(_rows(rowIndex), Row).GetHeight()
                ' Rows are tested top-inclusive, while columns are tested right-inclusive. For
                ' example, with 50-pixel columns, x = 50 belongs to column 0 and x = 51 to column
                ' 1.
                If cellPos.Y <= location.Y And location.Y < cellPos.Y + cellSize.Y Then
                    cellPos.X = 0
                    For columnIndex As Integer = HScrollBar.Value To _lastColumn
                        cellSize.X = _columns.GetAt(columnIndex).GetWidth()
                        If cellPos.X < location.X And location.X <= cellPos.X + cellSize.X Then
                            Return CreateHitResult(columnIndex, rowIndex)
                        End If
                        cellPos.X += cellSize.X
                    Next
                End If
                cellPos.Y += cellSize.Y
            Next
            Return New HitTestResult(0, 0, CellArea.Body, False)
        End Function

        ''' <summary>
        ''' Each wheel event moves the vertical bar one row, or the horizontal bar one column when
        ''' there is no vertical bar, and stays within Minimum and Maximum. A positive delta scrolls
        ''' back, and Redraw repaints regardless of RepaintEnabled.
        ''' </summary>
        Private Sub GridControl_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseWheel
            Dim bar As ScrollBar
            If VScrollBar.Visible Then
                bar = VScrollBar
            Else
                bar = HScrollBar
            End If
            If e.Delta > 0 And bar.Value > bar.Minimum Then
                bar.Value -= 1
            ElseIf e.Delta < 0 And bar.Value < bar.Maximum Then
                bar.Value += 1
            End If
            Redraw()
        End Sub

#Region "Классы и структуры"
        ''' <summary>
        ''' A mutable holder for the format string. One instance is shared by a Column and all of
        ''' its body cells, so changing it reformats the whole column; the default string comes from
        ''' StringTable.
        ''' </summary>
        Friend Class FormatInfo
            Public _formatString As String
            Public Sub New()
                _formatString = StringTable.GetText242()
            End Sub
        End Class

        ''' <summary>
        ''' Location holds X = column and Y = row. When Hit is False, Location is (0,0) and Area is
        ''' Body and neither means anything.
        ''' </summary>
        Private Class HitTestResult
            Public Location As Point
            Public Area As CellArea
            Public Hit As Boolean
            Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal area As CellArea, ByVal hit As Boolean)
                Me.Location = New Point(x, y)
                Me.Area = area
                Me.Hit = hit
            End Sub
        End Class

        ''' <summary>
        ''' Add stamps each Column with its position. Only Clear and Add exist, so these indexes
        ''' stay equal to the list positions, which SetColumnType relies on.
        ''' </summary>
        Private Class ColumnCollection 'Класс грида *создание столбцов 
            Private _items As ArrayList
            Public Sub New()
                _items = New ArrayList
            End Sub
            Friend Sub Clear() 'Сбросить все столбцы
                _items.Clear()
            End Sub
            Friend Sub Add(ByVal item As Column) ' Добавить столбец
                item._index = _items.Count 'Номер столбца
                _items.Add(item)
            End Sub
            Friend Function GetAt(ByVal index As Integer) As Column
                Return DirectCast(_items(index), Column)
            End Function
        End Class

        ''' <summary>
        ''' Setters notify the owning grid: a width change recomputes the scroll bars, a type change
        ''' rebuilds this column's cells through _index, and a format change edits the shared
        ''' FormatInfo, so cells reformat on the next paint. Width is not range-checked here.
        ''' </summary>
        Public Class Column
            Private _width As Integer
            Private _columnType As ColumnType = ColumnType.Text
            Friend _formatInfo As New FormatInfo
            Friend _index As Integer            'Номер столбца
            Private _owner As GridControl
            Friend Sub New(ByVal width As Integer, ByVal owner As GridControl)
                _width = width
                _owner = owner
            End Sub
            Public Function GetWidth() As Integer 'Ширина столбца
                Return _width
            End Function
            Public Sub SetWidth(ByVal value As Integer)
                _width = value
                _owner.UpdateScrollAndInvalidate()
            End Sub
            Public Function GetColumnType() As ColumnType 'Тип col
                Return _columnType
            End Function
            Public Sub SetColumnType(ByVal value As ColumnType) 'Задать Tип col
                _columnType = value
                _owner.ApplyColumnType(_index)
            End Sub
            Public Function GetFormat() As String
                Return _formatInfo._formatString
            End Function
            Public Sub SetFormat(ByVal value As String)
                _formatInfo._formatString = value
                _owner.InvalidateIfEnabled()
            End Sub
        End Class

        ''' <summary>
        ''' The cell array is sized once to lastColumn + 1, so changing the column count needs new
        ''' rows, which RebuildLayout creates. GetCell returns Nothing for an index out of range,
        ''' while SetCell has no bounds check.
        ''' </summary>
        Public Class Row
            Private _height As Integer
            Private _cells() As Cell
            Private _owner As GridControl
            Friend Sub New(ByVal height As Integer, _
                           ByVal lastColumn As Integer, _
                           ByVal owner As GridControl)
                _height = height : ReDim _cells(lastColumn)
                _owner = owner
            End Sub
            Public Function GetHeight() As Integer
                Return _height
            End Function
            Public Sub SetHeight(ByVal value As Integer)
                _height = value
                _owner.UpdateScrollAndInvalidate()
            End Sub
            Friend Function GetCell(ByVal index As Integer) As Cell
                If index >= 0 And index < _cells.Length Then Return _cells(index)
            End Function
            Friend Function SetCell(ByVal index As Integer, _
                                    ByVal value As Cell, _
                                    ByVal format As FormatInfo) As Boolean
                _cells(index) = value
                ' The FormatInfo is stored in the cell object. For a cell instance shared across
                ' slots, each call replaces the format set by the call before.
                _cells(index)._formatInfo = format
            End Function

            ''' <summary>
            ''' Compares GetText with String.Compare using the current culture, where Nothing sorts
            ''' before any string. The descending version only swaps the arguments.
            ''' </summary>
            Friend Class TextAscendingComparer
                Implements IComparer
                Private _column As Integer = 0
                Public Sub New(ByVal column As Integer)
                    _column = column
                End Sub
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                    Return String.Compare(DirectCast(x, Row).GetCell(_column).GetText(), DirectCast(y, Row).GetCell(_column).GetText())
                End Function
            End Class

            Friend Class TextDescendingComparer
                Implements IComparer
                Private _column As Integer = 0
                Public Sub New(ByVal column As Integer)
                    _column = column
                End Sub
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                    Return String.Compare(DirectCast(y, Row).GetCell(_column).GetText(), DirectCast(x, Row).GetCell(_column).GetText())
                End Function
            End Class

            Friend Class NumericParseAscendingComparer
                Implements IComparer
                Private _column As Integer = 0
                Public Sub New(ByVal column As Integer)
                    _column = column
                End Sub
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                    Return ParseValue(DirectCast(x, Row).GetCell(_column).GetText()).CompareTo(ParseValue(DirectCast(y, Row).GetCell(_column).GetText()))
                End Function
                Private Function ParseValue(ByVal text As String) As Double
                    Try
                        If text Is Nothing Then Return -2.8339517666313933E+78
                        Return Convert.ToDouble(text)
                    Catch ex As Exception
                        Return -2.83395176662169E+78
                    End Try
                End Function
            End Class

            Friend Class NumericParseDescendingComparer
                Implements IComparer
                Private _column As Integer = 0
                Public Sub New(ByVal column As Integer)
                    _column = column
                End Sub
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                    Return ParseValue(DirectCast(y, Row).GetCell(_column).GetText()).CompareTo(ParseValue(DirectCast(x, Row).GetCell(_column).GetText()))
                End Function
                Private Function ParseValue(ByVal text As String) As Double
                    Try
                        If text Is Nothing Then Return 2.8339517666313933E+78
                        Return Convert.ToDouble(text)
                    Catch ex As Exception
                        Return 2.83395176662169E+78
                    End Try
                End Function
            End Class

            ''' <summary>
            ''' Unboxes GetValue with DirectCast, so every cell of the column in the sorted range
            ''' must return a boxed Double, which NumericCell does; anything else throws
            ''' InvalidCastException.
            ''' </summary>
            Friend Class NumericAscendingComparer
                Implements IComparer
                Private _column As Integer = 0
                Public Sub New(ByVal column As Integer)
                    _column = column
                End Sub
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                    Return DirectCast(DirectCast(x, Row).GetCell(_column).GetValue(), Double).CompareTo(DirectCast(DirectCast(y, Row).GetCell(_column).GetValue(), Double))
                End Function
            End Class

            Friend Class NumericDescendingComparer
                Implements IComparer
                Private _column As Integer = 0
                Public Sub New(ByVal column As Integer)
                    _column = column
                End Sub
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                    Return DirectCast(DirectCast(y, Row).GetCell(_column).GetValue(), Double).CompareTo(DirectCast(DirectCast(x, Row).GetCell(_column).GetValue(), Double))
                End Function
            End Class

            ''' <summary>
            ''' Like the numeric comparers, each GetValue must be a boxed Date, as DateCell returns.
            ''' </summary>
            Friend Class DateAscendingComparer
                Implements IComparer
                Private _column As Integer = 0
                Public Sub New(ByVal column As Integer)
                    _column = column
                End Sub
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                    Return Date.Compare(DirectCast(DirectCast(x, Row).GetCell(_column).GetValue(), Date), DirectCast(DirectCast(y, Row).GetCell(_column).GetValue(), Date))
                End Function
            End Class

            Friend Class DateDescendingComparer
                Implements IComparer
                Private _column As Integer = 0
                Public Sub New(ByVal column As Integer)
                    _column = column
                End Sub
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                    Return Date.Compare(DirectCast(DirectCast(y, Row).GetCell(_column).GetValue(), Date), DirectCast(DirectCast(x, Row).GetCell(_column).GetValue(), Date))
                End Function
            End Class
        End Class

        ''' <summary>
        ''' The base for every grid cell. The style is shared until a setter clones it, which acts
        ''' as copy-on-write. _formatInfo stays Nothing until Row.SetCell assigns it, so Numeric and
        ''' Date cells cannot format text before they are placed in a row.
        ''' </summary>
        Public MustInherit Class Cell
            Friend _style As CellStyle
            Friend _formatInfo As FormatInfo
            Friend _owner As GridControl

            Public MustOverride Function GetText() As String
            Public MustOverride Sub SetText(ByVal text As String)
            Public MustOverride Function GetValue() As Object
            Public MustOverride Sub SetValue(ByVal value As Object)

            ''' <summary>
            ''' Stores the caller's CellStyle instance without copying it, so later changes to that
            ''' object show in this cell until one of its setters clones it.
            ''' </summary>
            Public Sub ApplyStyle(ByRef style As CellStyle)
                _style = style
                _owner.InvalidateIfEnabled()
            End Sub

            Friend Sub New(ByVal style As CellStyle, ByVal owner As GridControl)
                _style = style
                ' These lines change the StringFormat inside the style passed in, not a copy, so
                ' building any cell leaves the shared default style centred both ways.
                GetStringFormat().Alignment = StringAlignment.Center
                GetStringFormat().LineAlignment = StringAlignment.Center
                _owner = owner
            End Sub

            Public Function GetFont() As Font
                Return _style._font
            End Function

            Public Sub SetFont(ByVal value As Font)
                ' Cloning first limits the change to this cell; the other setters follow the same
                ' pattern.
                _style = _style.Clone()
                _style._font = value
                _owner.InvalidateIfEnabled()
            End Sub

            Public Function GetForeColor() As Color
                Return _style._foreColor
            End Function

            Public Sub SetForeColor(ByVal value As Color)
                _style = _style.Clone()
                _style._foreColor = value
                _owner.InvalidateIfEnabled()
            End Sub

            Public Overridable Function GetBackColor() As Color
                Return _style._backColor
            End Function

            Public Overridable Sub SetBackColor(ByVal value As Color)
                _style = _style.Clone()
                _style._backColor = value
                _owner.InvalidateIfEnabled()
            End Sub

            Public Overridable Function GetAltColor() As Color
                ' Nothing for a Color structure is its default value; only LabelCell overrides
                ' this to expose a real colour.
                Return Nothing
            End Function

            Public Overridable Sub SetAltColor(ByVal value As Color)
            End Sub

            Public Function GetStringFormat() As StringFormat
                Return _style._stringFormat
            End Function

            Public Sub SetStringFormat(ByVal value As StringFormat)
                _style = _style.Clone()
                _style._stringFormat = value
                _owner.InvalidateIfEnabled()
            End Sub

            Friend Overridable Sub DrawCell(ByVal g As Graphics, ByVal location As Point, ByVal cellSize As Point, Optional ByVal state As Integer = 0)
                Dim foreBrush As New SolidBrush(_style._foreColor)
                Dim backBrush As New SolidBrush(_style._backColor)
                If state = 1 Then
                    If _owner._selectionPalette = SelectionColors.Inverted Then
                        ' Inversion flips the ARGB bits and then forces the alpha to FF so the
                        ' colour stays opaque. For example, white FFFFFFFF becomes 00000000 and
                        ' then FF000000, which is black.
                        foreBrush.Color = Color.FromArgb((Not foreBrush.Color.ToArgb()) Or &HFF000000)
                        backBrush.Color = Color.FromArgb((Not backBrush.Color.ToArgb()) Or &HFF000000)
                    Else
                        foreBrush.Color = _owner._selectedTextColor
                        backBrush.Color = _owner._selectedBackColor
                    End If
                End If
                ' Callers pass data-area coordinates, and this shift by BorderSize moves them
                ' inside the frame; location is ByVal, so the caller's value is not affected.
                location.Offset(BorderSize, BorderSize)
                Dim bounds As New Rectangle(location.X, location.Y, cellSize.X, cellSize.Y)
                g.FillRectangle(backBrush, bounds)
                ' Cells four pixels or smaller in either direction get only the fill and lines.
                ' The background image is drawn after the text, on top of it.
                If cellSize.X > 4 And cellSize.Y > 4 Then
                    g.DrawString(GetDisplayText(), _style._font, foreBrush, bounds, _style._stringFormat)
                    If _style._backgroundImage IsNot Nothing Then
                        DrawCellImage(location, cellSize, g)
                    End If
                End If
                Dim pen As New Pen(_owner._gridColor)
                ' Top and left lines follow Style in the grid colour, while the right and bottom
                ' lines are always drawn in black.
                If (_owner.Style And GridLines.Horizontal) > 0 Then
                    g.DrawLine(pen, location.X, location.Y, location.X + cellSize.X, location.Y)
                End If
                If (_owner.Style And GridLines.Vertical) > 0 Then
                    g.DrawLine(pen, location.X, location.Y, location.X, location.Y + cellSize.Y)
                End If
                pen.Color = Color.Black
                g.DrawLine(pen, location.X + cellSize.X, location.Y, location.X + cellSize.X, location.Y + cellSize.Y)
                g.DrawLine(pen, location.X + cellSize.X, location.Y + cellSize.Y, location.X, location.Y + cellSize.Y)
                pen.Dispose()
                foreBrush.Dispose()
                backBrush.Dispose()
            End Sub

            ''' <summary>
            ''' Left is tested before Right and Top before Bottom; with neither, the image is
            ''' centred by integer division. For example, a 16-pixel image in a 50-pixel cell starts
            ''' (50 - 16) \ 2 = 17 pixels in.
            ''' </summary>
            Friend Overridable Sub DrawCellImage(ByVal location As Point, ByVal cellSize As Point, ByVal g As Graphics)
                Dim imagePos As Point
                With _style
                    If (._alignment And ImageAlignment.Left) > 0 Then
                        imagePos.X = location.X
                    ElseIf (._alignment And ImageAlignment.Right) > 0 Then
                        imagePos.X = location.X + cellSize.X - ._backgroundImage.Width
                    Else
                        imagePos.X = location.X + (cellSize.X - ._backgroundImage.Width) \ 2
                    End If
                    If (._alignment And ImageAlignment.Top) > 0 Then
                        imagePos.Y = location.Y
                    ElseIf (._alignment And ImageAlignment.Bottom) > 0 Then
                        imagePos.Y = location.Y + cellSize.Y - ._backgroundImage.Height
                    Else
                        imagePos.Y = location.Y + (cellSize.Y - ._backgroundImage.Height) \ 2
                    End If
                    g.DrawImage(._backgroundImage, imagePos)
                End With
            End Sub

            Friend Overridable Function GetDisplayText() As String
                ' Base display text from StringTable; TextCell, NumericCell and DateCell override
                ' it, and LabelCell draws its _text directly.
                Return StringTable.GetText86()
            End Function
        End Class

        ''' <summary>
        ''' Clones its style in the constructor and applies the label colours, so the shared default
        ''' style is never recoloured. GetBackColor returns Nothing and SetBackColor does nothing,
        ''' while the AltColor pair reads and writes the real background. DrawCell ignores the
        ''' selection state and draws a raised bevel: white top and left, dark grey right and
        ''' bottom, inset one pixel.
        ''' </summary>
        Friend Class LabelCell
            Inherits Cell
            Private _text As String

            Friend Sub New(ByVal style As CellStyle, ByVal owner As GridControl)
                MyBase.New(style, owner)
                _style = _style.Clone()
                _style._foreColor = _owner._labelTextColor
                _style._backColor = _owner._labelBackColor
            End Sub

            Public Overrides Function GetValue() As Object
                Return _text
            End Function

            Public Overrides Sub SetValue(ByVal value As Object)
                _text = DirectCast(value, String)
            End Sub

            Public Overrides Function GetBackColor() As Color
                Return Nothing
            End Function

            Public Overrides Sub SetBackColor(ByVal value As Color)
            End Sub

            Public Overrides Function GetAltColor() As Color
                Return _style._backColor
            End Function

            Public Overrides Sub SetAltColor(ByVal value As Color)
                _style = _style.Clone()
                _style._backColor = value
                _owner.InvalidateIfEnabled()
            End Sub

            Public Overrides Function GetText() As String
                Return _text
            End Function

            Public Overrides Sub SetText(ByVal text As String)
                _text = text
            End Sub

            Friend Overrides Sub DrawCell(ByVal g As Graphics, ByVal location As Point, ByVal cellSize As Point, Optional ByVal state As Integer = 0)
                Dim foreBrush As New SolidBrush(_style._foreColor)
                Dim backBrush As New SolidBrush(_style._backColor)
                Dim pen As New Pen(Color.White)
                location.Offset(BorderSize, BorderSize)
                Dim bounds As New Rectangle(location.X, location.Y, cellSize.X, cellSize.Y)
                g.FillRectangle(backBrush, bounds)
                If cellSize.X > 4 And cellSize.Y > 4 Then
                    g.DrawString(_text, _style._font, foreBrush, bounds, _style._stringFormat)
                    If _style._backgroundImage IsNot Nothing Then
                        DrawCellImage(location, cellSize, g)
                    End If
                End If
                location.Offset(1, 1)
                cellSize.Offset(-2, -2)
                g.DrawLine(pen, location.X, location.Y, location.X + cellSize.X, location.Y)
                g.DrawLine(pen, location.X, location.Y, location.X, location.Y + cellSize.Y)
                pen.Color = Color.DarkGray
                g.DrawLine(pen, location.X + cellSize.X, location.Y, location.X + cellSize.X, location.Y + cellSize.Y)
                g.DrawLine(pen, location.X + cellSize.X, location.Y + cellSize.Y, location.X, location.Y + cellSize.Y)
                pen.Dispose()
                foreBrush.Dispose()
                backBrush.Dispose()
            End Sub
        End Class

#Region "Класс только запись и чтение"
        ''' <summary>
        ''' Stores text as given and draws it unformatted. SetValue casts with DirectCast, so it
        ''' accepts only a String or Nothing.
        ''' </summary>
        Friend Class TextCell
            Inherits Cell
            Private _text As String

            Friend Sub New(ByVal style As CellStyle, ByVal owner As GridControl)
                MyBase.New(style, owner)
            End Sub

            Public Overrides Function GetValue() As Object
                Return _text
            End Function

            Public Overrides Sub SetValue(ByVal value As Object)
                _text = DirectCast(value, String)
            End Sub

            Public Overrides Function GetText() As String
                Return _text
            End Function

            Public Overrides Sub SetText(ByVal text As String)
                _text = text
            End Sub

            Friend Overrides Function GetDisplayText() As String
                Return _text
            End Function
        End Class
#End Region

#Region "Класс число"
        Friend Class NumericCell
            Inherits Cell
            Private _value As Double

            Friend Sub New(ByVal style As CellStyle, ByVal owner As GridControl)
                MyBase.New(style, owner)
            End Sub

            Public Overrides Function GetValue() As Object
                Return _value
            End Function

            Public Overrides Sub SetValue(ByVal value As Object)
                _value = DirectCast(value, Double)
            End Sub

            Public Overrides Function GetText() As String
                Return _value.ToString(_formatInfo._formatString)
            End Function

            Public Overrides Sub SetText(ByVal text As String)
                Try
                    _value = Convert.ToDouble(text)
                Catch ex As Exception
                    _value = 0
                End Try
            End Sub

            Friend Overrides Function GetDisplayText() As String
                Return _value.ToString(_formatInfo._formatString)
            End Function
        End Class
#End Region

#Region "Класс дата и время"
        ''' <summary>
        ''' Unlike NumericCell, a failed parse leaves the previous value unchanged. A new cell holds
        ''' the default Date value, and SetValue needs a boxed Date.
        ''' </summary>
        Friend Class DateCell
            Inherits Cell
            Private _value As Date

            Friend Sub New(ByVal style As CellStyle, ByVal owner As GridControl)
                MyBase.New(style, owner)
            End Sub

            Public Overrides Function GetValue() As Object
                Return _value
            End Function

            Public Overrides Sub SetValue(ByVal value As Object)
                _value = DirectCast(value, Date)
            End Sub

            Public Overrides Function GetText() As String
                Return _value.ToString(_formatInfo._formatString)
            End Function

            Public Overrides Sub SetText(ByVal text As String)
                Try
                    _value = Convert.ToDateTime(text)
                Catch ex As Exception
                End Try
            End Sub

            Friend Overrides Function GetDisplayText() As String
                Return _value.ToString(_formatInfo._formatString)
            End Function
        End Class
#End Region

        ''' <summary>
        ''' Public fields shared by reference between cells until a setter clones the style.
        ''' _alignment only positions the background image; text alignment comes from _stringFormat.
        ''' The constructor takes the font family name from StringTable at 8 points.
        ''' </summary>
        Public Class CellStyle
            Public _backgroundImage As Image
            Public _alignment As ImageAlignment
            Public _font As Font
            Public _foreColor As Color
            Public _backColor As Color
            Public _stringFormat As StringFormat

            Public Sub New()
                _font = New Font(StringTable.GetText243(), 8.0F, FontStyle.Regular)
                _foreColor = Color.Black
                _backColor = Color.White
                _stringFormat = New StringFormat()
            End Sub

            ''' <summary>
            ''' Clones the font, the StringFormat and any image, so changing the copy never reaches
            ''' the original; the colours are value types and are copied directly.
            ''' </summary>
            Public Function Clone() As CellStyle
                Dim copy As New CellStyle
                copy._backColor = _backColor
                copy._foreColor = _foreColor
                copy._alignment = _alignment
                copy._font = DirectCast(_font.Clone(), Font)
                copy._stringFormat = DirectCast(_stringFormat.Clone(), StringFormat)
                If _backgroundImage IsNot Nothing Then
                    copy._backgroundImage = DirectCast(_backgroundImage.Clone(), Image)
                End If
                Return copy
            End Function
        End Class

        ''' <summary>
        ''' _column holds a row index while a row is being resized; _offset is the pointer position
        ''' minus the size at the start of the drag.
        ''' </summary>
        Private Class DragState
            Public _column As Integer
            Public _offset As Integer
            Public Sub New()
            End Sub
        End Class

        ''' <summary>
        ''' As with the events, the row comes before the column, the same order as Item and the
        ''' reverse of Point's X and Y.
        ''' </summary>
        Public Delegate Sub ScrolledHandler(ByVal rowIndex As Integer, ByVal columnIndex As Integer)
        Public Delegate Sub CellDoubleClickHandler(ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal area As CellArea)

        Friend Enum SortDirection As Integer
            Ascending = 0
            Descending = 1
        End Enum

        Public Delegate Sub CellClickHandler(ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal area As CellArea)
        Public Delegate Sub SelectionChangedHandler(ByVal rowIndex As Integer, ByVal columnIndex As Integer)
#End Region

    End Class
End Namespace
