' Manages the project and document lifecycle of the main window. It creates a project by copying a
' template file and opens one, first converting a version 1 file into a fresh copy if the user
' agrees. It fills the document and code combo boxes, imports a text file as a new document, and
' keeps menus and buttons in step with the selected lines. OpenProject is the hub: NewProject and
' conversion both end in it, and it resets CurrentProject, CurrentDocument and Selection before
' calling ShowDocuments, ShowCodes, SelectionChanged and ShowNoDocument. SelectionChanged then
' refreshes the assigned-code list and memo menus, both from database queries built from
' Selection's SQL string. Context menus rebuild their items on each opening and cancel when no
' document is loaded.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Windows.Forms

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Project list"

    ''' <summary>
    ''' Reads the file's version first. If that read throws, the method reports it and returns
    ''' before CurrentProject, the grid or any menu is touched. A version 1 file is never opened in
    ''' place. Its data is written into a new template copy at a path the user picks, and
    ''' ProjectPath is replaced by that path, so the rest of the method opens the converted file.
    ''' Declining, cancelling the dialog or any conversion error also returns before the current
    ''' state changes.
    ''' </summary>
    Private Sub OpenProject(ByVal ProjectPath As String)
		ToolStripStatusLabel1.Text = "Loading project ..."
		Dim TheVersion As Integer
		Dim TheProjectCreationDate As Date
		Dim TheVersionSupplement As Integer
		Try
			'*
			'* Check if file is OpenCode version 1
			'*
			DB.GetProjectVersion(ProjectPath, TheVersion, TheVersionSupplement, TheProjectCreationDate)
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Cannot open file", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End Try

        ' Only version 1 triggers conversion; any other version number goes straight on to be
        ' opened as it is.
        If TheVersion = 1 Then
            Dim ConvertThis As DialogResult
            ConvertThis = MessageBox.Show("This is an old version of OpenCode. " & Environment.NewLine & "Do you want to convert it to a new project?", "Convert project?", MessageBoxButtons.YesNo)
            If Not ConvertThis = Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
            Dim saveFileDialog As SaveFileDialog = New SaveFileDialog()
            Dim MyOpenCodeProjectsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\My OpenCode Projects"
            ' The default projects folder is created first so that InitialDirectory points at a
            ' folder that exists.
            CreateFolderIfNotExist(MyOpenCodeProjectsPath)

            saveFileDialog.Title = "Convert " & ProjectPath & " to new project"
            saveFileDialog.InitialDirectory = MyOpenCodeProjectsPath
            saveFileDialog.Filter = "OpenCode (*.opc)|*.opc"
            saveFileDialog.FilterIndex = 1

            If saveFileDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            Dim NewProjectPath As String
            NewProjectPath = saveFileDialog.FileName

            Try
                ' CopyTemplate does not overwrite, so a destination file that already exists makes
                ' File.Copy throw here, and the conversion stops without touching the old file.
                CopyTemplate(NewProjectPath)
            Catch ex As Exception
                MessageBox.Show("Can not create new project " & Environment.NewLine & ex.Message)
                Exit Sub
            End Try

            ' The previous cursor is restored on both the success path and the failure path below.
            Dim PreviousCursor As Cursor = Windows.Forms.Cursor.Current
            Me.Cursor = Cursors.WaitCursor
            ToolStripStatusLabel1.Text = "Converting old project ..."

            Dim frmProgress As New ProgressBarForm
            frmProgress.TitleText = "Convert progress"
            frmProgress.Show()
            ' The conversion runs on the UI thread, so DoEvents gives the progress form a chance
            ' to paint before the long work starts.
            Application.DoEvents()

            Try
                ' The old project's creation date is stamped onto the new file first, so the
                ' converted project keeps it instead of whatever the template holds.
                DB.SetProjectCreationDate(NewProjectPath, TheProjectCreationDate)
                ConvertDBVersion1.ConvertDocAndCode(ProjectPath, NewProjectPath, frmProgress)
                ConvertDBVersion1.ConvertDocLineAndDocLineCode(ProjectPath, NewProjectPath, frmProgress)
                ' Reassigning the parameter makes every later step, including the side-form
                ' updates, use the converted file.
                ProjectPath = NewProjectPath
                frmProgress.Close()
                Me.Cursor = PreviousCursor
            Catch ex As Exception
                frmProgress.Close()
                Me.Cursor = PreviousCursor
                MessageBox.Show(ex.Message, "Cannot convert file", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        End If

        ' An existing Project object is reused, and NewProject reloads it from the given path.
        If CurrentProject Is Nothing Then
            CurrentProject = New Project
        End If
        CurrentProject.NewProject(ProjectPath)
        ' Clearing CurrentDocument makes both context menus cancel until a document is chosen
        ' again.
        CurrentDocument = Nothing

		Me.Text = "OpenCode - Project " & CurrentProject.ProjectName
		ShowDocuments()
		ShowCodes()
		' With the code text blank, the SelectionChanged call below keeps the add-code button and
		' the assign menu disabled.
		CodeToolStripComboBox.Text = ""
		CodeToolStripComboBox.Enabled = True
		SelectedCodesToolStripComboBox.Enabled = True
		Selection.Clear()
		SelectionChanged()
		ShowNoDocument()

        Me.CopyProjectBackupToolStripMenuItem.Enabled = True
        Me.ImportTextfileToolStripMenuItem.Enabled = True
        Me.RenameCodeToolStripMenuItem.Enabled = True
        Me.CodeListToolStripMenuItem.Enabled = True
        Me.SearchByCodeToolStripMenuItem.Enabled = True
        Me.ManageCategoriesToolStripMenuItem.Enabled = True
        Me.CategoryListToolStripMenuItem.Enabled = True
        Me.SearchByCategoryToolStripMenuItem.Enabled = True

		' Only side forms that have already been created are pointed at the new project; the
		' others pick it up when they are built.
		If Not ManageCategoriesForm Is Nothing Then
			ManageCategoriesForm.SetProject(ProjectPath)
		End If
		If Not CodeListForm Is Nothing Then
			CodeListForm.InitProject(CurrentProject.ProjectPath)
		End If

        ' The status text hints at the next step: choosing a document if the project has any,
        ' otherwise importing one.
        If CurrentProject.Documents.Rows.Count > 0 Then
            ToolStripStatusLabel1.Text = "Project loaded. Ready to select document."
        Else
            ToolStripStatusLabel1.Text = "Project loaded. Ready to import textfile."
        End If

	End Sub

	''' <summary>
	''' Cancelling the dialog does nothing; the default projects folder is still created if it was
	''' missing.
	''' </summary>
	Sub NewProjectFileDialog()
        Dim MyOpenCodeProjectsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\My OpenCode Projects"
        CreateFolderIfNotExist(MyOpenCodeProjectsPath)

        Dim saveFileDialog1 As SaveFileDialog = New SaveFileDialog()

        saveFileDialog1.Title = "New project"
        saveFileDialog1.InitialDirectory = MyOpenCodeProjectsPath
        saveFileDialog1.Filter = "OpenCode (*.opc)|*.opc"
        saveFileDialog1.FilterIndex = 1

        If saveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            NewProject(saveFileDialog1.FileName)
        End If
	End Sub

    ''' <summary>
    ''' Copies the template, stamps the creation date with the current time, then opens the file
    ''' through OpenProject. The elapsed time covers all three steps, and the final status text
    ''' replaces whatever OpenProject set. For example, 1.26 seconds shows as "(1.3 s)".
    ''' </summary>
    Private Sub NewProject(ByVal ProjectFilename As String)
        Dim starttime As DateTime
        Dim ms As TimeSpan

        starttime = DateTime.Now

        ToolStripStatusLabel1.Text = "Creating new project ..."

		Try
			CopyTemplate(ProjectFilename)
		Catch ex As Exception
			MessageBox.Show("Can not create new project " & Environment.NewLine & ex.Message)
			Exit Sub
		End Try
		DB.SetProjectCreationDate(ProjectFilename, Now)
		OpenProject(ProjectFilename)

        ms = DateTime.Now.Subtract(starttime)

        ToolStripStatusLabel1.Text = String.Format("New project created ({0} s). Ready to import textfile. ", Math.Round(ms.TotalSeconds, 1))

    End Sub

    ''' <summary>
    ''' The template is taken from the application's startup folder. With Overwrite False, File.Copy
    ''' throws IOException if the destination exists, and both callers catch it and report the
    ''' message.
    ''' </summary>
    Private Sub CopyTemplate(ByVal NewProjectPath As String)
        Dim FullFilename As String
        FullFilename = Application.StartupPath & "\OpenCode.tpl"
        Dim Overwrite As Boolean
        Overwrite = False

        System.IO.File.Copy(FullFilename, NewProjectPath, Overwrite)

    End Sub

    ''' <summary>
    ''' Comparing GetFullPath results means a relative path, or one with "..", that resolves to the
    ''' open project file is refused too, not only an identical string.
    ''' </summary>
    Private Sub CopyCurrentProject(ByVal NewProjectPath As String)
        Dim Overwrite As Boolean
        Overwrite = True

        ' This overwrites an existing backup file. It copies the project file as it is on disk.
        ' The project's own file is refused as on Windows: Mono's File.Copy would empty it first.
        If IO.Path.GetFullPath(NewProjectPath) = IO.Path.GetFullPath(CurrentProject.ProjectPath) Then Throw New IO.IOException("Sharing violation on path " & NewProjectPath)
        System.IO.File.Copy(CurrentProject.ProjectPath, NewProjectPath, Overwrite)

    End Sub

#End Region

#Region "Documents/lines"

    ''' <summary>
    ''' Rebuilds the document list and preselects the current document by name. If nothing matched
    ''' and documents exist, the SELECTDOCSTRING placeholder is inserted at index 0. The other items
    ''' then sit one index below their Documents row: with three documents and none current, row 1
    ''' appears at combo index 2. With no documents the combo is left as it was, since it is never
    ''' disabled here.
    ''' </summary>
    Private Sub ShowDocuments()
        DocumentToolStripComboBox.Items.Clear()
        DocumentToolStripComboBox.SelectedIndex = -1

        Dim i As Integer
        For i = 0 To CurrentProject.Documents.Rows.Count - 1
            DocumentToolStripComboBox.Items.Add(CurrentProject.Documents.Rows(i)("DocumentName"))
            If CStr(CurrentProject.Documents.Rows(i)("DocumentName")) = CurrentProject.CurrentDocument.Name Then
                DocumentToolStripComboBox.SelectedIndex = i
            End If
        Next
        If DocumentToolStripComboBox.SelectedIndex = -1 And CurrentProject.Documents.Rows.Count > 0 Then
            DocumentToolStripComboBox.Items.Insert(0, SELECTDOCSTRING)
            DocumentToolStripComboBox.SelectedIndex = 0
        End If

        If CurrentProject.Documents.Rows.Count > 0 Then
            DocumentToolStripComboBox.Enabled = True
            DocumentToolStripComboBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Reloads every code from the database as Code objects carrying both id and text. The text the
    ''' user had typed is kept across the reload.
    ''' </summary>
    Private Sub ShowCodes()
        Dim ds As DataSet = DB.GetCodes(CurrentProject.ProjectPath)
        Dim TmpCode As String = CodeToolStripComboBox.Text

        CodeToolStripComboBox.Items.Clear()

        Dim c As Code
        Dim r As DataRow
        For Each r In ds.Tables(0).Rows()
            c = New Code(CInt(r("CodeId")), CStr(r("Code")))
            CodeToolStripComboBox.Items.Add(c)
        Next

        ' Resetting SelectedIndex and then restoring the text leaves the typed text in the box
        ' with no list item selected.
        CodeToolStripComboBox.SelectedIndex = -1
        CodeToolStripComboBox.Text = TmpCode

    End Sub

    ''' <summary>
    ''' Starts from an empty list with the remove button disabled, and queries only when Selection
    ''' has rows. If the query throws, n stays 0, so the list stays empty. Otherwise it preselects
    ''' the code matching the code combo's text when the selected lines carry it, and the first
    ''' listed code if not. For example, with codes A and B assigned, combo text B selects B and
    ''' combo text C selects A.
    ''' </summary>
    Sub ShowSelectedCodes()
        SelectedCodesToolStripComboBox.Items.Clear()
        SelectedCodesToolStripComboBox.Text = ""
        RemoveCodeToolStripButton.Enabled = False

        Dim CodeFound As Boolean
        CodeFound = False

        Dim SelCodesDS As DataSet

        Dim n As Integer = 0
        SelCodesDS = Nothing
        If Selection.NumberOfRows > 0 Then
            Dim SQLString As String = Selection.GetSQLString()

            Try
                SelCodesDS = DB.GetSelectedCodes(CurrentProject.ProjectPath, SQLString)
                n = SelCodesDS.Tables(0).Rows.Count
            Catch ex As Exception
                MessageBox.Show("Can not load assigned codes." & vbNewLine & ex.Message, "Error loading assigned codes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                RemoveCodeToolStripButton.Enabled = False
            End Try

            ' The n > 0 test also keeps the loop off SelCodesDS when the query failed and left it
            ' Nothing.
            If n > 0 Then
                Dim r As DataRow
                For Each r In SelCodesDS.Tables(0).Rows()
                    SelectedCodesToolStripComboBox.Items.Add(r("Code"))
                    If CodeToolStripComboBox.Text = CStr(r("Code")) Then
                        CodeFound = True
                    End If
                Next
                RemoveCodeToolStripButton.Enabled = True
                If CodeFound Then
                    SelectedCodesToolStripComboBox.SelectedItem = CodeToolStripComboBox.Text
                Else
                    SelectedCodesToolStripComboBox.SelectedItem = SelectedCodesToolStripComboBox.Items(0)
                End If
            Else
                RemoveCodeToolStripButton.Enabled = False
            End If
        End If
    End Sub

    Private Sub SelectionChanged()
        If CodeToolStripComboBox.Text.Trim.Length > 0 And Selection.Count > 0 Then
            AddCodeToolStripButton.Enabled = True
            AssignCodeToolStripMenuItem.Enabled = True
        Else
            AddCodeToolStripButton.Enabled = False
            AssignCodeToolStripMenuItem.Enabled = False
        End If
        ShowSelectedCodes()

		If Selection.LastSelectedRow = -1 Then
			FindButton.Text = "Find from line 1"
		Else
            FindButton.Text = "Find after line " & CStr(Selection.LastSelectedRow + 1)
        End If
        FindMessageLabel.Text = ""
        CheckMemosMenu()
    End Sub

#End Region

#Region "Views"
    ''' <summary>
    ''' Picks one of three titles: no project, a project with no documents, or a project with
    ''' documents but none chosen. The info form is reset with id -1 and the open memo popup is
    ''' hidden. The print and document menus are disabled because there are no lines to act on.
    ''' </summary>
    Private Sub ShowNoDocument()
        'Views the starting screen with no project or no document selected
        DocumentDGV.Rows.Clear()
		If CurrentProject Is Nothing Then
			SetDocumentTitle("Document: (No project loaded)")
		ElseIf CurrentProject.Documents.Rows.Count = 0 Then
			SetDocumentTitle("Document: (No documents in the project)")
		Else
			SetDocumentTitle("Document: (Not selected)")
		End If

        DocumentTitlePanel.BackColor = System.Drawing.SystemColors.InactiveCaption
		If Not DocumentInfoForm Is Nothing Then
			DocumentInfoForm.Init(CurrentProject.ProjectPath, -1)
        End If
        If Not (MemoPopUpForm Is Nothing) Then
            If (MemoPopUpForm.Visible) Then
                MemoPopUpForm.Visible = False
            End If
        End If

        PrintToolStripMenuItem.Enabled = False
        PrintPreviewToolStripMenuItem.Enabled = False
        DocumentInformationToolStripMenuItem.Enabled = False
        RenameDocumentToolStripMenuItem.Enabled = False
        DeleteDocumentToolStripMenuItem.Enabled = False
        PrintToolStripButton.Enabled = False
        PrintPreviewToolStripButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Each line row's ItemArray is added as a grid row, so the Lines table's column order must
    ''' match the grid's. The grid is not cleared here; on the import path the earlier
    ''' ShowNoDocument call has already emptied it. The first row is deselected and Selection is
    ''' cleared, so the document opens with no line selected.
    ''' </summary>
    Private Sub ShowDocument()
		'Views the document in the DocumentDGV grid
		SetDocumentTitle("Document: " & CurrentProject.CurrentDocument.Name)
        DocumentTitlePanel.BackColor = System.Drawing.SystemColors.ActiveCaption

        For Each r As DataRow In CurrentProject.CurrentDocument.Lines.Rows
            DocumentDGV.Rows.Add(r.ItemArray)
        Next

        If DocumentDGV.Rows.Count > 0 Then
            DocumentDGV.Rows(0).Selected = False
        End If

        DocumentDGV.ContextMenuStrip = DocumentContextMenuStrip
        DocumentDGV.AutoResizeColumns()
        Selection.Clear()
        SelectionChanged()

		If Not DocumentInfoForm Is Nothing Then
			DocumentInfoForm.Init(CurrentProject.ProjectPath, CurrentProject.CurrentDocument.Id)
		End If
		PrintToolStripMenuItem.Enabled = True
		PrintPreviewToolStripMenuItem.Enabled = True
		PrintToolStripButton.Enabled = True
		PrintPreviewToolStripButton.Enabled = True
		DocumentInformationToolStripMenuItem.Enabled = True
		RenameDocumentToolStripMenuItem.Enabled = True
		DeleteDocumentToolStripMenuItem.Enabled = True
	End Sub


	Private Sub SetDocumentTitle(ByVal Title As String)
		DocumentTitleLabel.Text = Title
	End Sub

#End Region

#Region "Import"

    ''' <summary>
    ''' Asks for a text file and proposes its name without the extension as the document name. After
    ''' confirmation it reads every line trimmed, creates the document record, then looks up the new
    ''' id by name. Each source line is split into fixed-width pieces with DB.splitLine, and all
    ''' pieces are inserted in one call. If inserting the lines fails, the document record is
    ''' deleted again so no empty document is left. Cancelling either dialog returns before anything
    ''' is written.
    ''' </summary>
    Private Sub ImportTextFile()
        Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()

        openFileDialog1.Title = "Import Text File"
        openFileDialog1.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim textFilePath As String = openFileDialog1.FileName
            Dim DefaultDocumentname As String
            DefaultDocumentname = System.IO.Path.GetFileName(textFilePath)
            Dim NewDocumentForm As New NewDocumentForm(CurrentProject.ProjectPath)

            ' Only the last dot counts, and a dot at index 0 is kept: "notes.v2.txt" becomes
            ' "notes.v2", while ".profile" and "readme" stay unchanged.
            If (DefaultDocumentname.LastIndexOf(".") > 0) Then
                DefaultDocumentname = DefaultDocumentname.Substring(0, DefaultDocumentname.LastIndexOf("."))
            End If
            NewDocumentForm.DocumentName = DefaultDocumentname
            If NewDocumentForm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            Dim TmpLine As String
            Dim starttime As DateTime
            Dim ms As TimeSpan
            Dim LineCount As Integer

            ToolStripStatusLabel1.Text = "Import textfile ..."
            starttime = DateTime.Now

            Dim LineArray As New ArrayList
            Try
                ' Encoding.Default is the system's default code page, so files in another encoding
                ' may read wrongly. Trim removes leading indentation as well as trailing spaces,
                ' and LineCount ends equal to LineArray.Count.
                Dim sr As New System.IO.StreamReader(textFilePath, System.Text.Encoding.Default)
                While sr.Peek() >= 0
                    TmpLine = sr.ReadLine.Trim
                    LineArray.Add(TmpLine)
                    LineCount = LineCount + 1
                End While
                sr.Close()
            Catch ex As Exception
                MessageBox.Show("Error in reading file: " & ex.Message)
                Exit Sub
            End Try

            Try
                DB.NewDocument(CurrentProject.ProjectPath, NewDocumentForm.DocumentName, textFilePath, NewDocumentForm.DocumentDescription)
            Catch ex As Exception
                MessageBox.Show("Error in creating document: " & ex.Message)
                Exit Sub
            End Try

            Try
                ' The view is reset before the lines are inserted, so nothing shows a
                ' half-imported document.
                CurrentDocument = Nothing
                ShowNoDocument()
                ' The id is found by the name just stored, so this lookup depends on that name
                ' picking out the new document.
                Dim DocumentId As Integer = DB.GetDocumentIdByName(CurrentProject.ProjectPath, NewDocumentForm.DocumentName)

                Dim frmProgress As New ProgressBarForm

                ' The bar's maximum is the number of source lines. It advances once per source
                ' line, so a line that splits into several pieces still counts as one step.
                frmProgress.Maximum = LineArray.Count
                frmProgress.TitleText = "Import progress"
                frmProgress.Message = "Splitting lines (" & CStr(LineCount) & ") ..."
                frmProgress.Show()

                ToolStripStatusLabel1.Text = "Inserting lines ..."

                Dim Counter As Integer = 0
                Dim LineList As New ArrayList
                Dim LineText As String
                ' Do ... Loop While runs its body at least once, so a blank source line still adds
                ' one empty entry and blank lines survive import. The loop ends only once
                ' splitLine has emptied tmpline, taking at most 60 characters per pass.
                For Each tmpline In LineArray
                    Do
                        LineText = DB.splitLine(tmpline, DB.TEXTCOLWIDTH)
                        LineList.Add(LineText)
                    Loop While Len(tmpline) <> 0
                    Counter = Counter + 1
                    frmProgress.Value = Counter
                    frmProgress.PerformStep()
                    Application.DoEvents()
                Next

                Try
                    DB.NewDocumentLines(CurrentProject.ProjectPath, DocumentId, LineList, frmProgress)
                Catch ex As Exception
                    MessageBox.Show("Error in import: " & ex.Message)
                    frmProgress.Close()
                    ' The document record created above is removed, so a failed line insert leaves
                    ' no empty document in the project.
                    DB.DeleteDocument(CurrentProject.ProjectPath, DocumentId)
                    Exit Sub
                End Try
                frmProgress.Close()

                ' The document list is reloaded before the new document is made current.
                ' ShowDocument then fills the grid, and ShowDocuments preselects the new name in
                ' the combo.
                CurrentProject.GetDocuments()
                CurrentProject.SetCurrentDocument(DocumentId, NewDocumentForm.DocumentName)
                CurrentDocument = CurrentProject.CurrentDocument.Lines
                ShowDocument()
                ShowDocuments()

                ms = DateTime.Now.Subtract(starttime)

                ToolStripStatusLabel1.Text = String.Format("Document imported. ({0} s). Ready for coding.", Math.Round(ms.TotalSeconds, 1))

            Catch Ex As Exception
                MessageBox.Show("Error importing." & vbNewLine & Ex.Message, "Import", MessageBoxButtons.OK)
                ' After any other import error, CurrentDocument is pointed back at the project's
                ' current document lines.
                CurrentDocument = CurrentProject.CurrentDocument.Lines
            End Try
        End If

    End Sub

#End Region

#Region "Select"

    ''' <summary>
    ''' Nothing refreshes unless CheckSelection returns True. Then the dependent controls are
    ''' updated and the status bar shows Selection's text.
    ''' </summary>
    Private Sub DocumentDGV_SelectionChanged() Handles DocumentDGV.DocumentDGVSelectionChanged
		'Handles the selection event from DocumentDGV
		If Selection.CheckSelection(DocumentDGV) Then
			SelectionChanged()
			StatusStrip1.Items(0).Text = Selection.ToString()
		End If
	End Sub

    ''' <summary>
    ''' All three memo items need a loaded project and a selection. Show and delete are then
    ''' switched off again when the selected lines carry no memo, while the new-memo item stays
    ''' enabled. A failed query counts as no memos.
    ''' </summary>
    Private Sub CheckMemosMenu()
        Dim MenuEnabled As Boolean = False
        If Not CurrentProject Is Nothing Then
            MenuEnabled = (Selection.Count > 0)
        End If

        ShowEditMemoToolStripMenuItem.Enabled = MenuEnabled
        NewMemoToSelectedLinesToolStripMenuItem.Enabled = MenuEnabled
        DeleteMemoToolStripMenuItem.Enabled = MenuEnabled

        If MenuEnabled Then
            Dim ds As DataSet

            Dim n As Integer = 0
            Try
                ds = DB.GetSelectedComments(CurrentProject.ProjectPath, Selection.GetSQLString)
                n = ds.Tables(0).Rows.Count
            Catch ex As Exception
                n = 0
            End Try

            If n = 0 Then
                ShowEditMemoToolStripMenuItem.Enabled = False
                DeleteMemoToolStripMenuItem.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' The submenu is rebuilt on each opening from the current selection, with one entry per
    ''' returned row and its CommentName as the text. Every entry shares
    ''' DeleteCommentByNameMenuItem_Click as its handler.
    ''' </summary>
    Private Sub DeleteMemoToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteMemoToolStripMenuItem.DropDownOpening
        Dim ds As DataSet
        ds = DB.GetSelectedComments(CurrentProject.ProjectPath, Selection.GetSQLString)

        DeleteMemoToolStripMenuItem.DropDownItems.Clear()

        Dim r As DataRow
        Dim newtoolstripmenuitem As ToolStripMenuItem
        For Each r In ds.Tables(0).Rows()
            newtoolstripmenuitem = New ToolStripMenuItem(CStr(r("CommentName")), Nothing, AddressOf DeleteCommentByNameMenuItem_Click)
            DeleteMemoToolStripMenuItem.DropDownItems.Add(newtoolstripmenuitem)
        Next
    End Sub

    Private Sub NewMemoToSelectedLinesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewMemoToSelectedLinesToolStripMenuItem.Click
        ' Passes the form as the sender and empty event arguments to the same handler the other
        ' new-memo entry points use.
        NewCommentMenuItem_Click(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Built the same way as the delete submenu, but each entry calls
    ''' ShowCommentByNameMenuItem_Click.
    ''' </summary>
    Private Sub ShowEditMemoToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowEditMemoToolStripMenuItem.DropDownOpening
        Dim ds As DataSet
        ds = DB.GetSelectedComments(CurrentProject.ProjectPath, Selection.GetSQLString)

        ShowEditMemoToolStripMenuItem.DropDownItems.Clear()

        Dim r As DataRow
        Dim newtoolstripmenuitem As ToolStripMenuItem
        For Each r In ds.Tables(0).Rows()
            newtoolstripmenuitem = New ToolStripMenuItem(CStr(r("CommentName")), Nothing, AddressOf ShowCommentByNameMenuItem_Click)
            ShowEditMemoToolStripMenuItem.DropDownItems.Add(newtoolstripmenuitem)
        Next
    End Sub

#End Region

#Region "Right click"

    ''' <summary>
    ''' The menu is emptied and rebuilt on each opening. Memo or code entries come first when the
    ''' matching column was clicked, and the document entries are always appended. Clicking the
    ''' category column adds no entries of its own.
    ''' </summary>
    Private Sub DocumentContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DocumentContextMenuStrip.Opening
		'Creates the context menu for DocumentDGV according to what is clicked
		'Only if a document is selected
        If CurrentDocument Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If
        'Clean the context menustrip
        DocumentContextMenuStrip.Items.Clear()
        If Not DocumentDGV.ClickedCell Is Nothing Then
            ' The memo column gives memo menus and the code column code menus, but only when the
            ' clicked line is part of the selection.
            If DocumentDGV.ClickedCell.ColumnIndex = DocumentDGV.MemoColIndex And Selection.Contains(DocumentDGV.ClickedLineNo) Then
                CreateMemoMenus()
            ElseIf DocumentDGV.ClickedCell.ColumnIndex = DocumentDGV.CodeColIndex And Selection.Contains(DocumentDGV.ClickedLineNo) Then
                CreateCodeMenus()
            ElseIf DocumentDGV.ClickedCell.ColumnIndex = DocumentDGV.CategoryColIndex Then
            End If
        End If
        'Add document menus when you right-click next to the document (not in DocumentTitlePanel)
        AddDocumentContextDocumentMenus(DocumentContextMenuStrip)
        ' Cancel is set to False explicitly, so the menu opens even when it holds only the
        ' document entries.
        e.Cancel = False

    End Sub

    '*****************************************************************
    '**
    '** Build context menus (document title)
    '**
    '*****************************************************************

    Private Sub DocumentTitleContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DocumentTitleContextMenuStrip.Opening
        'Creates the context menu for DocumentTitlePanel
        'Only if a document is selected
        If CurrentDocument Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If
        ' The title-bar menu holds only the document entries and is rebuilt on each opening.
        DocumentTitleContextMenuStrip.Items.Clear()
        AddDocumentContextDocumentMenus(DocumentTitleContextMenuStrip)
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Checks CurrentDocument itself, so either menu can call it safely. A separator is added only
    ''' when earlier items exist: the title menu, which starts empty, gets none, and the grid menu
    ''' gets one after its memo or code entries.
    ''' </summary>
    Private Sub AddDocumentContextDocumentMenus(ByVal TheContextMenustrip As ContextMenuStrip)
		If CurrentDocument Is Nothing Then
			Exit Sub
		End If
		If TheContextMenustrip.Items.Count > 0 Then
            TheContextMenustrip.Items.Add("-")
        End If
        TheContextMenustrip.Items.Add("Document Information", Nothing, AddressOf DocumentInformationToolStripMenuItem_Click)
        TheContextMenustrip.Items.Add("Rename Document", Nothing, AddressOf RenameDocumentToolStripMenuItem_Click)
        TheContextMenustrip.Items.Add("Delete Document", My.Resources.DeleteHS, AddressOf DeleteDocumentToolStripMenuItem_Click)
        TheContextMenustrip.Items.Add("Document Display Font", Nothing, AddressOf DocumentDisplayToolStripMenuItem_Click)
    End Sub

#End Region

End Class
