''' <summary>
''' Lists a project's categories and, when one is picked, shows every document line tagged with it
''' in a grid, grouped by document, with print and print preview. SetProject stores the project
''' path, reloads the list and clears the grid. Picking a list item fetches that category's lines,
''' rebuilds CategoryLinesDS and binds it to Result. Both print handlers build a TablePrintDocument
''' from that same table and the selected category, so they rely on a category having been shown,
''' which is when their buttons are enabled.
''' </summary>
Public Class SeachByCategoryForm
    Private ProjectPath As String = ""
    Private CategoriesDS As DataSet
    Private CurrentCategoryId As Integer = -1
    Private CategoryLinesDS As DataSet
    Private Result As ResultDGV = New ResultDGV()

    Private Sub SeachByCategoryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Result has to be on the panel and initialized before SetUpColumns adds and names its
        ' columns.
        ResultPanel.Controls.Add(Result)
        Result.Initialize()
        SetUpColumns()
    End Sub

    Sub SetUpColumns()

        ' Each DataPropertyName matches a column of the table built in
        ' CategoriesListBox_SelectedIndexChanged, so binding fills these four columns.
        Result.ColumnCount = 4

        Result.Columns(0).Name = "Text"
        Result.Columns(0).DataPropertyName = "Text"
        Result.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        Result.Columns(1).Name = "LineNo"
        Result.Columns(1).DataPropertyName = "LineNo"
        Result.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

        Result.Columns(2).Name = "Codes"
        Result.Columns(2).DataPropertyName = "Codes"
        Result.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable

        Result.Columns(3).Name = "Categories"
        Result.Columns(3).DataPropertyName = "Categories"
        Result.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable

        ' Only the last column stretches to take up the remaining width.
        Result.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Sub SetProject(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath

        ' Resetting to -1 means no item is preselected unless some category id is -1, and clearing
        ' the grid and disabling printing leaves nothing from the previous project.
        CurrentCategoryId = -1
        ShowCategories(CurrentCategoryId)
        Result.DataSource = Nothing
        PrintPreviewToolStripButton.Enabled = False
        PrintToolStripButton.Enabled = False
    End Sub

    Private Sub ShowCategories(ByVal SetCategoryId As Integer)

        ' The list index is the row index of table 0, which the selection handler and
        ' CreatePrintDocument depend on to map a selected item back to its row.
        CategoriesDS = DB.GetCategories(ProjectPath)

        CategoriesListBox.Items.Clear()
        ' After Clear the list has no selection, so the handler's guard against an index below
        ' zero makes it load nothing.
        CategoriesListBox.SelectedIndex = -1
        For i As Integer = 0 To CategoriesDS.Tables(0).Rows.Count - 1
            'Add the Category's name to the listbox
            CategoriesListBox.Items.Add(CategoriesDS.Tables(0).Rows(i).Item("Category"))
            'If this category's id is equal to the current category id, make this category selected
            If CInt(CategoriesDS.Tables(0).Rows(i).Item("CategoryId")) = SetCategoryId Then
                ' Setting SelectedIndex raises SelectedIndexChanged, which loads that category's
                ' lines into the grid.
                CategoriesListBox.SelectedIndex = i
            End If
        Next
        CategoriesListBox.Focus()
    End Sub

    Private Sub CategoriesListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoriesListBox.SelectedIndexChanged
        If CategoriesListBox.SelectedIndex < 0 Then Exit Sub

        ' The list index picks the matching row of CategoriesDS, since ShowCategories added items
        ' in row order.
        Dim SelectedCategoryId As Integer = CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("CategoryID")

        Dim LinesDS As DataSet = DB.GetDocumentLinesWithCategory(ProjectPath, SelectedCategoryId)

        ' Fill grid with new data
        Me.CategoryLinesDS = New DataSet
        Dim CategoryLinesDT As New DataTable

        CategoryLinesDT.Columns.Add(New DataColumn("Text"))
        CategoryLinesDT.Columns.Add(New DataColumn("LineNo"))
        CategoryLinesDT.Columns.Add(New DataColumn("Codes"))
        CategoryLinesDT.Columns.Add(New DataColumn("Categories"))
        Me.CategoryLinesDS.Tables.Add(CategoryLinesDT)
        Me.CategoryLinesDS.Tables(0).TableName = "CategoryLines"

        Dim CurrentDocument As String = ""
        Dim LastLineNo As Integer = -1
        Dim LineRow As DataRow
        For Each LineRow In LinesDS.Tables(0).Rows

            ' If next document begins, insert this text
            If CStr(LineRow("DocumentName")) <> CurrentDocument Then

                ' If not first document, insert empty row at end of previous document
                If CurrentDocument <> "" Then
                    ' A blank row separates the last line of one document from the next document's
                    ' header.
                    NewResultRow(CategoryLinesDT, "", "", "", "")
                End If

                NewResultRow(CategoryLinesDT, "Document: " & CStr(LineRow("DocumentName")), "", "", "")

                ' Resetting to -1 means only a document whose first line is 0 starts without a
                ' blank row.
                LastLineNo = -1
                CurrentDocument = LineRow("DocumentName")
            End If

            ' A blank row marks where lines were skipped because they lack this category.
            If CInt(LineRow("LineNo")) <> LastLineNo + 1 Then
                NewResultRow(CategoryLinesDT, "", "", "", "")
            End If

            NewResultRow(CategoryLinesDT, LineRow("Text"), LineRow("LineNo"), LineRow("Codes"), LineRow("Categories"))

            ' Store the current lineno
            LastLineNo = LineRow("LineNo")
        Next

        ' Printing reads this same table, so it has to be filled before the print buttons are
        ' enabled.
        Result.DataSource = Me.CategoryLinesDS.Tables("CategoryLines")
        Result.AutoResizeColumns()
        PrintPreviewToolStripButton.Enabled = True
        PrintToolStripButton.Enabled = True
    End Sub

    Private Sub NewResultRow(ByVal DT As DataTable, ByVal Text As String, ByVal LineNo As String, ByVal Codes As String, ByVal Categories As String)
        Dim DR As DataRow = DT.NewRow
        DR(0) = Text
        DR(1) = LineNo
        DR(2) = Codes
        DR(3) = Categories
        DT.Rows.Add(DR)
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Dim PrintDlg As New PrintPreviewDialog
        PrintDlg.PrintPreviewControl.AutoZoom = False
        PrintDlg.PrintPreviewControl.Zoom = 1.0
        PrintDlg.Height = 600
        PrintDlg.Width = 800

        Dim pd As TablePrintDocument = CreatePrintDocument()
        pd.DefaultPageSettings.Landscape = True
        PrintDlg.Document = pd
        PrintDlg.Icon = Me.Icon

        Try
            PrintDlg.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Both the dialog and the document are disposed once the preview closes, including after
        ' an error.
        PrintDlg.Dispose()
        pd.Dispose()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Dim PrintDlg As New PrintDialog()
        Dim PD As TablePrintDocument = CreatePrintDocument()
        PD.DefaultPageSettings.Landscape = True
        PrintDlg.Document = PD

        Try
            ' Printing starts only if the user confirms the dialog, using the document set on it.
            If PrintDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintingHelper.Print(PD)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Function CreatePrintDocument() As TablePrintDocument
        ' Create the printdocument

        Dim PrintColumns As New PrintColumns
        PrintColumns.Clear()
        PrintColumns.Add(New PrintColumn("Text"))
        PrintColumns.Add(New PrintColumn("LineNo"))
        PrintColumns.Add(New PrintColumn("Codes"))
        PrintColumns.Add(New PrintColumn("Categories"))
        Dim headertext1 As String = System.IO.Path.GetFileNameWithoutExtension(ProjectPath)
        ' Needs a selected category: a SelectedIndex of -1 would make this row lookup fail.
        Dim headertext2 As String = "Category: " & CStr(CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("Category"))
        ' The grid is passed along with its bound table, and the four print columns use the same
        ' names as the grid columns.
        Dim PD As New TablePrintDocument(headertext1, headertext2, Me.CategoryLinesDS.Tables(0), Result, PrintColumns, 1.0F)
        PD.DefaultPageSettings.Margins.Top = 19.85       '0.5 cm
        PD.DefaultPageSettings.Margins.Bottom = 19.85    '0.5 cm
        PD.DefaultPageSettings.Margins.Left = 39.7       '1 cm
        PD.DefaultPageSettings.Margins.Right = 39.7      '1 cm
        Return PD
    End Function

End Class
