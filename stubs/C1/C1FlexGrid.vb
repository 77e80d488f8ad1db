' Stand-in for ComponentOne's grid (C1.Win.C1FlexGrid), which is not to be had here: a plain
' owner-drawn WinForms grid with rows and columns that hold values, binding to a DataTable, check
' boxes in Boolean columns (a click toggles them and raises CellChecked), outline nodes whose
' expanding and collapsing call OnBefore/AfterCollapse and hide the rows below them, row heights,
' cell rectangles and scrolling by rows.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Text.RegularExpressions

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None
    End Enum
End Namespace

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None
    End Enum

    Public Enum AllowResizingEnum
        None
    End Enum

    Public Enum AllowSortingEnum
        None
    End Enum

    Public Enum BorderDirEnum
        Vertical
    End Enum

    Public Interface IC1EmbeddedEditor
        Function C1EditorFormat(ByVal value As Object, ByVal mask As String) As String
        Function C1EditorGetStyle() As UITypeEditorEditStyle
        Function C1EditorGetValue() As Object
        Sub C1EditorInitialize(ByVal value As Object, ByVal editorAttributes As IDictionary)
        Function C1EditorKeyDownFinishEdit(ByVal e As KeyEventArgs) As Boolean
        Sub C1EditorUpdateBounds(ByVal rc As Rectangle)
        Function C1EditorValueIsValid() As Boolean
    End Interface

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Row As Integer
        Public ReadOnly Col As Integer

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Structure CellRange
        Public r1 As Integer
    End Structure

    Public Class RangeEventArgs
        Inherits EventArgs
        Public ReadOnly OldRange As CellRange
        Public ReadOnly NewRange As CellRange
        Public Cancel As Boolean

        Public Sub New(ByVal oldRange As CellRange, ByVal newRange As CellRange)
            Me.OldRange = oldRange
            Me.NewRange = newRange
        End Sub
    End Class

    Public Class CellBorder
        Public Property Direction As BorderDirEnum
    End Class

    Public Class CellStyle
        Public ReadOnly Property Border As New CellBorder
    End Class

    Public Class GridTree
        Public Property Column As Integer
    End Class

    Public Class Node
        Private ReadOnly _row As Row
        Private _expanded As Boolean = True
        Public Property Level As Integer

        Friend Sub New(ByVal row As Row)
            _row = row
        End Sub

        ''' <summary>Setting it calls OnBeforeCollapse, shows or hides the rows below, then calls OnAfterCollapse.</summary>
        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                If value = _expanded Then Return
                Dim grid As C1FlexGrid = _row.Grid
                Dim e As New RowColEventArgs(_row.Index, grid.Tree.Column)
                ' These args have no Cancel field, so every change goes through; in C1FlexGrid a
                ' BeforeCollapse handler can set e.Cancel to stop it.
                grid.RaiseBeforeCollapse(e)
                _expanded = value
                grid.LayoutNodes()
                grid.RaiseAfterCollapse(New RowColEventArgs(_row.Index, grid.Tree.Column))
            End Set
        End Property
    End Class

    Public Class Row
        Friend ReadOnly Grid As C1FlexGrid
        Friend ReadOnly Values As New Dictionary(Of Integer, Object)
        Private _height As Integer = -1
        Private _node As Node
        Private _visible As Boolean = True
        Friend Collapsed As Boolean

        Public Property AllowEditing As Boolean = True
        Public Property AllowDragging As Boolean = True
        Public Property AllowMerging As Boolean
        Public Property AllowResizing As Boolean = True
        Public Property IsNode As Boolean
        Public ReadOnly Property StyleNew As New CellStyle

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.Grid = grid
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return Grid.Rows.IndexOf(Me)
            End Get
        End Property

        Default Public Property Item(ByVal col As Integer) As Object
            Get
                Dim v As Object = Nothing
                If Values.TryGetValue(col, v) Then Return v
                Return If(col < Grid.Cols.Count AndAlso Grid.Cols(col).DataType Is GetType(Boolean) AndAlso Index >= Grid.Rows.Fixed, CObj(False), Nothing)
            End Get
            Set(ByVal value As Object)
                ' A bound grid keeps an empty cell as DBNull, as its DataTable would.
                Values(col) = If(value Is Nothing AndAlso TypeOf Grid.DataSource Is DataTable, DBNull.Value, value)
                Grid.Invalidate()
            End Set
        End Property

        Public ReadOnly Property Node As Node
            Get
                If _node Is Nothing Then _node = New Node(Me)
                Return _node
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible AndAlso Not Collapsed
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Grid.Invalidate()
            End Set
        End Property

        ''' <summary>-1 stands for Rows.DefaultSize.</summary>
        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(ByVal value As Integer)
                _height = value
                Grid.Invalidate()
            End Set
        End Property

        Friend ReadOnly Property HeightDisplay As Integer
            Get
                Return If(Visible, If(_height < 0, Grid.Rows.DefaultSize, _height), 0)
            End Get
        End Property

        ''' <summary>Top and bottom in the grid's unscrolled layout.</summary>
        Friend ReadOnly Property Top As Integer
            Get
                Dim y As Integer = 0
                For i As Integer = 0 To Index - 1
                    y += Grid.Rows(i).HeightDisplay
                Next
                Return y
            End Get
        End Property

        Public ReadOnly Property Bottom As Integer
            Get
                Return Top + HeightDisplay
            End Get
        End Property
    End Class

    Public Class RowCollection
        Implements IEnumerable(Of Row)
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _rows As New List(Of Row)
        Public Property Fixed As Integer = 1
        Public Property DefaultSize As Integer = 20

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Count As Integer
            Get
                Return _rows.Count
            End Get
            Set(ByVal value As Integer)
                While _rows.Count > value
                    _rows.RemoveAt(_rows.Count - 1)
                End While
                While _rows.Count < value
                    _rows.Add(New Row(_grid))
                End While
                _grid.LayoutNodes()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return _rows(index)
            End Get
        End Property

        Public Function Add() As Row
            Count += 1
            Return _rows(_rows.Count - 1)
        End Function

        Friend Function IndexOf(ByVal r As Row) As Integer
            Return _rows.IndexOf(r)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Row) Implements IEnumerable(Of Row).GetEnumerator
            Return _rows.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Column
        Private ReadOnly _grid As C1FlexGrid
        Private _width As Integer = -1
        Private _visible As Boolean = True
        Public Property AllowEditing As Boolean = True
        Public Property AllowResizing As Boolean = True
        Public Property DataType As Type

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                _grid.Invalidate()
            End Set
        End Property

        Friend ReadOnly Property WidthDisplay As Integer
            Get
                ' A width of -1 shows as a fixed 80 pixels here, where C1FlexGrid uses
                ' Cols.DefaultSize.
                Return If(_visible, If(_width < 0, 80, _width), 0)
            End Get
        End Property

        Friend ReadOnly Property Left As Integer
            Get
                Dim x As Integer = 0
                For i As Integer = 0 To _grid.Cols.IndexOf(Me) - 1
                    x += _grid.Cols(i).WidthDisplay
                Next
                Return x
            End Get
        End Property

        Public ReadOnly Property Right As Integer
            Get
                Return Left + WidthDisplay
            End Get
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _cols As New List(Of Column)
        ''' <summary>
        ''' Settable only inside this stub, by ColumnInfo; C1FlexGrid's Cols.Fixed is a public
        ''' read/write property.
        ''' </summary>
        Friend Property Fixed As Integer = 1

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Count As Integer
            Get
                Return _cols.Count
            End Get
            Set(ByVal value As Integer)
                While _cols.Count > value
                    _cols.RemoveAt(_cols.Count - 1)
                End While
                While _cols.Count < value
                    _cols.Add(New Column(_grid))
                End While
                _grid.Invalidate()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return _cols(index)
            End Get
        End Property

        Friend Function IndexOf(ByVal c As Column) As Integer
            Return _cols.IndexOf(c)
        End Function
    End Class

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private _topRow As Integer
        Private _row As Integer = -1
        Private _col As Integer = -1
        Private _updating As Integer
        Private _dataSource As Object

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Tree As New GridTree
        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property AutoResize As Boolean
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum
        ''' <summary>
        ''' Only stored: this stub draws no scroll bars and scrolls only through TopRow, while
        ''' C1FlexGrid shows the scroll bars this value asks for.
        ''' </summary>
        Public Property ScrollBars As ScrollBars
        Public Property StyleInfo As String

        Public Event CellChecked As EventHandler(Of RowColEventArgs)
        Public Event AfterAddRow As EventHandler(Of RowColEventArgs)
        Public Event AfterResizeColumn As EventHandler(Of RowColEventArgs)
        Public Event AfterResizeRow As EventHandler(Of RowColEventArgs)
        Public Event AfterScroll As EventHandler(Of RangeEventArgs)
        Public Event BeforeRowColChange As EventHandler(Of RangeEventArgs)
        Public Event EnterCell As EventHandler

        Public Sub New()
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            Rows.Count = 1
            Cols.Count = 1
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
        End Sub

        ''' <summary>Reads "count,fixed,…,Columns:n{Visible:False;Width:w;}…" as far as these parts go.</summary>
        Public WriteOnly Property ColumnInfo As String
            Set(ByVal value As String)
                ' Write-only here, and only the count, fixed count, Visible and Width are taken;
                ' C1FlexGrid's ColumnInfo can also be read back.
                Dim head As String() = value.Split(","c)
                Cols.Count = Integer.Parse(head(0))
                Cols.Fixed = Integer.Parse(head(1))
                For Each m As Match In Regex.Matches(value, "(\d+)\{([^}]*)\}")
                    Dim c As Column = Cols(Integer.Parse(m.Groups(1).Value))
                    If m.Groups(2).Value.Contains("Visible:False") Then c.Visible = False
                    Dim w = Regex.Match(m.Groups(2).Value, "Width:(\d+)")
                    If w.Success Then c.Width = Integer.Parse(w.Groups(1).Value)
                Next
            End Set
        End Property

        ''' <summary>A DataTable: one row per table row below the fixed rows, one column per table column right of the fixed columns.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                Dim table As DataTable = TryCast(value, DataTable)
                ' Any source other than a DataTable, such as a DataView, is only stored and builds
                ' no rows, while C1FlexGrid binds those too.
                If table Is Nothing Then Return
                Rows.Count = Rows.Fixed
                Rows.Count = Rows.Fixed + table.Rows.Count
                Cols.Count = Cols.Fixed + table.Columns.Count
                For c As Integer = 0 To table.Columns.Count - 1
                    Cols(Cols.Fixed + c).DataType = table.Columns(c).DataType
                    For r As Integer = 0 To table.Rows.Count - 1
                        ' Values are copied once, so grid edits never reach the table and later
                        ' table changes never show; C1FlexGrid stays bound to its source and puts
                        ' column captions in the fixed row, which stays empty here.
                        Rows(Rows.Fixed + r).Values(Cols.Fixed + c) = table.Rows(r)(c)
                    Next
                Next
                Invalidate()
            End Set
        End Property

        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(ByVal value As Integer)
                [Select](value, Math.Max(_col, Cols.Fixed))
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(ByVal value As Integer)
                [Select](_row, value)
            End Set
        End Property

        Public ReadOnly Property ColSel As Integer
            Get
                Return _col
            End Get
        End Property

        ''' <summary>Moves the cursor; BeforeRowColChange may cancel, EnterCell follows.</summary>
        Public Overloads Sub [Select](ByVal newRow As Integer, ByVal newCol As Integer)
            If newRow = _row AndAlso newCol = _col Then Return
            Dim e As New RangeEventArgs(New CellRange With {.r1 = _row}, New CellRange With {.r1 = newRow})
            RaiseEvent BeforeRowColChange(Me, e)
            If e.Cancel Then Return
            _row = newRow
            _col = newCol
            Invalidate()
            RaiseEvent EnterCell(Me, EventArgs.Empty)
        End Sub

        Public Property TopRow As Integer
            Get
                Return Math.Max(_topRow, Rows.Fixed)
            End Get
            Set(ByVal value As Integer)
                value = Math.Max(Rows.Fixed, Math.Min(value, Rows.Count - 1))
                If value = TopRow Then Return
                Dim oldRange As New CellRange With {.r1 = TopRow}
                _topRow = value
                Invalidate()
                RaiseEvent AfterScroll(Me, New RangeEventArgs(oldRange, New CellRange With {.r1 = value}))
            End Set
        End Property

        ''' <summary>The last row that is at least partly shown.</summary>
        Public ReadOnly Property BottomRow As Integer
            Get
                Dim last As Integer = TopRow
                For r As Integer = TopRow To Rows.Count - 1
                    If RowTopDisplay(r) >= ClientSize.Height Then Exit For
                    last = r
                Next
                Return last
            End Get
        End Property

        Public ReadOnly Property RightCol As Integer
            Get
                ' Always the last column, whatever the width or scroll position; in C1FlexGrid
                ' RightCol is the last column visible on screen.
                Return Cols.Count - 1
            End Get
        End Property

        ''' <summary>
        ''' wrap is ignored: the search ends at the last row with -1, where C1FlexGrid with wrap
        ''' True goes on from the top. A negative rowStart is treated as 0.
        ''' </summary>
        Public Function FindRow(ByVal value As Object, ByVal rowStart As Integer, ByVal col As Integer, ByVal wrap As Boolean) As Integer
            For r As Integer = Math.Max(rowStart, 0) To Rows.Count - 1
                If Object.Equals(Rows(r)(col), value) Then Return r
            Next
            Return -1
        End Function

        ''' <summary>
        ''' The column c is ignored because this stub scrolls only vertically; C1FlexGrid also
        ''' scrolls the column into view.
        ''' </summary>
        Public Sub ShowCell(ByVal r As Integer, ByVal c As Integer)
            If r < TopRow Then
                TopRow = r
            Else
                While r > BottomRow AndAlso TopRow < r
                    TopRow = TopRow + 1
                End While
            End If
        End Sub

        Public Function GetCellRectDisplay(ByVal r As Integer, ByVal c As Integer) As Rectangle
            Return New Rectangle(Cols(c).Left, RowTopDisplay(r), Cols(c).WidthDisplay, Rows(r).HeightDisplay)
        End Function

        Private Function RowTopDisplay(ByVal r As Integer) As Integer
            Dim y As Integer = 0
            For i As Integer = 0 To Rows.Fixed - 1
                If i < r Then y += Rows(i).HeightDisplay
            Next
            If r < Rows.Fixed Then Return y
            For i As Integer = TopRow To r - 1
                y += Rows(i).HeightDisplay
            Next
            For i As Integer = r To TopRow - 1
                y -= Rows(i).HeightDisplay
            Next
            Return y
        End Function

        Public Sub BeginUpdate()
            _updating += 1
        End Sub

        Public Sub EndUpdate()
            _updating -= 1
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overridable Sub OnBeforeCollapse(ByVal e As RowColEventArgs)
        End Sub

        Protected Overridable Sub OnAfterCollapse(ByVal e As RowColEventArgs)
        End Sub

        Friend Sub RaiseBeforeCollapse(ByVal e As RowColEventArgs)
            OnBeforeCollapse(e)
        End Sub

        Friend Sub RaiseAfterCollapse(ByVal e As RowColEventArgs)
            OnAfterCollapse(e)
        End Sub

        ''' <summary>Hides the rows under a collapsed node: the following rows of a deeper level.</summary>
        Friend Sub LayoutNodes()
            Dim hiddenBelowLevel As Integer = Integer.MaxValue
            For Each r As Row In Rows
                Dim level As Integer = If(r.IsNode, r.Node.Level, Integer.MaxValue)
                If level <= hiddenBelowLevel Then hiddenBelowLevel = Integer.MaxValue
                r.Collapsed = level > hiddenBelowLevel
                If r.IsNode AndAlso Not r.Collapsed AndAlso Not r.Node.Expanded Then hiddenBelowLevel = r.Node.Level
            Next
            Invalidate()
        End Sub

        ''' <summary>An outline button belongs to a node with rows of a deeper level below it.</summary>
        Private Function HasButton(ByVal r As Integer) As Boolean
            Return r + 1 < Rows.Count AndAlso (Not Rows(r + 1).IsNode OrElse Rows(r + 1).Node.Level > Rows(r).Node.Level)
        End Function

        Private Function HitTest(ByVal p As Point, ByRef hitRow As Integer, ByRef hitCol As Integer) As Boolean
            hitRow = -1
            hitCol = -1
            For r As Integer = 0 To Rows.Count - 1
                If r >= Rows.Fixed AndAlso r < TopRow Then Continue For
                Dim y As Integer = RowTopDisplay(r)
                If p.Y >= y AndAlso p.Y < y + Rows(r).HeightDisplay Then hitRow = r
            Next
            For c As Integer = 0 To Cols.Count - 1
                If p.X >= Cols(c).Left AndAlso p.X < Cols(c).Right Then hitCol = c
            Next
            Return hitRow >= 0 AndAlso hitCol >= 0
        End Function

        ''' <summary>A click moves the cursor, toggles a node in the tree column and a check box in a Boolean column.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim r, c As Integer
            If Not HitTest(e.Location, r, c) Then Return
            If Rows(r).IsNode AndAlso c = Tree.Column Then
                If HasButton(r) Then Rows(r).Node.Expanded = Not Rows(r).Node.Expanded
                Return
            End If
            If r >= Rows.Fixed Then [Select](r, c)
            If Cols(c).DataType Is GetType(Boolean) AndAlso Cols(c).AllowEditing AndAlso Rows(r).AllowEditing Then
                Dim v As Object = Rows(r)(c)
                Rows(r)(c) = Not (v IsNot Nothing AndAlso v IsNot DBNull.Value AndAlso CBool(v))
                RaiseEvent CellChecked(Me, New RowColEventArgs(r, c))
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _updating > 0 Then Return
            Dim g As Graphics = e.Graphics
            For r As Integer = 0 To Rows.Count - 1
                If (r >= Rows.Fixed AndAlso r < TopRow) OrElse Not Rows(r).Visible Then Continue For
                For c As Integer = 0 To Cols.Count - 1
                    If Not Cols(c).Visible Then Continue For
                    Dim rc As Rectangle = GetCellRectDisplay(r, c)
                    If rc.Top > ClientSize.Height Then Exit For
                    Dim isFixed As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
                    g.FillRectangle(If(isFixed, SystemBrushes.Control, If(r = _row, SystemBrushes.Info, SystemBrushes.Window)), rc)
                    g.DrawRectangle(SystemPens.ControlDark, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                    Dim v As Object = Rows(r)(c)
                    If Rows(r).IsNode AndAlso c = Tree.Column Then
                        If HasButton(r) Then g.DrawString(If(Rows(r).Node.Expanded, "−", "+"), Font, SystemBrushes.ControlText, rc.X + 2 + Rows(r).Node.Level * 8, rc.Y + 2)
                    ElseIf Cols(c).DataType Is GetType(Boolean) AndAlso Not isFixed Then
                        Dim state As ButtonState = If(v Is Nothing OrElse v Is DBNull.Value, ButtonState.Inactive Or ButtonState.Checked, If(CBool(v), ButtonState.Checked, ButtonState.Normal))
                        ControlPaint.DrawCheckBox(g, rc.X + 3, rc.Y + (rc.Height - 13) \ 2, 13, 13, state Or ButtonState.Flat)
                    ElseIf v IsNot Nothing Then
                        TextRenderer.DrawText(g, Convert.ToString(v), Font, rc, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    End If
                Next
            Next
        End Sub
    End Class

End Namespace
