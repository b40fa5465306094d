' Builds the memo and code entries of the document grid's context menu, handles their clicks, and
' also covers the toolbar code buttons, switching documents, the grid font, and renaming or
' deleting a document. Each submenu entry carries a memo or code name as its text. Its click
' handler turns that text back into an id, writes the change to the project at
' CurrentProject.ProjectPath, reloads the affected columns of the document's line table, then
' copies them into DocumentDGV. Column 3 of that table holds memos, 4 codes and 5 categories.
' Whether the clicked line lies inside Selection decides whether an action targets that one line
' or the whole selection, so the DocumentDGV click state and Selection must be set before any of
' these menus or handlers run.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Handle Code and Memo Popup Menus"

    ''' <summary>
    ''' Appends four entries to DocumentContextMenuStrip: show/edit, new, add existing and delete
    ''' memo. Nothing is removed from the strip here, so calling this twice without clearing the
    ''' strip would add the entries twice.
    ''' </summary>
    Private Sub CreateMemoMenus()

        Dim NewMemoItemString As String

        Dim AddMemoItem As ToolStripMenuItem
        Dim RemoveMemoItemString As String
        Dim RemoveMemoItem As ToolStripMenuItem

        Dim MemosDS As DataSet
        Dim ExistingMemosDT As DataTable
        Dim ListMemoItemString As String
        Dim ListMemoItem As ToolStripMenuItem
        Dim item As ToolStripItem
        Dim CurrentLineSelected As Boolean

        ' If the clicked line is part of the selection, the menu acts on the whole selection; if
        ' not, it acts on the clicked line alone, even when other lines are selected.
        CurrentLineSelected = Me.Selection.Contains(Me.DocumentDGV.ClickedLineNo)
        If Not CurrentLineSelected Then
            ' The DocLineId is found by using the clicked grid row index as a row index into the
            ' Lines table, so grid rows and table rows must stay in the same order.
            MemosDS = GetDocLineComments(CurrentProject.ProjectPath, _
               CInt(CurrentProject.CurrentDocument.Lines.Rows(Me.DocumentDGV.ClickedCell.RowIndex)("DocLineId")))
        Else
            ' The whole selection is handed over as an SQL fragment built from its ranges, so the
            ' query returns the memos found on any selected line.
            MemosDS = GetSelectedComments(CurrentProject.ProjectPath, _
               Selection.GetSQLString())
        End If

        Dim ListMemoImage As System.Drawing.Image = _
            Global.OpenCode.My.Resources.Resources.NoteHS

        ListMemoItemString = "Show (Edit) Memo"
        ListMemoItem = New System.Windows.Forms.ToolStripMenuItem(ListMemoItemString, ListMemoImage)
        ' With no memos on the line or selection, the show entry stays visible but disabled, and
        ' its submenu stays empty.
        If MemosDS.Tables(0).Rows.Count = 0 Then
            ListMemoItem.Enabled = False
        End If
        If MemosDS.Tables(0).Rows.Count >= 1 Then
            For Each row As DataRow In MemosDS.Tables(0).Rows
                ' The memo name is the only link back to the memo: the click handler reads this
                ' text and looks the id up by name.
                item = New ToolStripMenuItem(CStr(row.Item("CommentName")), Nothing, AddressOf ShowCommentByNameMenuItem_Click)
                ListMemoItem.DropDownItems.Add(item)
            Next
        End If
        Me.DocumentContextMenuStrip.Items.Add(ListMemoItem)

        If Not CurrentLineSelected Then
            ' The label uses the line number shown in the grid's line-number column for the
            ' clicked row.
            NewMemoItemString = "New Memo to line " & CStr(Me.DocumentDGV.Rows(Me.DocumentDGV.ClickedCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
            ' Both variants use the same handler, which always passes Me.Selection to the popup.
            AddMemoItem = New ToolStripMenuItem(NewMemoItemString, Nothing, AddressOf NewCommentMenuItem_Click)
            Me.DocumentContextMenuStrip.Items.Add(AddMemoItem)
        Else
            NewMemoItemString = "New Memo to selected lines"
            AddMemoItem = New ToolStripMenuItem(NewMemoItemString, Nothing, AddressOf NewCommentMenuItem_Click)
            Me.DocumentContextMenuStrip.Items.Add(AddMemoItem)
        End If

        If Not CurrentLineSelected Then
            NewMemoItemString = "Add Memo to line " & CStr(Me.DocumentDGV.Rows(Me.DocumentDGV.ClickedCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
            ' This entry has no click handler; it only serves as the parent of the list of the
            ' project's existing memos filled in below.
            AddMemoItem = New ToolStripMenuItem(NewMemoItemString)
            Me.DocumentContextMenuStrip.Items.Add(AddMemoItem)
        Else
            NewMemoItemString = "Add Memo to selected lines"
            AddMemoItem = New ToolStripMenuItem(NewMemoItemString)
            Me.DocumentContextMenuStrip.Items.Add(AddMemoItem)
        End If

        ' AddMemoItem now refers to the add-existing entry, not the new-memo entry, so only that
        ' entry is disabled or filled. The list holds every memo in the project, not only those on
        ' the clicked lines.
        ExistingMemosDT = GetProjectComments(CurrentProject.ProjectPath)
        If ExistingMemosDT.Rows.Count = 0 Then
            AddMemoItem.Enabled = False
        Else
            For Each row As DataRow In ExistingMemosDT.Rows
                item = New ToolStripMenuItem(CStr(row.Item("CommentName")), _
                    Nothing, AddressOf AddExistingCommentMenuItem_Click)
                AddMemoItem.DropDownItems.Add(item)
            Next
        End If

        RemoveMemoItemString = "Delete Memo"
        If CurrentLineSelected Then
            RemoveMemoItemString = RemoveMemoItemString & " from selected lines"
        Else
            RemoveMemoItemString = RemoveMemoItemString & _
            " from line " & CStr(Me.DocumentDGV.Rows(Me.DocumentDGV.ClickedCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
        End If

        ' The delete submenu lists the same memos as the show submenu, the ones already attached
        ' to the line or selection, so an empty result disables both.
        RemoveMemoItem = New ToolStripMenuItem(RemoveMemoItemString)
        If MemosDS.Tables(0).Rows.Count = 0 Then RemoveMemoItem.Enabled = False
        If MemosDS.Tables(0).Rows.Count >= 1 Then
            For Each row As DataRow In MemosDS.Tables(0).Rows
                item = New ToolStripMenuItem(CStr(row.Item("CommentName")), _
                    Nothing, AddressOf DeleteCommentByNameMenuItem_Click)
                RemoveMemoItem.DropDownItems.Add(item)
            Next
        End If
        Me.DocumentContextMenuStrip.Items.Add(RemoveMemoItem)

    End Sub
    ''' <summary>
    ''' Display comment History (can be several) for the current coded line or selection
    ''' see also Sub MemoPopUpForm_CommentNameChange
    ''' </summary>
    Private Sub ShowCommentByNameMenuItem_Click(sender As Object, e As EventArgs)
        ' The sender is the submenu entry whose text is the memo name, so the id is found by name.
        Dim MenuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim CommentName As String = MenuItem.Text
        Dim CommentId As Integer = GetCommentIDByName(CurrentProject.ProjectPath, CommentName)
        Dim CurrentLineNo As Integer
        Dim CurrentLineId As Integer
        ' The popup must exist and be positioned before a comment is loaded into it.
        InitMemoPopUp()
        ' The line id and line number come from the grid row of the current cell, read from the id
        ' and line-number columns.
        CurrentLineId = CInt(Me.DocumentDGV.Rows(Me.DocumentDGV.CurrentCell.RowIndex).Cells(DocumentDGV.IdColIndex).Value)
        CurrentLineNo = CInt(Me.DocumentDGV.Rows(Me.DocumentDGV.CurrentCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
        Me.MemoPopUpForm.LoadComment(CurrentProject.ProjectPath, CurrentLineNo, CurrentLineId, CommentId)
        'a memo Name change event will be received by the mainform (MemoPopUpForm_CommentNameChange)
        Me.MemoPopUpForm.Show()
    End Sub

    ''' <summary>
    ''' Opens the popup in new-memo mode for the current selection; the memo column is refreshed
    ''' later through MemoPopUpForm_CommentNameChange.
    ''' </summary>
    Private Sub NewCommentMenuItem_Click(sender As Object, e As EventArgs)
        InitMemoPopUp()
        Me.MemoPopUpForm.NewComment(CurrentProject.ProjectPath, Me.Selection)
        'a memo Name change event will be received by the mainform (MemoPopUpForm_CommentNameChange)
        Me.MemoPopUpForm.Show()
    End Sub

    ''' <summary>
    ''' Attaches an existing memo, chosen by name, to the clicked line or to every line of the
    ''' selection, then recopies the memo column of every grid row.
    ''' </summary>
    Private Sub AddExistingCommentMenuItem_Click(sender As Object, e As EventArgs)

        Dim MenuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim CommentName As String = MenuItem.Text
        Dim CommentId As Integer = GetCommentIDByName(CurrentProject.ProjectPath, CommentName)

        Dim CurrentLineSelected As Boolean  'When no selection, selection is the current line
        CurrentLineSelected = Me.Selection.Contains(Me.DocumentDGV.ClickedLineNo)

        If Not CurrentLineSelected Then
            Dim DocLineId As Integer
            ' Column 0 of the clicked row is read as the document line id.
            DocLineId = CInt(CurrentDocument.Rows(Me.DocumentDGV.ClickedCell.RowIndex)(0))
            AddCommentToDocLine(CurrentProject.ProjectPath, DocLineId, CommentId)
            ' Only this row's memo list (column 3) is rebuilt from the project, so the rest of the
            ' table does not have to be reloaded.
            CurrentDocument.Rows(Me.DocumentDGV.ClickedCell.RowIndex)(3) = _
                GetLineCommentsList(CurrentProject.ProjectPath, DocLineId)
        Else
            Dim CurrentSelectionIndex As Integer
            Dim CurrentLineId As Integer
            ' Each selection range covers document line ids from StartId to EndId inclusive; a
            ' range with StartId 40 and EndId 42 makes three calls, for ids 40, 41 and 42.
            For CurrentSelectionIndex = 0 To Me.Selection.Count - 1
                For CurrentLineId = Me.Selection(CurrentSelectionIndex).StartId To Me.Selection(CurrentSelectionIndex).EndId
                    AddCommentToDocLine(CurrentProject.ProjectPath, CurrentLineId, CommentId)
                Next CurrentLineId
            Next CurrentSelectionIndex
            ' After a selection update, the memo lists of the whole document are reloaded, because
            ' many rows may have changed.
            CurrentProject.CurrentDocument.UpdateDocumentComments()
        End If
        Dim RowIndex As Integer
        ' Both branches end here, so the memo column of every grid row is rewritten from column 3
        ' of the line table, even when only one line changed.
        For RowIndex = 0 To Me.DocumentDGV.Rows.Count - 1
            Me.DocumentDGV.Rows(RowIndex).Cells(DocumentDGV.MemoColIndex).Value = CStr(CurrentDocument.Rows(RowIndex)(3))
        Next RowIndex

    End Sub

    ''' <summary>
    ''' Removes the named memo from every line id in every selection range, then reloads all memo
    ''' lists and recopies the memo column of every grid row. Unlike the add handler, it does not
    ''' check whether the clicked line is in the selection.
    ''' </summary>
    Private Sub DeleteCommentByNameMenuItem_Click(sender As Object, e As EventArgs)

        Dim MenuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim CommentName As String = MenuItem.Text
        Dim CommentId As Integer = GetCommentIDByName(CurrentProject.ProjectPath, CommentName)
        Dim CurrentSelectionIndex As Integer
        Dim CurrentLineId As Integer
        For CurrentSelectionIndex = 0 To Me.Selection.Count - 1
            For CurrentLineId = Me.Selection(CurrentSelectionIndex).StartId To Me.Selection(CurrentSelectionIndex).EndId
                DeleteCommentFromDocLine(CurrentProject.ProjectPath, CurrentLineId, CommentId)
            Next CurrentLineId
        Next CurrentSelectionIndex
        CurrentProject.CurrentDocument.UpdateDocumentComments()
        Dim RowIndex As Integer
        For RowIndex = 0 To Me.DocumentDGV.Rows.Count - 1
            Me.DocumentDGV.Rows(RowIndex).Cells(DocumentDGV.MemoColIndex).Value = CStr(CurrentDocument.Rows(RowIndex)(3))
        Next

    End Sub

    ''' <summary>
    ''' Creates the memo popup once and reuses it. Setting Owner keeps the popup with the main form.
    ''' </summary>
    Public Sub InitMemoPopUp()
        If Me.MemoPopUpForm Is Nothing Then
            Me.MemoPopUpForm = New MemoPopUpForm()
            Me.MemoPopUpForm.Owner = Me
        End If
        ' A popup that is already shown keeps its position; only a hidden one is moved next to the
        ' click.
        If Not Me.MemoPopUpForm.Visible Then
            Me.MemoPopUpForm.StartPosition = FormStartPosition.Manual
            ' HitPoint is in grid coordinates and is turned into screen coordinates. The popup is
            ' placed 30 px to the right and one popup height above it. For example, a hit at
            ' screen point (400, 150) with a popup 200 px high gives (430, -50), and the Y value
            ' is then set to 2.
            Dim TopLeft As Point = Me.DocumentDGV.PointToScreen(Me.DocumentDGV.HitPoint)
            TopLeft.X = TopLeft.X + 30
            TopLeft.Y = TopLeft.Y - Me.MemoPopUpForm.Height
            If TopLeft.Y < 0 Then TopLeft.Y = 2
            Me.MemoPopUpForm.Location = TopLeft
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as CreateMemoMenus with two entries. "Assign code" lists every code
    ''' in the project; "Remove code" lists only the codes already on the clicked line or selection.
    ''' </summary>
    Private Sub CreateCodeMenus()

        Dim NewCodeItemString As String
        Dim AddCodeItem As ToolStripMenuItem

        Dim RemoveCodeItemString As String
        Dim RemoveCodeItem As ToolStripMenuItem

        Dim CodesDS As DataSet
        Dim ExistingCodesDT As DataTable
        Dim item As ToolStripItem
        Dim CurrentLineSelected As Boolean

        CurrentLineSelected = Me.Selection.Contains(Me.DocumentDGV.ClickedLineNo)
        If Not CurrentLineSelected Then
            CodesDS = GetDocLineCodes(CurrentProject.ProjectPath, _
               CInt(CurrentProject.CurrentDocument.Lines.Rows(Me.DocumentDGV.ClickedCell.RowIndex)("DocLineId")))
        Else
            CodesDS = GetSelectedCodes(CurrentProject.ProjectPath, _
               Selection.GetSQLString())
        End If

        If Not CurrentLineSelected Then
            ' The label uses ClickedLineNo, while the remove label below reads the grid's
            ' line-number column.
            NewCodeItemString = "Assign code to line " & CStr(Me.DocumentDGV.ClickedLineNo)
            AddCodeItem = New ToolStripMenuItem(NewCodeItemString)
            Me.DocumentContextMenuStrip.Items.Add(AddCodeItem)
        Else
            NewCodeItemString = "Assign code to selected lines"
            AddCodeItem = New ToolStripMenuItem(NewCodeItemString)
            Me.DocumentContextMenuStrip.Items.Add(AddCodeItem)
        End If

        ' An empty project code list disables the assign entry, so no submenu can be opened from
        ' it.
        ExistingCodesDT = GetCodes(CurrentProject.ProjectPath).Tables(0)
        If ExistingCodesDT.Rows.Count = 0 Then
            AddCodeItem.Enabled = False
        Else
            For Each row As DataRow In ExistingCodesDT.Rows
                item = New ToolStripMenuItem(CStr(row.Item("Code")), Nothing, AddressOf AddExistingCodeMenuItem_Click)
                AddCodeItem.DropDownItems.Add(item)
            Next
        End If

        RemoveCodeItemString = "Remove code"
        If CurrentLineSelected Then
            RemoveCodeItemString = RemoveCodeItemString & " from selected lines"
        Else
            RemoveCodeItemString = RemoveCodeItemString & _
                " from line " & CStr(Me.DocumentDGV.Rows(Me.DocumentDGV.ClickedCell.RowIndex).Cells(DocumentDGV.LineNoColIndex).Value)
        End If

        RemoveCodeItem = New ToolStripMenuItem(RemoveCodeItemString)
        ' The remove entry is disabled when the line or selection carries no code.
        If CodesDS.Tables(0).Rows.Count = 0 Then RemoveCodeItem.Enabled = False
        If CodesDS.Tables(0).Rows.Count >= 1 Then
            For Each row As DataRow In CodesDS.Tables(0).Rows
                item = New ToolStripMenuItem(CStr(row.Item("Code")), _
                    Nothing, AddressOf RemoveCodeByNameMenuItem_Click)
                RemoveCodeItem.DropDownItems.Add(item)
            Next
        End If
        Me.DocumentContextMenuStrip.Items.Add(RemoveCodeItem)

    End Sub

    ''' <summary>
    ''' Assigns the code named by the clicked entry, either to the clicked line or to the selection,
    ''' then refreshes the grid's code and category cells and tells listeners through CodeChange.
    ''' </summary>
    Private Sub AddExistingCodeMenuItem_Click(sender As Object, e As EventArgs)
        Dim MenuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim CodeName As String = MenuItem.Text
        Dim CodeId As Integer = GetCodeIdByName(CurrentProject.ProjectPath, CodeName)

        Dim CurrentLineSelected As Boolean  'When no selection, selection is the current line
        CurrentLineSelected = Me.Selection.Contains(Me.DocumentDGV.ClickedLineNo)
        Dim CurrentDocLineId As Integer
        If Not CurrentLineSelected Then
            ' The clicked line's code list (column 4) and category list (column 5) are rebuilt
            ' from the project for that line only, then copied into the grid row. When
            ' CurrentDocument was set from CurrentProject.CurrentDocument.Lines, as the document
            ' combo box handler does, the copy reads the values just written.
            CurrentDocLineId = CInt(CurrentProject.CurrentDocument.Lines.Rows(Me.DocumentDGV.ClickedCell.RowIndex)("DocLineId"))
            AddcodeToDocLine(CurrentProject.ProjectPath, CurrentDocLineId, CodeId)
            CurrentDocument.Rows(Me.DocumentDGV.ClickedCell.RowIndex)(4) = GetLineCodeList(CurrentProject.ProjectPath, CurrentDocLineId)
            CurrentDocument.Rows(Me.DocumentDGV.ClickedCell.RowIndex)(5) = GetLineCategoryList(CurrentProject.ProjectPath, CurrentDocLineId)
            ' ClickedLineNo - 1 is used as the grid row index, so line numbers start at 1 and
            ' match the row order.
            UpdateCodeAndCategoryForLineNo(Me.DocumentDGV.ClickedLineNo)
        Else
            ' For a selection, codes and categories of the whole document are reloaded, but only
            ' the selected rows are recopied into the grid. ShowSelectedCodes refreshes the list
            ' of codes on the selection.
            AddcodeToSelection(CurrentProject.ProjectPath, CodeId, Selection)
            CurrentProject.CurrentDocument.UpdateDocumentCodes()
            CurrentProject.CurrentDocument.UpdateDocumentCategories()
            UpdateCodeAndCategoryForSelection()
            ShowSelectedCodes()
        End If

        ToolStripStatusLabel1.Text = "Code assigned."
        RaiseEvent CodeChange()
    End Sub

    ''' <summary>
    ''' Mirrors AddExistingCodeMenuItem_Click for removal. For a selection, the lines are passed as
    ''' an SQL fragment, not as the selection object.
    ''' </summary>
    Private Sub RemoveCodeByNameMenuItem_Click(sender As Object, e As EventArgs)

        Dim MenuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim CodeName As String = MenuItem.Text
        Dim CodeId As Integer = GetCodeIdByName(CurrentProject.ProjectPath, CodeName)
        Dim CurrentLineSelected As Boolean  'When no selection, selection is the current line
        CurrentLineSelected = Me.Selection.Contains(Me.DocumentDGV.ClickedLineNo)
        Dim CurrentDocLineId As Integer
        If Not CurrentLineSelected Then
            CurrentDocLineId = CInt(CurrentProject.CurrentDocument.Lines.Rows(Me.DocumentDGV.ClickedCell.RowIndex)("DocLineId"))
            RemoveCodeFromDocLineCode(CurrentProject.ProjectPath, CurrentDocLineId, CodeId)
            CurrentDocument.Rows(Me.DocumentDGV.ClickedCell.RowIndex)(4) = GetLineCodeList(CurrentProject.ProjectPath, CurrentDocLineId)
            CurrentDocument.Rows(Me.DocumentDGV.ClickedCell.RowIndex)(5) = GetLineCategoryList(CurrentProject.ProjectPath, CurrentDocLineId)
            UpdateCodeAndCategoryForLineNo(Me.DocumentDGV.ClickedLineNo)
        Else
            RemoveCodeFromSelection(CurrentProject.ProjectPath, Selection.GetSQLString(), CodeId)
            CurrentProject.CurrentDocument.UpdateDocumentCodes()
            CurrentProject.CurrentDocument.UpdateDocumentCategories()
            UpdateCodeAndCategoryForSelection()
            ShowSelectedCodes()
        End If
        ToolStripStatusLabel1.Text = "Code removed."
        ' The project code list is refreshed after every removal, in both branches; the add
        ' handler does not do this.
        ShowCodes()
        RaiseEvent CodeChange()
    End Sub

#End Region


    ''' <summary>
    ''' Raised by the memo popup; reloads the memo lists of the whole document and recopies the memo
    ''' column of every grid row.
    ''' </summary>
    Private Sub MemoPopUpForm_CommentNameChange() Handles MemoPopUpForm.CommentNameChange
        CurrentProject.CurrentDocument.UpdateDocumentComments()
        Dim RowIndex As Integer
        For RowIndex = 0 To Me.DocumentDGV.Rows.Count - 1
            Me.DocumentDGV.Rows(RowIndex).Cells(DocumentDGV.MemoColIndex).Value = CStr(CurrentDocument.Rows(RowIndex)(3))
        Next
    End Sub

    ''' <summary>
    ''' Does nothing without an open project. The code lists are refreshed even when no document is
    ''' shown, but grid columns are only recopied when a document is loaded.
    ''' </summary>
    Private Sub OpenRenameCode()
        If Not CurrentProject Is Nothing Then
            Dim RenameCodeForm As New RenameCodeForm
            RenameCodeForm.Init(CurrentProject.ProjectPath)
            ' A code name can appear on any line, so the code and category columns of every row
            ' of a shown document are read again and recopied once the dialog is confirmed.
            If RenameCodeForm.ShowDialog() = DialogResult.OK Then
                If CurrentDocument IsNot Nothing Then
                    CurrentProject.CurrentDocument.UpdateDocumentCodes()
                    CurrentProject.CurrentDocument.UpdateDocumentCategories()
                    UpdateCodeAndCategory()
                End If
                ShowCodes()
                ShowSelectedCodes()
                ToolStripStatusLabel1.Text = "Code renamed."
                RaiseEvent CodeChange()
            End If
        End If
    End Sub

#Region "Handle DocumentDGV Context Menu Strip and ToolStripComboboxes"

    Private Sub DocumentDisplayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentDisplayToolStripMenuItem.Click

        Dim FD As New FontDialog
        FD.Font = Me.DocumentDGV.Font
        If FD.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            ' The row height is the font height plus 6 px of padding. The template only affects
            ' rows added later, so the existing rows are resized in the loop below.
            Me.DocumentDGV.RowTemplate.Height = FD.Font.Height + 6
            Me.DocumentDGV.Font = FD.Font
            Me.DocumentDGV.DefaultCellStyle.Font = FD.Font
            ' The title label gets a bold copy of the chosen font; its previous font object is
            ' disposed before the new one is assigned.
            Me.DocumentTitleLabel.Font.Dispose()
            Me.DocumentTitleLabel.Font = New Font(FD.Font, FontStyle.Bold)
            Dim CurrentRow As DataGridViewRow
            For Each CurrentRow In Me.DocumentDGV.Rows
                CurrentRow.Height = Me.DocumentDGV.RowTemplate.Height
            Next
        End If

    End Sub

    ''' <summary>
    ''' The information form is created once and re-initialised on every click, so reopening it
    ''' shows the document that is current at that moment.
    ''' </summary>
    Private Sub DocumentInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentInformationToolStripMenuItem.Click
        If Me.DocumentInfoForm Is Nothing Then
            Me.DocumentInfoForm = New DocumentInfoForm()
            Me.DocumentInfoForm.Owner = Me
        End If
        Me.DocumentInfoForm.Init(CurrentProject.ProjectPath, CurrentProject.CurrentDocument.Id)
        Me.DocumentInfoForm.Show()
    End Sub

    ''' <summary>
    ''' True only while the placeholder entry is being removed from the document combo box, so that
    ''' the selection change raised by the removal does not load a document.
    ''' </summary>
    Private RemovingDocumentPlaceholder As Boolean

    ''' <summary>
    ''' Combo box items follow the rows of CurrentProject.Documents, except that a leading
    ''' SELECTDOCSTRING placeholder shifts them by one. With the placeholder present, index 3 maps
    ''' to document row 2, and choosing the placeholder itself (index 0) gives -1 and returns.
    ''' </summary>
    Private Sub DocumentToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocumentToolStripComboBox.SelectedIndexChanged
        Dim newDocumentId As Integer
        Dim newDocumentName As String
        Dim newDocumentIndex As Integer
        Dim start As DateTime
        Dim Duration As TimeSpan

        If Me.DocumentToolStripComboBox.SelectedIndex = -1 Or RemovingDocumentPlaceholder Then Return
        newDocumentIndex = DocumentToolStripComboBox.SelectedIndex
        If Me.DocumentToolStripComboBox.Items(0).ToString = SELECTDOCSTRING Then
            newDocumentIndex = newDocumentIndex - 1
        End If
        If newDocumentIndex = -1 Then Return
        newDocumentName = CurrentProject.Documents.Rows(newDocumentIndex)("DocumentName").ToString
        newDocumentId = CInt(CurrentProject.Documents.Rows(newDocumentIndex)("DocumentId"))
        ' Choosing the document already shown does not reload it.
        If newDocumentId = CurrentProject.CurrentDocument.Id Then Exit Sub

        start = DateTime.Now
        ' The grid is emptied before the new document becomes current, and the shown table is then
        ' switched to its lines before ShowDocument fills the grid.
        Me.DocumentDGV.Rows.Clear()
        CurrentProject.SetCurrentDocument(newDocumentId, newDocumentName)
        CurrentDocument = CurrentProject.CurrentDocument.Lines
        ShowDocument()
        ' The placeholder goes only after a document has loaded, so a failed load still leaves it
        ' in place. Removing it raises this handler again, with indexes that may still count the
        ' placeholder, so those calls are skipped and the loaded document is selected again.
        If Me.DocumentToolStripComboBox.Items(0).ToString = SELECTDOCSTRING Then
            RemovingDocumentPlaceholder = True
            Me.DocumentToolStripComboBox.Items.RemoveAt(0)
            Me.DocumentToolStripComboBox.SelectedItem = newDocumentName
            RemovingDocumentPlaceholder = False
        End If

        Duration = DateTime.Now.Subtract(start)
        ' The load time is shown in seconds rounded to one decimal, so 1.26 s appears as 1.3.
        ToolStripStatusLabel1.Text = String.Format("Document loaded ({0} s). Ready for coding.", Math.Round(Duration.TotalSeconds, 1))
    End Sub

    ''' <summary>
    ''' Enables adding a code only when the combo box text is not blank after trimming and at least
    ''' one line is selected. Selection changes alone do not run this handler.
    ''' </summary>
    Private Sub CodeToolStripComboBox_TextChanged(sender As Object, e As EventArgs) Handles CodeToolStripComboBox.TextChanged
        If Me.CodeToolStripComboBox.Text.Trim.Length > 0 And Me.Selection.Count > 0 Then
            Me.AddCodeToolStripButton.Enabled = True
            Me.AssignCodeToolStripMenuItem.Enabled = True
        Else
            Me.AddCodeToolStripButton.Enabled = False
            Me.AssignCodeToolStripMenuItem.Enabled = False
        End If
    End Sub


#Region "Add and Remove code"


    ''' <summary>
    ''' Copies the code and category columns of every line-table row into the grid row with the same
    ''' index, so the grid needs at least as many rows as the table.
    ''' </summary>
    Private Sub UpdateCodeAndCategory()
        Dim rowIndex As Integer
        For rowIndex = 0 To CurrentProject.CurrentDocument.Lines.Rows.Count - 1
            Me.DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.CodeColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(rowIndex)(4)
            Me.DocumentDGV.Rows(rowIndex).Cells(DocumentDGV.CategoryColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(rowIndex)(5)
        Next
    End Sub

    ''' <summary>
    ''' Unlike the memo handlers, which use StartId/EndId line ids, this uses StartPos/EndPos line
    ''' numbers, which count from 1. A range with StartPos 5 and EndPos 7 updates grid rows 4, 5 and
    ''' 6.
    ''' </summary>
    Private Sub UpdateCodeAndCategoryForSelection()
        Dim SelectionIndex As Integer
        Dim LineNo As Integer
        For SelectionIndex = 0 To Me.Selection.Count - 1
            For LineNo = Me.Selection(SelectionIndex).StartPos To Me.Selection(SelectionIndex).EndPos
                Me.DocumentDGV.Rows(LineNo - 1).Cells(DocumentDGV.CodeColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(LineNo - 1)(4)
                Me.DocumentDGV.Rows(LineNo - 1).Cells(DocumentDGV.CategoryColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(LineNo - 1)(5)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies one line's codes and categories, using LineNo - 1 as both grid row and table row
    ''' index.
    ''' </summary>
    Private Sub UpdateCodeAndCategoryForLineNo(ByVal LineNo As Integer)
        Me.DocumentDGV.Rows(LineNo - 1).Cells(DocumentDGV.CodeColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(LineNo - 1)(4)
        Me.DocumentDGV.Rows(LineNo - 1).Cells(DocumentDGV.CategoryColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(LineNo - 1)(5)
    End Sub

    ''' <summary>
    ''' The menu entry and the toolbar button share AddCodeToSelectedLines, so both follow the same
    ''' checks.
    ''' </summary>
    Private Sub AssignCodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AssignCodeToolStripMenuItem.Click
        AddCodeToSelectedLines()
    End Sub

    Private Sub AddCodeToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCodeToolStripButton.Click
        AddCodeToSelectedLines()
    End Sub

    ''' <summary>
    ''' Adds the code typed in the combo box to all selected lines, creating the code first when the
    ''' project does not have it.
    ''' </summary>
    Private Sub AddCodeToSelectedLines()
        Dim CodeIsNew As Boolean
        Dim CodeId As Integer

        If Me.Selection.Count = 0 Then
            MsgBox("No line selected.")
            Exit Sub
        End If
        ' Only an empty string is rejected here; text made only of spaces passes this check.
        If Len(Me.CodeToolStripComboBox.Text) = 0 Then
            MsgBox("No code to assign.")
            Exit Sub
        End If

        Dim start As DateTime = DateTime.Now
        Dim Duration As TimeSpan

        ToolStripStatusLabel1.Text = "Adding code ..."
        CodeIsNew = False
        CodeId = GetCodeIdByName(CurrentProject.ProjectPath, CodeToolStripComboBox.Text)
        ' A returned id of 0 is taken to mean that no code has this name. CodeNotOK returns True
        ' for a name that cannot be used and fills errormessage through its second argument.
        If CodeId = 0 Then
            CodeIsNew = True
            Dim errormessage As String = ""
            If CodeNotOK(CodeToolStripComboBox.Text, errormessage) Then
                MessageBox.Show(errormessage, "Code Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.CodeToolStripComboBox.Focus()
                ' The caret is put at the end of the rejected text so that it can be corrected at
                ' once.
                Me.CodeToolStripComboBox.SelectionStart = CodeToolStripComboBox.Text.Length
                Me.CodeToolStripComboBox.SelectionLength = 0
                Exit Sub
            End If
            NewCode(CurrentProject.ProjectPath, CodeToolStripComboBox.Text)
            ' The id is read back by name because NewCode does not return it.
            CodeId = GetCodeIdByName(CurrentProject.ProjectPath, CodeToolStripComboBox.Text)
        End If
        AddcodeToSelection(CurrentProject.ProjectPath, CodeId, Selection)
        CurrentProject.CurrentDocument.UpdateDocumentCodes()
        CurrentProject.CurrentDocument.UpdateDocumentCategories()
        UpdateCodeAndCategoryForSelection()
        ' The project code list is only redrawn when a code was created; the selected-codes list
        ' is always redrawn.
        If CodeIsNew Then
            ShowCodes()
        End If
        ShowSelectedCodes()
        Duration = DateTime.Now.Subtract(start)
        ToolStripStatusLabel1.Text = _
            String.Format("Code added ({0} s).", Math.Round(Duration.TotalSeconds, 1))
        RaiseEvent CodeChange()
    End Sub

    Private Sub RemoveCodeToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveCodeToolStripButton.Click
        Dim CodeId As Integer
        Dim Duration As TimeSpan

        ' Nothing happens unless a code is picked in the selected-codes box; its text is the name
        ' that is looked up.
        If Me.SelectedCodesToolStripComboBox.SelectedIndex = -1 Then Exit Sub
        Dim Start As DateTime = DateTime.Now
        ToolStripStatusLabel1.Text = "Removing code ..."
        Dim Code As String = Me.SelectedCodesToolStripComboBox.Text
        CodeId = GetCodeIdByName(CurrentProject.ProjectPath, Code)

        ' The code is removed from every selected line through one SQL fragment, then codes and
        ' categories of the whole document are reloaded before the selected rows are recopied.
        RemoveCodeFromSelection(CurrentProject.ProjectPath, Selection.GetSQLString(), CodeId)

        CurrentProject.CurrentDocument.UpdateDocumentCodes()
        CurrentProject.CurrentDocument.UpdateDocumentCategories()

        UpdateCodeAndCategoryForSelection()
        ShowCodes()
        ShowSelectedCodes()
        Duration = DateTime.Now.Subtract(Start)
        ToolStripStatusLabel1.Text = _
            String.Format("Code removed ({0} s).", Math.Round(Duration.TotalSeconds, 1))
        RaiseEvent CodeChange()
    End Sub


#End Region

    ''' <summary>
    ''' Kept as a thin wrapper so that renaming can also be reached outside this menu entry.
    ''' </summary>
    Private Sub RenameDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameDocumentToolStripMenuItem.Click
        RenameCurrentDocument()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the current document from the project. If deletion
    ''' throws, the message is shown and the document list, grid and code list are still refreshed,
    ''' and CurrentDocument is cleared.
    ''' </summary>
    Private Sub ShowDeleteDocument()
        If CurrentDocument Is Nothing Then Exit Sub

        Dim message As String = "Do you want to delete the document " & Chr(34) & _
            CurrentProject.CurrentDocument.Name & Chr(34) & Environment.NewLine & "from the project?"
        If MessageBox.Show(message, "Delete Document", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
            Try
                DeleteDocument(CurrentProject.ProjectPath, CurrentProject.CurrentDocument.Id)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            CurrentProject.GetDocuments()
            CurrentDocument = Nothing

            ShowDocuments()
            ShowCodes()
            ShowNoDocument()
            ' Open category and code-list forms are re-initialised with the project path so that
            ' they read the project again after the deletion.
            If Not Me.ManageCategoriesForm Is Nothing Then
                Me.ManageCategoriesForm.SetProject(CurrentProject.ProjectPath)
            End If
            If Not CodeListForm Is Nothing Then
                CodeListForm.InitProject(CurrentProject.ProjectPath)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the rename dialog. On OK, the document list is reloaded, and the in-memory name is
    ''' taken from the dialog's NewName before the combo box, title and status bar are updated.
    ''' </summary>
    Private Sub RenameCurrentDocument()
        If CurrentDocument Is Nothing Then Exit Sub
        Dim RenameDocumentForm As New RenameDocumentForm
        RenameDocumentForm.Init(CurrentProject.ProjectPath, CurrentProject.CurrentDocument.Id, CurrentProject.CurrentDocument.Name)
        If RenameDocumentForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CurrentProject.GetDocuments()
            CurrentProject.CurrentDocument.Name = RenameDocumentForm.NewName
            ShowDocuments()
            SetDocumentTitle("Document: " & CurrentProject.CurrentDocument.Name)
            ToolStripStatusLabel1.Text = "Document renamed to " & Chr(34) & CurrentProject.CurrentDocument.Name & Chr(34)
        End If
    End Sub

    ''' <summary>
    ''' Enter in the find box runs the find button's click handler directly, and the key is marked
    ''' as handled so it is not processed further.
    ''' </summary>
    Private Sub FindTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FindTextBox.KeyPress
        If e.KeyChar = ControlChars.Cr Then 'RETURN
            e.Handled = True        'no need to process further
            FindButton_Click(Me.FindButton, New System.EventArgs)   'press the FindButton
        End If
    End Sub
#End Region

End Class
