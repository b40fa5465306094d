''' <summary>
''' Drives the memo features of the main window the way a user does and checks the result both in
''' the document grid and in the project database. Each test opens a fresh three-line "Interview"
''' project through Opened, selects grid rows, triggers a menu item or the grid's context menu, and
''' then fills in the memo popup, which is read from a private main-window field by reflection.
''' Typing goes through Type, which also leaves the box, so whatever the popup does when a box loses
''' focus has run before any assertion. Memos reads the memo column of every grid row, and
''' GardenMemoOnLines1And3 seeds a memo straight into the database so the edit and delete tests
''' start from a known state.
''' </summary>
Public Class MemoTests

    Private Shared Function Popup(ByVal Main As MainForm) As MemoPopUpForm
        Return CType(Projects.Field(Main, "MemoPopUpForm"), MemoPopUpForm)
    End Function

    ''' <summary>Types into a box of the memo window and leaves it, as a user does.</summary>
    Private Shared Sub Type(ByVal Box As TextBox, ByVal Text As String)
        Box.Focus()
        Box.Text = Text
        ' Moving focus on to the next control, wrapping if needed, makes the box lose focus so its
        ' leave and validation handlers fire; DoEvents then lets the queued messages run before
        ' the caller asserts.
        Box.FindForm().SelectNextControl(Box, True, True, True, True)
        Application.DoEvents()
    End Sub

    Private Shared Function GardenMemoOnLines1And3(ByVal Path As String, ByVal Text As String) As Integer
        Dim Id As Integer = DB.NewComment(Path, "Garden memo", Text)
        For Each LineNo As Integer In {1, 3}
            DB.AddCommentToDocLine(Path, DB.GetDocLineIdByDocIdAndLineNo(Path, DB.GetDocumentIdByName(Path, "Interview"), LineNo), Id)
        Next
        Return Id
    End Function

    Private Shared Function Memos(ByVal Main As MainForm) As String()
        ' Column 3 holds the memo name of each line; a line without a memo yields an empty string,
        ' as the expected arrays show.
        Return Projects.Grid(Main).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(3).Value)).ToArray()
    End Function

    <Fact>
    Public Sub NewMemoNeedsAFreeNameAndShowsOnEverySelectedLine()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main
            DB.NewComment(Project.Path, "Taken", "")
            Projects.SelectRows(Main, 0, 2)
            Main.NewMemoToSelectedLinesToolStripMenuItem.PerformClick()
            Dim Memo As MemoPopUpForm = Popup(Main)
            Type(Memo.CommentNameTextBox, "")
            Assert.StartsWith("You have to give a comment name.", Memo.NameErrorLabel.Text)
            ' The stored name is "Taken", so entering "taken" shows that the existing-name check
            ' ignores case.
            Type(Memo.CommentNameTextBox, "taken")
            Assert.EndsWith("The name does already exist.", Memo.NameErrorLabel.Text)
            Type(Memo.CommentNameTextBox, "Garden memo")
            Type(Memo.CommentTextBox, "About the garden")
            ' Rows 0 and 2 were selected when the memo was created, so only they show it.
            Assert.Equal({"Garden memo", "", "Garden memo"}, Memos(Main))
            Dim Name As String = Nothing, Text As String = Nothing
            DB.GetComment(Project.Path, DB.GetCommentIDByName(Project.Path, "Garden memo"), Name, Text)
            Assert.Equal("About the garden", Text)
            Memo.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ShowMemoSavesEditedTextAndRenamesItOnEveryLine()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            Dim Id As Integer = GardenMemoOnLines1And3(Path, "old text")
            DB.NewComment(Path, "Other", "")
            Projects.SelectRows(Main, 0)
            Assert.True(Main.ShowEditMemoToolStripMenuItem.Enabled)
            Main.ShowEditMemoToolStripMenuItem.ShowDropDown()
            Main.ShowEditMemoToolStripMenuItem.DropDownItems(0).PerformClick()
            Dim Memo As MemoPopUpForm = Popup(Main)
            Assert.Equal("old text", Memo.CommentTextBox.Text)
            Type(Memo.CommentTextBox, "new text")
            Type(Memo.CommentNameTextBox, "other")
            ' Only the name is refused here; the text typed just before stays saved, as the final
            ' database check shows.
            Assert.EndsWith("The name does already exist.", Memo.NameErrorLabel.Text)
            Type(Memo.CommentNameTextBox, "Yard memo")
            Assert.Equal({"Yard memo", "", "Yard memo"}, Memos(Main))
            Dim Name As String = Nothing, Text As String = Nothing
            DB.GetComment(Path, Id, Name, Text)
            Assert.Equal("new text", Text)
            Memo.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub RightClickAddsAnExistingMemoToTheSelectedLines()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main
            DB.NewComment(Project.Path, "Garden memo", "")
            Projects.SelectRows(Main, 0, 2)
            Dim Menu As ContextMenuStrip = Projects.RightClick(Main, 0, DocumentDGV.MemoColIndex)
            Dim AddItem As ToolStripMenuItem = Menu.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "Add Memo to selected lines")
            AddItem.DropDownItems(0).PerformClick()
            Assert.Equal({"Garden memo", "", "Garden memo"}, Memos(Main))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteMemoTakesItOffTheSelectedLinesAndRemovesAMemoLeftOnNone()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            Dim Id As Integer = GardenMemoOnLines1And3(Path, "")
            Projects.SelectRows(Main, 1)
            ' Row 1 carries no memo, so there is nothing to delete and the menu item is disabled.
            Assert.False(Main.DeleteMemoToolStripMenuItem.Enabled)
            Projects.SelectRows(Main, 0)
            Main.DeleteMemoToolStripMenuItem.ShowDropDown()
            Main.DeleteMemoToolStripMenuItem.DropDownItems(0).PerformClick()
            Assert.Equal({"", "", "Garden memo"}, Memos(Main))
            ' Taking the memo off one line keeps the memo itself, with the same id.
            Assert.Equal(Id, DB.GetCommentIDByName(Path, "Garden memo"))
            Projects.SelectRows(Main, 2)
            Main.DeleteMemoToolStripMenuItem.ShowDropDown()
            Main.DeleteMemoToolStripMenuItem.DropDownItems(0).PerformClick()
            ' Once the memo is on no line it is removed, so the lookup by name gives 0.
            Assert.Equal(0, DB.GetCommentIDByName(Path, "Garden memo"))
        End Using
    End Sub

End Class
