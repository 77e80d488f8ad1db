' Shows a detail grid inside a FlexGrid tree: each master row added by bnAddRow is followed by a
' placeholder row one level deeper, and the single child grid is laid over the placeholder of the
' expanded row. Expanding a row collapses any other open row, raises bnFillChildGrid so the host
' can fill the child grid, then sizes and places the child grid. nExpandedRow holds the open
' master row, and Tag on the child grid holds the same row for its own event handlers. Resize,
' scroll and size events keep the overlay aligned, and row changes skip over the placeholder row.
' bnChildGrid must be set before a row is expanded.
Imports C1.Win.C1FlexGrid


Public Partial Class fenlaVioMasterChildGrid
  Inherits C1FlexGrid
  Private Const BORDER_WIDTH As Integer = 4

#Region "Declarations"
  ''' <summary>
  ''' Raised with the master row index before the child grid is sized, so its filled rows determine
  ''' the height.
  ''' </summary>
  Public Event bnFillChildGrid(ByVal nRow As Integer)

  Private WithEvents oChildGrid As C1FlexGrid
  ''' <summary>
  ''' -1 when no row is open; otherwise the placeholder is at nExpandedRow + 1.
  ''' </summary>
  Private nExpandedRow As Integer = -1
#End Region

#Region "Properties"
  Public Property bnChildGrid() As C1FlexGrid
    Get
      Return oChildGrid
    End Get
    Set(ByVal value As C1FlexGrid)
      oChildGrid = value
      ' Makes the child grid a control inside this grid, so its Location is in this grid's client
      ' coordinates.
      oChildGrid.Parent = Me
    End Set
  End Property
#End Region

#Region "Methods"
  Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    'Add any initialization after the InitializeComponent() call.
    Me.Rows(0).Height = Me.Rows.DefaultSize
    ' Column 0 carries the tree buttons; its width is subtracted when sizing the child grid.
    Me.Cols(0).Width = 20
    Me.Cols(0).AllowResizing = False
  End Sub

  ''' <summary>
  ''' On a grid holding only header row 0, the first call adds master row 1 and placeholder row 2
  ''' and returns row 1.
  ''' </summary>
  Public Function bnAddRow(ByVal nChildCount As Integer) As Row
    Dim oNewRow As Row = Me.Rows.Add()
    oNewRow.IsNode = True
    Me.Tree.Column = 0
    Dim oSecondRow As Row = Me.Rows.Add()
    oSecondRow.AllowEditing = False
    oSecondRow.AllowDragging = False
    oSecondRow.AllowMerging = False
    oSecondRow.AllowResizing = False
    oSecondRow.StyleNew.Border.Direction = BorderDirEnum.Vertical
    ' Being one level deeper puts the placeholder under the master node, so collapsing the master
    ' hides it.
    oSecondRow.IsNode = True
    oSecondRow.Node.Level = oNewRow.Node.Level + 1
    oNewRow.Node.Expanded = False
    Return oNewRow
  End Function

  Protected Overrides Sub OnBeforeCollapse(ByVal e As RowColEventArgs)
    MyBase.OnBeforeCollapse(e)
    ' This runs before the toggle, so Expanded still shows the old state: True means the row is
    ' being collapsed.
    If Me.Rows(e.Row).Node.Expanded Then
      'Collapse right now, no need to fill
      Me.oChildGrid.Rows.Count = 1
      oChildGrid.Visible = False
      nExpandedRow = -1
    Else
      'Expand right now, fill first
      If nExpandedRow <> -1 Then
        Me.Rows(nExpandedRow).Node.Expanded = False
      End If
      If Not e.Row = Me.Row Then
        Me.Row = e.Row
      End If
      ' Filling comes before ResizeChildGrid because the height is read from the last row of the
      ' filled grid.
      RaiseEvent bnFillChildGrid(e.Row)
      ResizeChildGrid(e.Row)
      PositionChildGrid(e.Row)
      oChildGrid.Visible = True
      oChildGrid.Tag = e.Row
      nExpandedRow = e.Row
    End If
  End Sub

  Protected Overrides Sub OnAfterCollapse(ByVal e As RowColEventArgs)
    MyBase.OnAfterCollapse(e)
    If Me.Rows(e.Row).Node.Expanded Then
      ' When the master row is at or below the second-to-last visible row, scrolls so the
      ' placeholder below it is shown.
      If Not e.Row < Me.BottomRow - 1 Then
        Me.ShowCell(e.Row + 1, e.Col)
      End If
    End If
  End Sub

  Private Sub UpdateChildGrid(ByVal nParentRow As Integer)
    ResizeChildGrid(nParentRow)
    PositionChildGrid(nParentRow)
  End Sub

  Private Sub ResizeChildGrid(ByVal nParentRow As Integer)
    If oChildGrid Is Nothing Then
      Exit Sub
    End If
    If nParentRow < 1 Then
      Exit Sub
    End If
    Dim nHeight As Integer = 0
    Dim nWidth As Integer = 0
    nWidth = oChildGrid.Cols(oChildGrid.RightCol).Right
    ' For example, a grid 500 pixels wide gives 500 - 20 - 10 = 470.
    nWidth = Me.Width - Me.Cols(0).Width - 10
    ' Bottom of the last row, such as 80 for a 20-pixel header plus three 20-pixel rows.
    nHeight = oChildGrid.Rows(oChildGrid.Rows.Count - 1).Bottom
    oChildGrid.ClientSize = New Size(nWidth, nHeight)
    ' The placeholder row takes the child grid's outer height so the grid fits over it.
    Me.Rows(nParentRow + 1).Height = oChildGrid.Height
    If Me.Row >= Me.BottomRow - 1 Then
      Me.ShowCell(Me.Row + 1, Me.Col)
    End If
  End Sub

  Private Sub PositionChildGrid(ByVal nParentRow As Integer)
    If oChildGrid Is Nothing Then
      Exit Sub
    End If
    If nParentRow < 1 Then
      Exit Sub
    End If
    'Top
    Dim r As Rectangle = Me.GetCellRectDisplay(nParentRow, 0)
    ' Puts the child grid at the right edge of column 0 and the bottom of the master row; a master
    ' cell at (0, 40, 20, 20) gives Location (20, 60).
    r.X = r.Right
    r.Y = r.Bottom
    oChildGrid.Location = r.Location
  End Sub

  Private Sub oChildGrid_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles oChildGrid.AfterAddRow
    ' An empty Tag converts to 0, which ResizeChildGrid ignores through its row check.
    ResizeChildGrid(oChildGrid.Tag)
  End Sub

  Private Sub oChildGrid_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles oChildGrid.AfterResizeColumn
    ResizeChildGrid(oChildGrid.Tag)
  End Sub

  Private Sub oChildGrid_AfterResizeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles oChildGrid.AfterResizeRow
    ResizeChildGrid(oChildGrid.Tag)
  End Sub

  Private Sub fenlaVioMasterChildGrid_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.AfterResizeColumn
    ' With no open row, nExpandedRow is -1 and UpdateChildGrid does nothing.
    UpdateChildGrid(nExpandedRow)
  End Sub

  Private Sub fenlaVioMasterChildGrid_AfterResizeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.AfterResizeRow
    UpdateChildGrid(nExpandedRow)
  End Sub

  Private Sub fenlaVioMasterChildGrid_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles Me.AfterScroll
    PositionChildGrid(nExpandedRow)
  End Sub

  Private Sub fenlaVioMasterChildGrid_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles Me.BeforeRowColChange
    ' With row 3 open, moving down from 3 to placeholder 4 goes to row 5 if that is not the last
    ' row, and moving up from 5 to 4 goes to row 3; the original move is always cancelled.
    If e.NewRange.r1 = nExpandedRow + 1 Then
      If e.NewRange.r1 > e.OldRange.r1 Then
        If e.NewRange.r1 + 1 < Me.Rows.Count - 1 Then
          Me.Row = e.NewRange.r1 + 1
        End If
      Else
        Me.Row = e.NewRange.r1 - 1
      End If
      e.Cancel = True
    End If
  End Sub

  Private Sub fenlaVioMasterChildGrid_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
    UpdateChildGrid(nExpandedRow)
  End Sub
#End Region


End Class
