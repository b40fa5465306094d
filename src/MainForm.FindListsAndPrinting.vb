' Implements text search over the current document's lines, the openers for the code, category and
' search dialogs, the about box, and the page setup, print preview and print paths of the main
' form. Find and Find All lowercase the "text" field of each row of CurrentDocument, select
' matching rows in DocumentDGV, then pass the grid's selection to Selection and call
' SelectionChanged so dependent views follow. The code list and category management forms are
' created once and kept in fields, and the code list is given the category form so both share one
' instance. The search and list dialogs are created on each call and disposed. Preview and print
' both rebuild PrintColumns from the current document's counts, let PrintDocumentDialog choose
' what to print, and apply storedPageSettings to the chosen print document when settings exist.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature for notifications that carry no arguments.
    ''' </summary>
    Public Delegate Sub CodeChangeEventHandler()

#Region "Event handlers"

    Private Sub FindButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindButton.Click
        Dim SearchString As String
        Dim StartTime As Date
        Dim TimeLapse As TimeSpan
        Dim Index As Integer, Count As Integer
        Dim LineText As String
        Dim LastSelectedRow As Integer
        ' ----------------------------------
        If CurrentDocument Is Nothing Then
            ' Without a document there is nothing to search, and the message tells a missing
            ' project apart from a project with no open document.
            If CurrentProject Is Nothing Then
                FindMessageLabel.Text = "No project loaded."
            Else
                FindMessageLabel.Text = "No document loaded."
            End If
            Exit Sub
        Else
            FindMessageLabel.Text = ""
        End If

        ' Lowercasing here and on each line makes the match case-insensitive. An empty string is
        ' rejected because IndexOf with an empty string returns 0 and would match every line.
        SearchString = Me.FindTextBox.Text.ToLower()
        If SearchString.Length = 0 Then
            FindMessageLabel.Text = "No string to find."
            FindTextBox.Focus()
            Exit Sub
        End If

        StartTime = DateTime.Now
        ToolStripStatusLabel1.Text = "Find ..."
        ' Index starts at -1 so that a loop that never runs counts as not found, as when the
        ' selection is already on the last row.
        Index = -1
        Count = 0
        ' A value of -1 means no selection, so the scan below starts at row 0 and covers the whole
        ' document.
        LastSelectedRow = Selection.LastSelectedRow

        ' Search for first occurance after last selected row
        For Count = LastSelectedRow + 1 To CurrentDocument.Rows.Count - 1
            ' When Exit For leaves the loop, Count still holds the matching row, which the code
            ' below uses to select that row and to report line Count + 1.
            LineText = CType(CurrentDocument.Rows(Count)("text"), String).ToLower()
            Index = LineText.IndexOf(SearchString)
            If Index >= 0 Then
                Exit For
            End If
        Next
        If Index >= 0 Then
            ' Clearing first leaves only the found row selected, and setting the current cell to
            ' its line-number cell brings that row into view.
            DocumentDGV.ClearSelection()
            DocumentDGV.Rows(Count).Selected = True
            DocumentDGV.CurrentCell = DocumentDGV.Rows(Count).Cells(DocumentDGV.LineNoColIndex)
        End If
        ' This runs whether or not a match was found, so Selection and the views that depend on it
        ' are rebuilt from the grid's actual selection either way.
        Selection.SetSelection(DocumentDGV)
        SelectionChanged()

        ' The elapsed time is rounded to one decimal place for the status text.
        TimeLapse = DateTime.Now.Subtract(StartTime)
        If Index >= 0 Then
            ToolStripStatusLabel1.Text = _
                    String.Format("Find ({0} s). Found in line {1}.", Math.Round(TimeLapse.TotalSeconds, 1), Count + 1)
        Else
            ' Row indexes are 0-based, so adding 1 gives the line number shown to the user.
            If LastSelectedRow > -1 Then
                FindMessageLabel.Text = "Not found after line " & LastSelectedRow + 1 & "."
                ToolStripStatusLabel1.Text = _
                        String.Format("Find ({0} s). Not found after line {1}.", Math.Round(TimeLapse.TotalSeconds, 1), LastSelectedRow + 1)
            Else
                FindMessageLabel.Text = "Not found."
                ToolStripStatusLabel1.Text = _
                        String.Format("Find ({0} s). Not found in the document.", Math.Round(TimeLapse.TotalSeconds, 1))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects every row whose text contains the search string, always scanning from row 0 whatever
    ''' is already selected. The count shown comes from Selection.NumberOfRows after SetSelection.
    ''' For example, matches on rows 3, 7 and 12 select those three rows, scroll row 3 to the top
    ''' and report 3 lines.
    ''' </summary>
    Private Sub FindAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindAllButton.Click
        Dim SearchString As String
        Dim StartTime As Date
        Dim TimeLapse As TimeSpan
        Dim Index As Integer, Count As Integer, FirstRow As Integer
        Dim DocumentRow As DataRow
        Dim LineText As String
        ' ----------------------------------
        If CurrentDocument Is Nothing Then
            If CurrentProject Is Nothing Then
                FindMessageLabel.Text = "No project loaded."
            Else
                FindMessageLabel.Text = "No document loaded."
            End If
            Exit Sub
        Else
            FindMessageLabel.Text = ""
        End If

        SearchString = Me.FindTextBox.Text.ToLower()
        If SearchString.Length = 0 Then
            FindMessageLabel.Text = "No string to find."
            FindTextBox.Focus()
            Exit Sub
        End If

        StartTime = DateTime.Now
        ToolStripStatusLabel1.Text = "Find All ..."
        ' Clearing first stops lines matched by an earlier search from staying selected.
        DocumentDGV.ClearSelection()
        Index = -1
        FirstRow = -1
        For Count = 0 To CurrentDocument.Rows.Count - 1
            DocumentRow = CurrentDocument.Rows(Count)
            LineText = CType(DocumentRow("text"), String).ToLower()
            Index = LineText.IndexOf(SearchString)
            If Index >= 0 Then
                DocumentDGV.Rows(Count).Selected = True
                ' FirstRow records the first match so the grid can scroll to it. It stays -1 when
                ' nothing matches, which selects the not-found branch below.
                If FirstRow = -1 Then
                    FirstRow = Count
                End If
            End If
        Next
        Selection.SetSelection(DocumentDGV)
        SelectionChanged()

        TimeLapse = DateTime.Now.Subtract(StartTime)
        If FirstRow >= 0 Then
            ' Scrolls so the first matching row is the top visible row of the grid.
            DocumentDGV.FirstDisplayedScrollingRowIndex = FirstRow
            ToolStripStatusLabel1.Text = _
                String.Format("Find All ({0} s). Found in {1} lines.", Math.Round(TimeLapse.TotalSeconds, 1), Selection.NumberOfRows)
        Else
            FindMessageLabel.Text = "Not found."
            ToolStripStatusLabel1.Text = _
                    String.Format("Find All ({0} s). Not found.", Math.Round(TimeLapse.TotalSeconds, 1))
        End If
    End Sub
    Private Sub ShowAbout()
        Dim AboutBox As New AboutBox()
        AboutBox.AppMoreInfo += "%product% %copyright%"
        AboutBox.AppMoreInfo += ControlChars.Lf & ControlChars.Lf & _
            "OpenCode is a freely distributable, copyrighted program, " & _
            "known as ""freeware"", for handling Qualitative Information."
        AboutBox.AppMoreInfo += System.Environment.NewLine
        AboutBox.AppMoreInfo += System.Environment.NewLine
        AboutBox.AppMoreInfo += "http://www.qualitative-research.example/open-code/?languageId=1" & System.Environment.NewLine & System.Environment.NewLine
        AboutBox.AppMoreInfo += "mailto:support@qualitative-research.example"
        AboutBox.ShowDialog(Me)
        AboutBox = Nothing
    End Sub

#End Region

#Region "Code"

    ' **** CodeList ****
    ' The CodeListForm is showed from the popup menu in the document.
    Public Sub OpenCodeList()
        ' The form is created only once; later calls just show it again. The category form passed
        ' here may still be Nothing, and OpenManageCategories covers that case by assigning it
        ' when it creates the category form.
        If CodeListForm Is Nothing Then
            CodeListForm = New CodeListForm(Me)
            CodeListForm.Owner = Me
            CodeListForm.ManageCategoriesForm = ManageCategoriesForm
            ' Fyll listbox
            CodeListForm.InitProject(CurrentProject.ProjectPath)
        End If
        ' Show is modeless, so the code list stays open beside the main form.
        CodeListForm.Show()
    End Sub
#End Region

#Region "Category"
    ' **** Categories ****
    Public Sub OpenManageCategories()
        ' Created once and kept. Because categoryForm_CategoryChange handles this field's
        ' CategoryChange event, assigning the field is what connects the event. Linking it to an
        ' existing code list form keeps both forms on one instance, whichever form was opened
        ' first.
        If ManageCategoriesForm Is Nothing Then
            ManageCategoriesForm = New ManageCategoriesForm(Me)
            ManageCategoriesForm.SetProject(CurrentProject.ProjectPath)
            If CodeListForm IsNot Nothing Then CodeListForm.ManageCategoriesForm = ManageCategoriesForm
        End If
        ManageCategoriesForm.Show()
    End Sub
    ' The SearchByCodeForm is showed from the SearchByCodeForm menu command.
    ' It makes a frequency matrix of selected documents and codes.
    Private Sub OpenSearchByCode()
        ' Without a loaded project there is nothing to search, so no dialog is shown.
        If CurrentProject Is Nothing Then Exit Sub
        Dim form As SearchByCodeForm = New SearchByCodeForm()
        form.SetProject(CurrentProject.ProjectPath)
        form.ShowDialog()
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed
        ' here.
        form.Dispose()
    End Sub

    ' The CategoryListForm is showed from the Document menu.
    ' It list all categories in the current project with signum.
    Public Sub OpenCategoryList()
        ' A fresh modal dialog is created on each call and is disposed after it closes.
        Dim form As New CategoryListForm()
        form.SetProject(CurrentProject.ProjectPath)
        form.ShowDialog()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Follows the same pattern as OpenCategoryList: a fresh dialog gets the project path, is shown
    ''' modally, and is then disposed.
    ''' </summary>
    Public Sub OpenSearchByCategory()
        Dim form As New SeachByCategoryForm()
        form.SetProject(CurrentProject.ProjectPath)
        form.ShowDialog()
        form.Dispose()
    End Sub
#End Region

#Region "Print"

    ''' <summary>
    ''' Shows the page setup dialog for a temporary PrintDocument whose defaults come from
    ''' storedPageSettings. Any exception is written to the trace output and shown in a message box.
    ''' </summary>
    Private Sub ShowPrintSettings()
        Try
            Dim printDoc As New System.Drawing.Printing.PrintDocument
            printDoc.DefaultPageSettings = storedPageSettings
            Dim dlg As New PageSetupDialog
            dlg.Document = printDoc
            Dim result As DialogResult = PageSetupDialogHelper.ShowDialog(dlg, Me)

        Catch ex As Exception
            Trace.WriteLine(ex.ToString())
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the column list, lets PrintDocumentDialog choose memos, the document table or the
    ''' description, creates the matching print document and shows it in a preview. Here the LineNo
    ''' column is right-aligned.
    ''' </summary>
    Private Sub ShowPrintPreview()
        Dim MemoPrintDocument As MemoPrintDocument, Memos As MemoList
        Dim TablePrintDocument As TablePrintDocument
        Dim SingleTextPrintDocument As SingleTextPrintDocument
        Dim Title As String, Description As String, HeaderText As String
        ' ------------------------
        ' A new preview dialog each time: Mono's keeps the page shown last, which the new document
        ' may not have.
        PrintPreviewDialog1 = New PrintPreviewDialog
        With PrintPreviewDialog1
            ' The preview opens at a fixed 100% zoom in a fixed window size rather than fitting
            ' the page.
            .PrintPreviewControl.AutoZoom = False
            .PrintPreviewControl.Zoom = 1
            .Height = 750
            .Width = 650
        End With

        ' Set the options for printing document
        PrintColumns.Clear()
        ' The optional columns are added only when the document has items of that kind. For
        ' example, a document with codes but no memos or categories offers LineNo, Text and Codes.
        PrintColumns.Add(New PrintColumn("LineNo", "LineNo", PrintColumn.Alignment.Right))
        PrintColumns.Add(New PrintColumn("Text"))
        If CurrentProject.CurrentDocument.NumberOfMemos > 0 Then
            PrintColumns.Add(New PrintColumn("CommentId"))
        End If
        If CurrentProject.CurrentDocument.NumberOfCodes > 0 Then
            PrintColumns.Add(New PrintColumn("Codes"))
        End If
        If CurrentProject.CurrentDocument.NumberOfCategories > 0 Then
            PrintColumns.Add(New PrintColumn("Categories"))
        End If
        ' The columns must be passed in before ShowDialog so that the dialog lists the set just
        ' built.
        PrintDocumentDialog.InitPrintColumns(PrintColumns)

        PrintDocumentDialog.ShowDialog()
        ' Cancel shows no preview.
        If PrintDocumentDialog.DialogResult = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' The checked radio button decides which print document is built. Each one gets
        ' storedPageSettings only when settings have been stored, and otherwise keeps its own
        ' defaults.
        If PrintDocumentDialog.MemosRadioButton.Checked Then
            Memos = CurrentProject.CurrentDocument.GetDocumentMemos
            Title = "Memos - " & CurrentProject.CurrentDocument.Name
            MemoPrintDocument = New MemoPrintDocument(CurrentProject.ProjectName, Title, Memos)
            PrintPreviewDialog1.Document = MemoPrintDocument
            ' PrintDocument properties
            If Not storedPageSettings Is Nothing Then
                MemoPrintDocument.DefaultPageSettings = storedPageSettings
            End If
        ElseIf PrintDocumentDialog.DocumentRadioButton.Checked Then
            HeaderText = "Document: " & CurrentProject.CurrentDocument.Name
            ' The table document gets both the data table and the grid, along with the columns and
            ' line spacing chosen in the dialog.
            TablePrintDocument = New TablePrintDocument(CurrentProject.ProjectName, HeaderText, _
                CurrentDocument, DocumentDGV, PrintDocumentDialog.GetPrintColumns, PrintDocumentDialog.LineSpacing)
            PrintPreviewDialog1.Document = TablePrintDocument
            ' PrintDocument properties
            If Not storedPageSettings Is Nothing Then
                TablePrintDocument.DefaultPageSettings = storedPageSettings
            End If
        ElseIf PrintDocumentDialog.DescriptionRadioButton.Checked Then
            Title = "Description - " & CurrentProject.CurrentDocument.Name
            Description = CurrentProject.CurrentDocument.Description
            SingleTextPrintDocument = New SingleTextPrintDocument(CurrentProject.ProjectName, Title, Description)
            PrintPreviewDialog1.Document = SingleTextPrintDocument
            ' PrintDocument properties
            If Not storedPageSettings Is Nothing Then
                SingleTextPrintDocument.DefaultPageSettings = storedPageSettings
            End If
        End If
        ' The preview window uses the main form's icon.
        PrintPreviewDialog1.Icon = Me.Icon

        Try
            ' An exception raised while the preview is shown is reported in a message box.
            PrintPreviewDialog1.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same choice flow as the preview, but sends the chosen document to a printer through
    ''' PrintDialog1 and PrintingHelper.Print. Here LineNo uses the default alignment.
    ''' </summary>
    Private Sub ShowPrint()
        Dim MemoPrintDocument As MemoPrintDocument, Memos As MemoList
        Dim TablePrintDocument As TablePrintDocument
        Dim SingleTextPrintDocument As SingleTextPrintDocument
        Dim Title As String, Description As String, HeaderText As String
        ' -------------------------
        PrintColumns.Clear()
        PrintColumns.Add(New PrintColumn("LineNo"))
        PrintColumns.Add(New PrintColumn("Text"))
        If CurrentProject.CurrentDocument.NumberOfMemos > 0 Then
            PrintColumns.Add(New PrintColumn("CommentId"))
        End If
        If CurrentProject.CurrentDocument.NumberOfCodes > 0 Then
            PrintColumns.Add(New PrintColumn("Codes"))
        End If
        If CurrentProject.CurrentDocument.NumberOfCategories > 0 Then
            PrintColumns.Add(New PrintColumn("Categories"))
        End If
        PrintDocumentDialog.InitPrintColumns(PrintColumns)

        PrintDocumentDialog.ShowDialog()
        If PrintDocumentDialog.DialogResult = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' Set the document to be printed
        MemoPrintDocument = Nothing
        ' All three variables are set to Nothing so each one has a defined value before the
        ' printing branch reads them.
        TablePrintDocument = Nothing
        SingleTextPrintDocument = Nothing
        If PrintDocumentDialog.MemosRadioButton.Checked Then
            Memos = CurrentProject.CurrentDocument.GetDocumentMemos
            Title = "Memos - " & CurrentProject.CurrentDocument.Name
            MemoPrintDocument = New MemoPrintDocument(CurrentProject.ProjectName, Title, Memos)
            PrintDialog1.Document = MemoPrintDocument
            ' PrintDocument properties
            If Not storedPageSettings Is Nothing Then
                MemoPrintDocument.DefaultPageSettings = storedPageSettings
            End If
            PrintDialog1.AllowSelection = False
        ElseIf PrintDocumentDialog.DocumentRadioButton.Checked Then
            HeaderText = "Document: " & CurrentProject.CurrentDocument.Name
            TablePrintDocument = New TablePrintDocument(CurrentProject.ProjectName, HeaderText, _
                CurrentDocument, DocumentDGV, PrintDocumentDialog.GetPrintColumns, PrintDocumentDialog.LineSpacing)
            PrintDialog1.Document = TablePrintDocument
            ' PrintDocument properties
            If Not storedPageSettings Is Nothing Then
                TablePrintDocument.DefaultPageSettings = storedPageSettings
            End If
            ' The selection print range is offered only for the document table, and only when rows
            ' are selected. Memos and the description have no row selection.
            PrintDialog1.AllowSelection = Selection.NumberOfRows > 0
        ElseIf PrintDocumentDialog.DescriptionRadioButton.Checked Then
            Title = "Description - " & CurrentProject.CurrentDocument.Name
            Description = CurrentProject.CurrentDocument.Description
            SingleTextPrintDocument = New SingleTextPrintDocument(CurrentProject.ProjectName, Title, Description)
            PrintDialog1.Document = SingleTextPrintDocument
            ' PrintDocument properties
            If Not storedPageSettings Is Nothing Then
                SingleTextPrintDocument.DefaultPageSettings = storedPageSettings
            End If
            PrintDialog1.AllowSelection = False
        End If
        ' DialogBox properties
        PrintDialog1.AllowSomePages = True ' enable page option
        ' The page range starts at 1 to 1, so choosing Pages without editing the range limits the
        ' output to the first page.
        PrintDialog1.PrinterSettings.FromPage = 1
        PrintDialog1.PrinterSettings.ToPage = 1

        Try
            ' Printing happens only after OK. The radio button test is repeated to pick which of
            ' the three documents to pass to PrintingHelper.Print.
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                If PrintDocumentDialog.MemosRadioButton.Checked Then
                    PrintingHelper.Print(MemoPrintDocument)
                ElseIf PrintDocumentDialog.DocumentRadioButton.Checked Then
                    PrintingHelper.Print(TablePrintDocument)
                ElseIf PrintDocumentDialog.DescriptionRadioButton.Checked Then
                    PrintingHelper.Print(SingleTextPrintDocument)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

#Region "Event handlers"

    ''' <summary>
    ''' Only the grid's selection is cleared here. Selection.SetSelection and SelectionChanged are
    ''' not called.
    ''' </summary>
    Private Sub DocumentTitlePanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentTitlePanel.Click
        DocumentDGV.ClearSelection()
    End Sub
    ''' <summary>
    ''' The document's category data must be refreshed before UpdateCategory runs, because
    ''' UpdateCategory copies that data into the grid.
    ''' </summary>
    Private Sub categoryForm_CategoryChange() Handles ManageCategoriesForm.CategoryChange
        If CurrentDocument Is Nothing Then Exit Sub
        ' Update categories in document table
        CurrentProject.CurrentDocument.UpdateDocumentCategories()
        ' Update the category column
        UpdateCategory()
    End Sub
    ''' <summary>
    ''' Copies field 5 of each line row into the grid's category column by index. This expects grid
    ''' row i to show line row i, with at least as many grid rows as line rows.
    ''' </summary>
    Private Sub UpdateCategory()
        ' Update the category columns
        For i As Integer = 0 To CurrentProject.CurrentDocument.Lines.Rows.Count - 1
            DocumentDGV.Rows(i).Cells(DocumentDGV.CategoryColIndex).Value = CurrentProject.CurrentDocument.Lines.Rows(i).Item(5)
        Next
    End Sub

    ' Resize the combo boxes in the toolbar
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim DefaultFormWidth As Integer
        Dim DeltaX As Integer
        Dim MinDocumentComboBoxWidth As Integer, MinCodeComboBoxWidth As Integer
        ' ---------------------------
        DefaultFormWidth = 752
        MinDocumentComboBoxWidth = 134
        MinCodeComboBoxWidth = 121
        ' DeltaX is the width beyond 752, and each combo box grows by a third of it. DeltaX / 3 is
        ' floating-point division, and with Option Strict Off the result is rounded to Integer on
        ' assignment. For example, a width of 852 gives DeltaX 100, so the document box becomes
        ' 134 + 33.33, stored as 167. A width of 692 shrinks it to 114.
        DeltaX = Me.Width - DefaultFormWidth
        DocumentToolStripComboBox.ComboBox.Width = MinDocumentComboBoxWidth + DeltaX / 3
        CodeToolStripComboBox.ComboBox.Width = MinCodeComboBoxWidth + DeltaX / 3
        SelectedCodesToolStripComboBox.ComboBox.Width = MinCodeComboBoxWidth + DeltaX / 3
    End Sub
#End Region


End Class
