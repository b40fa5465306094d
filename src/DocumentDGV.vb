''' <summary>
''' Configures a read-only, full-row-select grid that shows document lines in six fixed columns
''' addressed by the index constants, and records right-clicks so a context menu can act on the
''' clicked cell and line number. Initialize sets appearance and behaviour, and SetUpColumns creates
''' the columns the index constants refer to. Each mouse press reaches the recording handler once,
''' and a right-click on a selected row keeps the selection. Selection changes are forwarded as
''' DocumentDGVSelectionChanged unless SelectionChangeByCode is set.
''' </summary>
Public Class DocumentDGV
    Inherits System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Cell under the last right-click that hit a data cell; a right-click elsewhere resets it to
    ''' Nothing, and other buttons leave it unchanged.
    ''' </summary>
    Public ClickedCell As DataGridViewCell
    ''' <summary>
    ''' LineNo column value from the row of the last right-clicked cell.
    ''' </summary>
    Public ClickedLineNo As Integer
    ''' <summary>
    ''' Client coordinates of the latest mouse press, of any button.
    ''' </summary>
    Public HitPoint As Point
    Public Event DocumentDGVSelectionChanged()
    ''' <summary>
    ''' While True, selection changes do not raise DocumentDGVSelectionChanged, so callers can set
    ''' it around selection changes they make in code.
    ''' </summary>
    Public SelectionChangeByCode As Boolean = False
    ''' <summary>
    ''' Column positions created by SetUpColumns; CategoryColIndex (5) is also the last display
    ''' position, which the reorder handler tests.
    ''' </summary>
    Public Const IdColIndex = 0
    Public Const LineNoColIndex = 1
    Public Const TextColIndex = 2
    Public Const MemoColIndex = 3
    Public Const CodeColIndex = 4
    Public Const CategoryColIndex = 5

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub Initialize()

        MyBase.BackgroundColor = System.Drawing.Color.LightGray
        MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        MyBase.RowHeadersVisible = False
        MyBase.ShowCellToolTips = False

        MyBase.GridColor = Color.Beige

        ' Selected rows use the same light gray as the background, with black text.
        MyBase.DefaultCellStyle.SelectionBackColor = Color.LightGray
        MyBase.DefaultCellStyle.SelectionForeColor = Color.Black

        MyBase.AllowUserToAddRows = False
        MyBase.AllowUserToDeleteRows = False
        MyBase.AllowUserToOrderColumns = True
        MyBase.AllowUserToResizeRows = False

        MyBase.ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        MyBase.Dock = System.Windows.Forms.DockStyle.Fill
        MyBase.Location = New System.Drawing.Point(0, 0)
        MyBase.Name = "DocumentDataGridView"
        MyBase.ReadOnly = True
        MyBase.RowHeadersWidth = 25
        MyBase.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ' Rows are six pixels taller than the font, so a 13-pixel font gives 19-pixel rows.
        MyBase.RowTemplate.Height = Me.Font.Height + 6
        MyBase.Size = New System.Drawing.Size(698, 305)

    End Sub

    Public Sub SetUpColumns()

        'Set up the column count
        MyBase.ColumnCount = 6

        'Set up the column header names
        Me.Columns(DocumentDGV.IdColIndex).Name = "DocLineID"
        Me.Columns(DocumentDGV.LineNoColIndex).Name = "LineNo"
        Me.Columns(DocumentDGV.TextColIndex).Name = "Text"
        Me.Columns(DocumentDGV.MemoColIndex).Name = "Comments"
        Me.Columns(DocumentDGV.CodeColIndex).Name = "Codes"
        Me.Columns(DocumentDGV.CategoryColIndex).Name = "Categories"

        Me.Columns(DocumentDGV.IdColIndex).Visible = False

        'Set the appearance attributes for the line number column
        Me.Columns(DocumentDGV.LineNoColIndex).HeaderText = ""
        Me.Columns(DocumentDGV.LineNoColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(DocumentDGV.LineNoColIndex).Width = 30

        'Set the appearance attributes for the text column
        Columns(DocumentDGV.TextColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Columns(DocumentDGV.TextColIndex).Width = 300

        Me.Columns(DocumentDGV.MemoColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(DocumentDGV.MemoColIndex).HeaderText = "Memos"

        Me.Columns(DocumentDGV.CodeColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns(DocumentDGV.CategoryColIndex).SortMode = DataGridViewColumnSortMode.NotSortable
        ' The category column takes the remaining width of the grid.
        Me.Columns(DocumentDGV.CategoryColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

    Private Sub DocumentDGV_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnDisplayIndexChanged

        ' The column reported at display position 5 gets Fill, and a column at any other position
        ' goes back to NotSet, so reordering keeps the filling column at the right edge.
        If e.Column.DisplayIndex = DocumentDGV.CategoryColIndex Then
            e.Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Else
            e.Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        End If

    End Sub

    Private Sub DocumentDGV_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Me.ColumnHeaderMouseClick
        Me.ClearSelection()
    End Sub

    ''' <summary>
    ''' Mono's grid selects the clicked row alone for every mouse button; a right-click on a
    ''' selected line keeps the selection, as on Windows, and is only recorded for the context menu.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim hti As DataGridView.HitTestInfo = Me.HitTest(e.X, e.Y)
        ' A right-click on a selected row skips the base handling, which leaves the selection
        ' unchanged, and calls the recording handler directly because the skipped base call would
        ' raise MouseDown. Every other press goes to the base class, whose MouseDown event reaches
        ' that handler through its Handles clause.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso hti.RowIndex >= 0 AndAlso Rows(hti.RowIndex).Selected Then
            DocumentDGV_MouseDown(Me, e)
        Else
            MyBase.OnMouseDown(e)
        End If
    End Sub

    Private Sub DocumentDGV_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        Me.HitPoint.X = e.X
        Me.HitPoint.Y = e.Y

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim hti As DataGridView.HitTestInfo
            hti = Me.HitTest(e.X, e.Y)
            ' Only a hit on a data cell records the cell and line number; header or empty-area
            ' hits clear ClickedCell and keep the previous ClickedLineNo.
            If hti.Type = DataGridViewHitTestType.Cell Then
                Me.ClickedCell = Rows(hti.RowIndex).Cells(hti.ColumnIndex)
                ' The line number always comes from the LineNo column of the clicked row,
                ' whichever column was clicked.
                ClickedLineNo = CType(Rows(hti.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value, Integer)
            Else
                ClickedCell = Nothing

            End If
        End If

    End Sub


    Private Sub DocumentDGV_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SelectionChanged
        If SelectionChangeByCode = False Then
            RaiseEvent DocumentDGVSelectionChanged()
        End If
    End Sub

End Class
