''' <summary>
''' Tests documents end to end: importing a text file, the line-splitting routine, the naming rules
''' of the new and rename dialogs, showing a chosen document with memos, codes and categories,
''' deletion, the information window, text search and the display font. Each test either uses Opened
''' or builds a project with Projects.NewProject and DB calls, then opens it in a shown MainForm.
''' Refusal and DarkPixels are shared helpers. Refusal reads a dialog's validation message for a
''' typed name, and DarkPixels measures whether a grid cell's text is actually drawn.
''' </summary>
Public Class DocumentTests

    ''' <summary>
    ''' Types Text into the named box anywhere in the dialog, runs validation and returns
    ''' ErrorMessageLabel's text, which is looked up among the dialog's direct controls only. An
    ''' empty result means the name was accepted. The Boolean from ValidateChildren is ignored.
    ''' </summary>
    Private Shared Function Refusal(ByVal Dialog As Form, ByVal Box As String, ByVal Text As String) As String
        Dialog.Controls.Find(Box, True)(0).Text = Text
        Dialog.ValidateChildren()
        Return CType(Dialog.Controls("ErrorMessageLabel"), Label).Text
    End Function

    ''' <summary>How many dark pixels the grid draws inside this cell: its text as the screen shows it.</summary>
    Public Shared Function DarkPixels(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Column As Integer) As Integer
        ' The whole grid is rendered into a bitmap of its own size, and the cell's rectangle is
        ' scanned for pixels with brightness under 0.4. DarkPixels also serves as the implicit
        ' return variable, starting at 0. A cell that is not displayed gets an empty rectangle and
        ' so yields 0. A larger font draws bigger glyphs and therefore gives a higher count.
        Dim Cell As Rectangle = Grid.GetCellDisplayRectangle(Column, Row, False)
        Using Picture As New Bitmap(Grid.Width, Grid.Height)
            Grid.DrawToBitmap(Picture, New Rectangle(0, 0, Grid.Width, Grid.Height))
            For X As Integer = Cell.Left To Cell.Right - 1
                For Y As Integer = Cell.Top To Cell.Bottom - 1
                    If Picture.GetPixel(X, Y).GetBrightness() < 0.4 Then DarkPixels += 1
                Next
            Next
        End Using
    End Function

    <Fact>
    Public Sub ImportSplitsLongLinesKeepsBlankOnesAndShowsTheDocument()
        Dim Path As String = Projects.NewProject()
        Dim TextFile As String = IO.Path.Combine(Projects.Folder(), "Talk.txt")
        ' The file holds a line padded with spaces, a blank line, and a 71-character line made of
        ' 30 a, a space and 40 b.
        File.WriteAllLines(TextFile, {"  First line  ", "", New String("a"c, 30) & " " & New String("b"c, 40)})
        Using Main As New MainForm
            Main.Show()
            Projects.Run(Main, "OpenProject", Path)
            ' The file dialog and the description dialog are both answered before the import menu
            ' click.
            Projects.AnswerFileDialog(TextFile, "Open")
            Modal.Answer(Function(f) TypeOf f Is NewDocumentForm, Sub(f)
                                                                       CType(f, NewDocumentForm).DescriptionTextBox.Text = "A talk"
                                                                       CType(f, NewDocumentForm).OKButton.PerformClick()
                                                                   End Sub)
            Main.ImportTextfileToolStripMenuItem.PerformClick()
            Dim Lines As DataGridView = Projects.Grid(Main)
            ' Four rows result: the padded line trimmed, the blank line kept, and the long line
            ' split at its space into two rows, with the space dropped.
            Assert.Equal(4, Lines.Rows.Count)
            Assert.Equal("First line", Lines.Rows(0).Cells(2).Value)
            Assert.Equal("", Lines.Rows(1).Cells(2).Value)
            Assert.Equal(New String("a"c, 30), Lines.Rows(2).Cells(2).Value)
            Assert.Equal(New String("b"c, 40), Lines.Rows(3).Cells(2).Value)
            ' Checks that the first line's text is really drawn on screen, not just stored in the
            ' cell.
            Assert.True(DarkPixels(Lines, 0, 2) > 0)
            Assert.Equal("Document: Talk", Main.DocumentTitleLabel.Text)
            Assert.Contains("Talk", Main.DocumentToolStripComboBox.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.Equal("A talk", DB.GetDocumentDescription(Path, DB.GetDocumentIdByName(Path, "Talk")))
        End Using
    End Sub

    <Fact>
    Public Sub SplitLineBreaksAfterSpacePeriodCommaOrSemicolonElseCutsHard()
        Dim Line As String = "the cat sat"
        ' splitLine returns the head and leaves the rest in Line, which is passed by reference.
        ' With a limit of 8, "the cat sat" gives "the cat " as its first 8 characters, which end
        ' in a space. The head becomes "the cat" and Line becomes "sat", with the space dropped
        ' from both.
        Assert.Equal("the cat", DB.splitLine(Line, 8))
        Assert.Equal("sat", Line)
        Line = "one;two,three"
        ' Within the first 9 characters, "one;two,t", the last break character is the comma at
        ' position 8, and the comma stays at the end of the head.
        Assert.Equal("one;two,", DB.splitLine(Line, 9))
        Line = "abcdefghij"
        ' "abcd" holds no break character, so the cut falls at exactly 4 characters.
        Assert.Equal("abcd", DB.splitLine(Line, 4))
        Assert.Equal("efghij", Line)
    End Sub

    <Fact>
    Public Sub NewDocumentFormRefusesEmptyTooLongAndExistingNames()
        Using Project As New Opened, Dialog As New NewDocumentForm(Project.Path)
            Dialog.Show()
            ' The refusals come in order: an empty name, 51 characters against a limit of 50, and
            ' an existing name typed in lower case. The accepted "Other" then clears the message.
            Assert.Equal("You must provide a name for the new document.", Refusal(Dialog, "DocumentNameTextBox", ""))
            Assert.Equal("The name is to long (51) maximum length is 50.", Refusal(Dialog, "DocumentNameTextBox", New String("x"c, 51)))
            Assert.Equal("The document name already exists.", Refusal(Dialog, "DocumentNameTextBox", "interview"))
            Assert.Equal("", Refusal(Dialog, "DocumentNameTextBox", "Other"))
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingADocumentShowsItsLinesWithMemosCodesAndCategories()
        ' Builds a project with one document whose single line carries a code, that code's
        ' category and a memo, all before the main window opens it.
        Dim Path As String = Projects.NewProject()
        DB.NewDocument(Path, "Interview", "interview.txt", "")
        Dim Id As Integer = DB.GetDocumentIdByName(Path, "Interview")
        DB.NewDocumentLine(Path, Id, 1, "I like the garden.")
        Dim Line As Integer = DB.GetDocLineIdByDocIdAndLineNo(Path, Id, 1)
        DB.NewCode(Path, "Nature")
        DB.AddcodeToDocLine(Path, Line, DB.GetCodeIdByName(Path, "Nature"))
        DB.NewCategory(Path, "Outside")
        DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, "Nature"), DB.GetCategoryIdByName(Path, "Outside"))
        DB.AddCommentToDocLine(Path, Line, DB.NewComment(Path, "Garden memo", "text"))
        Using Main As New MainForm
            Main.Show()
            Projects.Run(Main, "OpenProject", Path)
            ' Choosing index 1 of the document combo box shows Interview's lines.
            Main.DocumentToolStripComboBox.ComboBox.SelectedIndex = 1
            Dim Row As DataGridViewRow = Projects.Grid(Main).Rows(0)
            ' Grid columns: 2 holds the line text, 3 the memo title, 4 the codes and 5 the
            ' categories.
            Assert.Equal("I like the garden.", Row.Cells(2).Value)
            Assert.Equal("Garden memo", Row.Cells(3).Value)
            Assert.Equal("Nature", Row.Cells(4).Value)
            Assert.Equal("Outside", Row.Cells(5).Value)
        End Using
    End Sub

    <Fact>
    Public Sub RenameDocumentRefusesSameEmptyAndExistingNamesThenRenames()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            DB.NewDocument(Path, "Notes", "notes.txt", "")
            Modal.Answer(Function(f) TypeOf f Is RenameDocumentForm,
                         Sub(f)
                             Dim Dialog As RenameDocumentForm = CType(f, RenameDocumentForm)
                             ' The same name, an empty name and an existing name in a different
                             ' case are each refused before the new name is submitted.
                             Assert.Equal("Rename to the same name?", Refusal(Dialog, "NewNameTextBox", "Interview"))
                             Assert.Equal("New document name is missing.", Refusal(Dialog, "NewNameTextBox", ""))
                             Assert.Equal("The document name does already exists.", Refusal(Dialog, "NewNameTextBox", "notes"))
                             Dialog.Controls.Find("NewNameTextBox", True)(0).Text = "First interview"
                             Modal.FindButton(Dialog, "OK").PerformClick()
                         End Sub)
            Main.RenameDocumentToolStripMenuItem.PerformClick()
            ' The title label, the status bar and the document combo box all follow the rename.
            Assert.Equal("Document: First interview", Main.DocumentTitleLabel.Text)
            Assert.Equal("Document renamed to ""First interview""", Main.ToolStripStatusLabel1.Text)
            Assert.Contains("First interview", Main.DocumentToolStripComboBox.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteDocumentAfterConfirmingKeepsManageCategoriesOnTheProject()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            DB.NewCategory(Path, "Outside")
            Main.ManageCategoriesToolStripMenuItem.PerformClick()
            ' Manage Categories is open during the deletion, and the deletion's confirmation is
            ' answered with OK.
            Modal.Click("OK")
            Main.DeleteDocumentToolStripMenuItem.PerformClick()
            Assert.Equal(0, DB.GetDocumentIdByName(Path, "Interview"))
            ' With the only document gone, the title shows the no-documents text. The open Manage
            ' Categories window still lists Outside, so categories outlive the document.
            Assert.Equal("Document: (No documents in the project)", Main.DocumentTitleLabel.Text)
            Using Manage As ManageCategoriesForm = CType(Projects.Field(Main, "ManageCategoriesForm"), ManageCategoriesForm)
                Assert.Equal({"Outside"}, Manage.CategoriesListBox.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DocumentInformationShowsCountsAndSavesTheDescription()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            Dim Id As Integer = DB.GetDocumentIdByName(Path, "Interview")
            DB.NewCode(Path, "Nature")
            DB.AddcodeToDocLine(Path, DB.GetDocLineIdByDocIdAndLineNo(Path, Id, 1), DB.GetCodeIdByName(Path, "Nature"))
            Main.DocumentInformationToolStripMenuItem.PerformClick()
            Dim Info As DocumentInfoForm = CType(Projects.Field(Main, "DocumentInfoForm"), DocumentInfoForm)
            Assert.Contains("Created from file: interview.txt", Info.DocInfoTextBox.Text)
            Assert.Contains("Number of lines: 3. Number of lines not blank: 2.", Info.DocInfoTextBox.Text)
            Assert.Contains("Number of coded lines: 1. Number of distinct codes used: 1.", Info.DocInfoTextBox.Text)
            ' Focus moves into the description box, the text is typed, and focus moves away.
            ' Leaving the box is what saves the description, and DoEvents lets the focus events
            ' run.
            Info.DocCommentsTextBox.Focus()
            Info.DocCommentsTextBox.Text = "Talk in May"
            Info.DocInfoTextBox.Focus()
            Application.DoEvents()
            Assert.Equal("Talk in May", DB.GetDocumentDescription(Path, Id))
            ' Shown again and left unedited, it writes nothing when another window is activated.
            DB.UpdateDocumentComments(Path, Id, "Talk in June")
            Main.DocumentInformationToolStripMenuItem.PerformClick()
            DB.UpdateDocumentComments(Path, Id, "Talk in July")
            Projects.Run(Info, "OnDeactivate", EventArgs.Empty)
            Assert.Equal("Talk in July", DB.GetDocumentDescription(Path, Id))
            Info.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub FindSelectsTheNextMatchingLineAndFindAllEveryOne()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            Dim Lines As DataGridView = Projects.Grid(Main)
            Main.FindInDocumentTextToolStripMenuItem.PerformClick()
            ' A Find with an empty box reports that there is nothing to find.
            Main.FindButton.PerformClick()
            Assert.Equal("No string to find.", Main.FindMessageLabel.Text)
            Main.FindTextBox.Text = "GARDEN"
            Main.FindButton.PerformClick()
            Assert.True(Lines.Rows(0).Selected)
            Assert.Contains("Found in line 1.", Main.ToolStripStatusLabel1.Text)
            ' The next Find continues after the current match, moving the selection to row 2 and
            ' dropping row 0.
            Main.FindButton.PerformClick()
            Assert.True(Lines.Rows(2).Selected)
            Assert.False(Lines.Rows(0).Selected)
            ' Find All selects every matching row, while the blank row 1 stays unselected.
            Main.FindAllButton.PerformClick()
            Assert.True(Lines.Rows(0).Selected AndAlso Lines.Rows(2).Selected)
            Assert.False(Lines.Rows(1).Selected)
            ' When nothing matches, Find All reports it in the message label.
            Main.FindTextBox.Text = "kitchen"
            Main.FindAllButton.PerformClick()
            Assert.Equal("Not found.", Main.FindMessageLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentDisplayFontChangesTheCellsFontAndRowHeight()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            ' Row 0's height and its text's dark pixel count are taken before the font change, for
            ' comparison afterwards.
            Dim Before As Integer = Projects.Grid(Main).Rows(0).Height
            Dim Small As Integer = DarkPixels(Projects.Grid(Main), 0, 2)
            ' The font dialog is recognised by its Apply button. Its size list is the list box
            ' whose text is the current size "8", and 20 is chosen from it.
            Modal.Answer(Function(f) Modal.FindButton(f, "Apply") IsNot Nothing,
                         Sub(f)
                             Dim Sizes As ListBox = f.Controls.OfType(Of ListBox).First(Function(l) l.Text = "8")
                             Sizes.SelectedIndex = Sizes.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString() = "20")
                             Modal.FindButton(f, "OK").PerformClick()
                         End Sub)
            Main.DocumentDisplayToolStripMenuItem.PerformClick()
            Assert.Equal(20, Projects.Grid(Main).Font.Size)
            Assert.Equal(20, Projects.Grid(Main).Rows(0).Cells(2).InheritedStyle.Font.Size)
            ' Rows are resized to the new font's height plus 6 pixels.
            Assert.Equal(Projects.Grid(Main).Font.Height + 6, Projects.Grid(Main).Rows(0).Height)
            Assert.True(Projects.Grid(Main).Rows(0).Height > Before)
            ' A higher dark pixel count shows that the larger text is actually drawn, not only set
            ' on the style.
            Assert.True(DarkPixels(Projects.Grid(Main), 0, 2) > Small)
        End Using
    End Sub

End Class
