' Sets up the main window when it loads, routes its menu items and toolbar buttons to the form's
' command methods, and runs the project open and copy dialogs. Load prepares the document grid,
' the help file path and default print margins, then tries to open a project path passed as the
' first command-line argument. Whether CurrentProject is still Nothing after that attempt decides
' if the project-dependent commands get disabled. Most click handlers only call one form method.
' The Find handlers toggle the find panel themselves and copy the Checked state between the menu
' item and the toolbar button.
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Form Event Handling"

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The help file is looked up in the application's startup folder. Both the Contents menu
        ' item and the Help button pass this same HelpNamespace to Help.ShowHelp, so changing it
        ' here changes what both open.
        HelpProvider1.HelpNamespace = Application.StartupPath & "\OpenCode.chm"

        'Initializes DocumentView datagridview
        DocumentViewPanel.Controls.Add(DocumentDGV)
        ' The grid is placed in its panel first, then Initialize runs before SetUpColumns.
        DocumentDGV.Initialize()
        DocumentDGV.SetUpColumns()

        'Initialize page settings
        storedPageSettings = New PageSettings()
        ' Margins are whole hundredths of an inch, so CInt rounds each value. For example, 19.85
        ' rounds to 20 (0.20 inch), 47.64 to 48 and 39.7 to 40.
        Dim newMargins As New Printing.Margins()
        newMargins.Top = CInt(19.85)
        newMargins.Left = CInt(47.64)
        ' Right copies Left's rounded value, so both side margins end up at 48.
        newMargins.Right = newMargins.Left
        newMargins.Bottom = CInt(39.7)
        storedPageSettings.Margins = newMargins

        ' Check if a project has been dragged onto icon
        If Environment.GetCommandLineArgs.Length() > 1 Then
            OpenProject(Environment.GetCommandLineArgs(1))
        End If
        If CurrentProject Is Nothing Then
            ' With no project loaded, none given or the one given not opened, every command that
            ' needs one is disabled below. New, Open and Help stay available.
            ShowNoDocument()
            CopyProjectBackupToolStripMenuItem.Enabled = False
            ImportTextfileToolStripMenuItem.Enabled = False
            RenameCodeToolStripMenuItem.Enabled = False
            CodeListToolStripMenuItem.Enabled = False
            SearchByCodeToolStripMenuItem.Enabled = False
            ManageCategoriesToolStripMenuItem.Enabled = False
            CategoryListToolStripMenuItem.Enabled = False
            SearchByCategoryToolStripMenuItem.Enabled = False
            AddCodeToolStripButton.Enabled = False
            AssignCodeToolStripMenuItem.Enabled = False
            RemoveCodeToolStripButton.Enabled = False

            CheckMemosMenu()
            ' This status text is set only on the no-project path.
            ToolStripStatusLabel1.Text = "Ready to Open project or create New project."
        End If

    End Sub

    Private Sub NewProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewProjectToolStripMenuItem.Click
        NewProjectFileDialog()
    End Sub

    Private Sub ImportTextfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportTextfileToolStripMenuItem.Click
        ImportTextFile()
    End Sub

    Private Sub OpenProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenProjectToolStripMenuItem.Click
        ShowOpenProjectDialog()
    End Sub

    Private Sub CopyProjectBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyProjectBackupToolStripMenuItem.Click
        ShowCopyProjectDialog()
    End Sub

    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        ShowOpenProjectDialog()
    End Sub

    Private Sub PrintSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSettingsToolStripMenuItem.Click
        ShowPrintSettings()
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        ShowPrintPreview()
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        ShowPrintPreview()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        ShowPrint()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        ShowPrint()
    End Sub

    Private Sub DeleteDocumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteDocumentToolStripMenuItem.Click
        ShowDeleteDocument()
    End Sub

    Private Sub FindInDocumentTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindInDocumentTextToolStripMenuItem.Click
        ' Each click flips the panel's visibility. Focus goes to FindTextBox only when the panel
        ' has just been shown, so the user can type the search text straight away.
        FindPanel.Visible = Not FindPanel.Visible
        If FindPanel.Visible Then FindTextBox.Focus()

        ' This copies the menu item's Checked state onto the toolbar button so both controls show
        ' the same state. The button's own handler copies it the other way.
        FindInDocumentTextToolStripButton.Checked = FindInDocumentTextToolStripMenuItem.Checked
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Application.Exit closes the application's forms and ends its message loop, so the forms'
        ' closing events still run.
        Application.Exit()
    End Sub

    Private Sub FindInDocumentTextToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindInDocumentTextToolStripButton.Click

        FindPanel.Visible = Not FindPanel.Visible
        If FindPanel.Visible Then FindTextBox.Focus()

        FindInDocumentTextToolStripMenuItem.Checked = FindInDocumentTextToolStripButton.Checked

    End Sub

    Private Sub RenameCodeMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameCodeToolStripMenuItem.Click
        OpenRenameCode()
    End Sub

    Private Sub CodeListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodeListToolStripMenuItem.Click
        OpenCodeList()
    End Sub

    Private Sub SearchByCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchByCodeToolStripMenuItem.Click
        OpenSearchByCode()
    End Sub

    Private Sub ManageCategoriesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageCategoriesToolStripMenuItem.Click
        OpenManageCategories()
    End Sub

    Private Sub CategoryListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryListToolStripMenuItem.Click
        OpenCategoryList()
    End Sub

    Private Sub SearchByCategoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchByCategoryToolStripMenuItem.Click
        OpenSearchByCategory()
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Private Sub HelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Private Sub AboutOpenCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutOpenCodeToolStripMenuItem.Click
        ShowAbout()
    End Sub

#End Region

#Region "Internal Methods"

    Private Sub ShowOpenProjectDialog()
        ' The folder sits under the user's Documents folder and is created if it is missing, so
        ' the dialog's InitialDirectory always names an existing folder.
        Dim OpenCodeProjectDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\My OpenCode Projects"
        CreateFolderIfNotExist(OpenCodeProjectDir)

        OpenFileDialog1.Title = "Open Project"
        OpenFileDialog1.Filter = "OpenCode (*.opc)|*.opc|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.InitialDirectory = OpenCodeProjectDir
        ' With RestoreDirectory set, the dialog puts the process's current directory back after it
        ' closes.
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' DoEvents lets pending window messages, such as repainting the area the dialog
            ' covered, run before OpenProject is called.
            Application.DoEvents()
            OpenProject(OpenFileDialog1.FileName)
        End If
    End Sub

    Private Sub ShowCopyProjectDialog()

        SaveFileDialog2.InitialDirectory = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"
        ' This dereferences CurrentProject without a check. Load disables the Copy Project menu
        ' item when no project is loaded, which keeps this method from running in that state.
        SaveFileDialog2.FileName = CurrentProject.ProjectName
        SaveFileDialog2.Title = "Copy Project"
        SaveFileDialog2.Filter = "OpenCode (*.opc)|*.opc|All files (*.*)|*.*"
        SaveFileDialog2.FilterIndex = 1

        If SaveFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()
            ' Any exception from the copy is shown in an error box, and the method then returns
            ' early, so the success message only appears when CopyCurrentProject finished without
            ' throwing.
            Try
                CopyCurrentProject(SaveFileDialog2.FileName)
            Catch ex As Exception
                MessageBox.Show("Error copying file: " & ex.Message, "Cannot copy file", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' The message names the current project and the full path chosen in the dialog. For
            ' example, a project called Study copied to D:\Backup\Study.opc is reported with both
            ' values.
            MessageBox.Show("Project """ & CurrentProject.ProjectName & """ copied to: " & SaveFileDialog2.FileName, "Project copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#End Region

#Region "Public functions"

    ''' <summary>
    ''' DirectoryInfo.Create also creates any missing parent folders. Because the check runs first,
    ''' an existing folder is left untouched. Unlike the other helpers this method is not Private,
    ''' so code outside this form can call it too.
    ''' </summary>
    Sub CreateFolderIfNotExist(ByVal FolderPath As String)

        Dim ProjectDir As New DirectoryInfo(FolderPath) 'Make new object.

        If ProjectDir.Exists = False Then 'OpenCode folder doesn't exist yet, create it.
            ProjectDir.Create() 'Create initial directory.
        End If

    End Sub

#End Region

End Class
