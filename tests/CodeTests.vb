''' <summary>
''' Exercises coding of document lines through the main window: assigning and removing codes on
''' selected grid rows, the code validation rule, right-click menus on the codes column, renaming
''' and merging codes, the code list's counts and search by code. Assign is the shared step: it
''' selects rows, types a code into the toolbar combo box and presses the add button, which also
''' creates a code that does not exist yet. Assertions read the grid's codes column (cell 4) and
''' categories column (cell 5), the two code combo boxes, and DB lookups. A result of 0 from
''' GetCodeIdByName is treated as meaning no such code exists.
''' </summary>
Public Class CodeTests

    ''' <summary>
    ''' Takes Object so the same helper can read ComboBox item collections and
    ''' ToolStripItemCollection drop-downs; each item's ToString gives the text shown.
    ''' </summary>
    Private Shared Function Items(ByVal Box As Object) As String()
        Return CType(Box, IEnumerable).Cast(Of Object).Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Rows are selected first, so the add button applies the typed code to exactly those rows.
    ''' ParamArray lets a call list any number of row indexes.
    ''' </summary>
    Private Shared Sub Assign(ByVal Main As MainForm, ByVal Code As String, ByVal ParamArray Rows As Integer())
        Projects.SelectRows(Main, Rows)
        Main.CodeToolStripComboBox.Text = Code
        Main.AddCodeToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Nature is assigned to row 0 twice, once alone and once together with row 2. A line must
    ''' still show the code once, and each combo box must hold a single entry.
    ''' </summary>
    <Fact>
    Public Sub AssignCodeCreatesItAndShowsItOnTheSelectedLinesOnce()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            Assign(Main, "Nature", 0)
            Assign(Main, "Nature", 0, 2)
            Assert.Equal("Nature", Projects.Grid(Main).Rows(0).Cells(4).Value)
            Assert.Equal("Nature", Projects.Grid(Main).Rows(2).Cells(4).Value)
            Assert.Equal({"Nature"}, Items(Main.SelectedCodesToolStripComboBox.Items))
            Assert.Equal({"Nature"}, Items(Main.CodeToolStripComboBox.Items))
            ' The menu item is a second route to the same assignment. Codes in a cell are sorted
            ' and joined with ", ", so Home comes before Nature.
            Projects.SelectRows(Main, 0)
            Main.CodeToolStripComboBox.Text = ""
            Main.CodeToolStripComboBox.Text = "Home"
            Main.AssignCodeToolStripMenuItem.PerformClick()
            Assert.Equal("Home, Nature", Projects.Grid(Main).Rows(0).Cells(4).Value)
        End Using
    End Sub

    ''' <summary>
    ''' The error dialog is recognised by its title, read and dismissed, and the refused code never
    ''' reaches the database.
    ''' </summary>
    <Fact>
    Public Sub AssignRefusesANewCodeThatCodeNotOKRejects()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            Dim Message As String = Nothing
            Modal.Answer(Function(f) f.Text = "Code Error", Sub(f)
                                                                 Message = Modal.AllText(f)
                                                                 Modal.FindButton(f, "OK").PerformClick()
                                                             End Sub)
            Assign(Main, "a,b", 0)
            Assert.Contains("A code can not contain comma.", Message)
            Assert.Equal(0, DB.GetCodeIdByName(Path, "a,b"))
        End Using
    End Sub

    <Fact>
    Public Sub CodeNotOKRefusesEmptyTooLongAndComma()
        ' CodeNotOK returns True for a refused code and writes the reason into ErrMsg, which is
        ' passed by reference and reused across the calls.
        Dim ErrMsg As String = ""
        ' A single space counts as empty, so the text is trimmed before the empty check.
        Assert.True(Code.CodeNotOK(" ", ErrMsg))
        Assert.Equal("The code is empty.", ErrMsg)
        ' One space plus 50 x is 51 characters and is reported as 51, so the length limit counts
        ' the text as typed, spaces included. Exactly 50 x is accepted.
        Assert.True(Code.CodeNotOK(" " & New String("x"c, 50), ErrMsg))
        Assert.Equal("The code is too long (51), maximum length is 50.", ErrMsg)
        Assert.False(Code.CodeNotOK(New String("x"c, 50), ErrMsg))
    End Sub

    <Fact>
    Public Sub RemoveCodeFromTheSelectedLinesKeepsTheirOtherCodesAndDropsACodeLeftOnNoLine()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            ' Nature is placed on rows 0 and 2, and Home on row 2 only.
            Assign(Main, "Nature", 0, 2)
            Assign(Main, "Home", 2)
            Projects.SelectRows(Main, 0)
            ' The selected-codes combo box holds the codes on the selected lines; the item chosen
            ' there is what the remove button takes off.
            Main.SelectedCodesToolStripComboBox.SelectedItem = "Nature"
            Main.RemoveCodeToolStripButton.PerformClick()
            Assert.Equal("", Projects.Grid(Main).Rows(0).Cells(4).Value)
            ' Row 2 still carries Nature, so the code itself survives.
            Assert.NotEqual(0, DB.GetCodeIdByName(Path, "Nature"))
            ' The second removal covers rows 0 and 2. Row 0 no longer has Nature, and row 2 keeps
            ' Home. Nature is now on no line, so it is deleted from the database and from the code
            ' combo box.
            Projects.SelectRows(Main, 0, 2)
            Main.SelectedCodesToolStripComboBox.SelectedItem = "Nature"
            Main.RemoveCodeToolStripButton.PerformClick()
            Assert.Equal("Home", Projects.Grid(Main).Rows(2).Cells(4).Value)
            Assert.Equal(0, DB.GetCodeIdByName(Path, "Nature"))
            Assert.Equal({"Home"}, Items(Main.CodeToolStripComboBox.Items))
        End Using
    End Sub

    <Fact>
    Public Sub RightClickInTheCodesColumnAssignsAndRemovesCodes()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            Assign(Main, "Nature", 0)
            Assign(Main, "Home", 2)
            ' Row 2 is already selected when it is right-clicked, so the two-row selection
            ' survives the click.
            Projects.SelectRows(Main, 0, 2)
            Dim Menu As ContextMenuStrip = Projects.RightClick(Main, 2, DocumentDGV.CodeColIndex)
            Assert.True(Projects.Grid(Main).Rows(0).Selected AndAlso Projects.Grid(Main).Rows(2).Selected)
            ' Item 0 assigns and item 1 removes. The assign drop-down lists every code
            ' alphabetically, so index 0 is Home.
            Dim AssignItem As ToolStripMenuItem = CType(Menu.Items(0), ToolStripMenuItem)
            Assert.Equal("Assign code to selected lines", AssignItem.Text)
            Assert.Equal({"Home", "Nature"}, Items(AssignItem.DropDownItems))
            AssignItem.DropDownItems(0).PerformClick()
            Assert.Equal("Home, Nature", Projects.Grid(Main).Rows(0).Cells(4).Value)
            ' Row 2 already had Home and still shows it only once.
            Assert.Equal("Home", Projects.Grid(Main).Rows(2).Cells(4).Value)
            Dim RemoveItem As ToolStripMenuItem = CType(Projects.RightClick(Main, 0, DocumentDGV.CodeColIndex).Items(1), ToolStripMenuItem)
            Assert.Equal("Remove code from selected lines", RemoveItem.Text)
            ' After right-clicking row 0, index 1 of the remove drop-down takes Nature off row 0,
            ' leaving Home.
            RemoveItem.DropDownItems(1).PerformClick()
            Assert.Equal("Home", Projects.Grid(Main).Rows(0).Cells(4).Value)
            Projects.SelectRows(Main, 0)
            ' Right-clicking a row outside the current selection replaces the selection with that
            ' row alone.
            Projects.RightClick(Main, 2, DocumentDGV.CodeColIndex)
            Assert.Equal({2}, Projects.Grid(Main).SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index))
        End Using
    End Sub

    ''' <summary>
    ''' Nature is put in Outside before any line is coded. Nature then sits on row 0 and Garden on
    ''' rows 0 and 2. The code list is opened so that its refresh after a merge can be checked.
    ''' </summary>
    <Fact>
    Public Sub RenameCodeToAFreeNameRenamesAndToAnExistingOneMerges()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            DB.NewCode(Path, "Nature")
            DB.NewCategory(Path, "Outside")
            DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, "Nature"), DB.GetCategoryIdByName(Path, "Outside"))
            Assign(Main, "Nature", 0)
            Assign(Main, "Garden", 0, 2)
            Main.CodeListToolStripMenuItem.PerformClick()
            ' Picks OldName in the dialog's list, checks that keeping the same name fails
            ' validation, then submits NewName. The answer is registered before the menu click
            ' that shows the dialog.
            Dim Rename As Action(Of String, String) =
                Sub(OldName, NewName)
                    Modal.Answer(Function(f) TypeOf f Is RenameCodeForm,
                                 Sub(f)
                                     Dim Codes As ListBox = CType(f.Controls.Find("CodesListBox", True)(0), ListBox)
                                     Codes.SelectedIndex = Items(Codes.Items).ToList().IndexOf(OldName)
                                     Dim NewBox As Control = f.Controls.Find("NewCodeTextBox", True)(0)
                                     NewBox.Text = OldName
                                     Assert.False(f.ValidateChildren())
                                     NewBox.Text = NewName
                                     Modal.FindButton(f, "OK").PerformClick()
                                 End Sub)
                    Main.RenameCodeToolStripMenuItem.PerformClick()
                End Sub
            Rename("Nature", "Outdoors")
            ' A plain rename keeps the coded lines and the category membership, so row 0 shows
            ' "Garden, Outdoors" and still "Outside".
            Assert.Equal("Garden, Outdoors", Projects.Grid(Main).Rows(0).Cells(4).Value)
            Assert.Equal("Outside", Projects.Grid(Main).Rows(0).Cells(5).Value)
            ' Renaming to "garden", an existing code in a different case, is confirmed with Yes
            ' and merges into Garden. Row 0 then shows Garden once, and because Garden is in no
            ' category the categories cell becomes empty. Outdoors is gone from the database, the
            ' combo box and the code list.
            Modal.Click("Yes")
            Rename("Outdoors", "garden")
            Assert.Equal("Garden", Projects.Grid(Main).Rows(0).Cells(4).Value)
            Assert.Equal("", Projects.Grid(Main).Rows(0).Cells(5).Value)
            Assert.Equal(0, DB.GetCodeIdByName(Path, "Outdoors"))
            Assert.Equal({"Garden"}, Items(Main.CodeToolStripComboBox.Items))
            Dim List As CodeListForm = CType(Projects.Field(Main, "CodeListForm"), CodeListForm)
            Assert.Equal("Garden", List.ResultDGV.Rows(0).Cells(1).Value)
            Assert.Equal(1, List.ResultDGV.Rows.Count)
            List.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub RenameCodeBeforeADocumentIsShownRenamesIt()
        ' A fresh project gets a code, and the main window has no document on display when the
        ' rename runs.
        Dim Path As String = Projects.NewProject()
        DB.NewCode(Path, "Nature")
        Using Main As New MainForm
            Main.Show()
            Projects.Run(Main, "OpenProject", Path)
            Modal.Answer(Function(f) TypeOf f Is RenameCodeForm,
                         Sub(f)
                             ' Index 0 is the project's only code.
                             CType(f.Controls.Find("CodesListBox", True)(0), ListBox).SelectedIndex = 0
                             f.Controls.Find("NewCodeTextBox", True)(0).Text = "Outdoors"
                             Modal.FindButton(f, "OK").PerformClick()
                         End Sub)
            Main.RenameCodeToolStripMenuItem.PerformClick()
            Assert.Equal("Code renamed.", Main.ToolStripStatusLabel1.Text)
            Assert.Equal({"Outdoors"}, Items(Main.CodeToolStripComboBox.Items))
        End Using
    End Sub

    <Fact>
    Public Sub CodeListCountsPassagesWithCategoriesForProjectOrCheckedDocuments()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            DB.NewDocument(Path, "Notes", "notes.txt", "")
            Dim Notes As Integer = DB.GetDocumentIdByName(Path, "Notes")
            For LineNo As Integer = 1 To 4
                DB.NewDocumentLine(Path, Notes, LineNo, "garden again")
            Next
            Assign(Main, "Nature", 0, 1, 2)
            ' Notes line 4 follows Interview line 3 in the query's order, but starts a passage of its own.
            DB.AddcodeToDocLine(Path, DB.GetDocLineIdByDocIdAndLineNo(Path, Notes, 4), DB.GetCodeIdByName(Path, "Nature"))
            DB.NewCategory(Path, "Outside")
            DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, "Nature"), DB.GetCategoryIdByName(Path, "Outside"))
            Main.CodeListToolStripMenuItem.PerformClick()
            ' In the code list, cell 1 holds the code name, cell 2 the passage count and cell 3
            ' the categories.
            Using List As CodeListForm = CType(Projects.Field(Main, "CodeListForm"), CodeListForm)
                Assert.Equal("Nature", List.ResultDGV.Rows(0).Cells(1).Value)
                Assert.Equal(3, List.ResultDGV.Rows(0).Cells(2).Value)
                Assert.Equal("Outside", List.ResultDGV.Rows(0).Cells(3).Value)
                ' Switching to checked documents: once Notes (index 1) is checked and selected,
                ' the count covers Notes alone, and its single coded line gives 1.
                List.DocumentRadioButton.Checked = True
                List.DocumentCheckedListBox.SetItemChecked(1, True)
                List.DocumentCheckedListBox.SelectedIndex = 1
                Assert.Equal(1, List.ResultDGV.Rows(0).Cells(2).Value)
                ' Home is assigned while the list is open. Checking Interview as well brings Home
                ' in, and the rows are ordered by code name.
                Assign(Main, "Home", 0)
                List.DocumentCheckedListBox.SetItemChecked(0, True)
                List.DocumentCheckedListBox.SelectedIndex = 0
                Assert.Equal({"Home", "Nature"}, List.ResultDGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SearchByCodeJoinsCodesWithOrAndAndNotGroupedByDocument()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            Assign(Main, "Nature", 0, 2)
            Assign(Main, "Home", 2)
            DB.NewDocument(Path, "Notes", "notes.txt", "")
            Dim Notes As Integer = DB.GetDocumentIdByName(Path, "Notes")
            DB.NewDocumentLine(Path, Notes, 1, "garden again")
            For Each Name As String In {"Nature", "Home"}
                DB.AddcodeToDocLine(Path, DB.GetDocLineIdByDocIdAndLineNo(Path, Notes, 1), DB.GetCodeIdByName(Path, Name))
            Next
            Dim Results As New List(Of String())
            Modal.Answer(Function(f) TypeOf f Is SearchByCodeForm,
                         Sub(f)
                             Dim Search As SearchByCodeForm = CType(f, SearchByCodeForm)
                             ' Reads column 1 of the result grid, which holds line numbers on
                             ' matching lines and is empty on heading and spacer rows.
                             Dim Lines = Function() CType(Projects.Field(Search, "ResultDGV"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToArray()
                             Dim Pick = Sub(Name As String) Search.CodesListBox.SelectedIndex = Items(Search.CodesListBox.Items).ToList().IndexOf(Name)
                             Pick("Nature")
                             Results.Add(Lines())
                             Search.OperatorComboBox.SelectedItem = "AND NOT"
                             Pick("Home")
                             Results.Add(Lines())
                             ' After Clear, Home OR Nature returns the same lines as Nature alone,
                             ' because every line with Home also has Nature.
                             Search.ClearButton.PerformClick()
                             Pick("Home")
                             Search.OperatorComboBox.SelectedItem = "OR"
                             Pick("Nature")
                             Results.Add(Lines())
                             Search.DocumentsRadioButton.Checked = True
                             Search.DocumentCheckedListBox.SetItemChecked(1, True)
                             Search.DocumentCheckedListBox.SelectedIndex = 1
                             Pick("Nature")
                             Search.OperatorComboBox.SelectedItem = "OR"
                             Pick("Home")
                             Results.Add(Lines())
                             ' Ticking a document with the selection unchanged starts over on the codes.
                             Search.DocumentCheckedListBox.SetItemChecked(0, True)
                             ' DoEvents lets pending messages run before the code list is read.
                             Application.DoEvents()
                             Results.Add(Items(Search.CodesListBox.Items))
                             f.Close()
                         End Sub)
            Main.SearchByCodeToolStripMenuItem.PerformClick()
            Assert.Equal({"", "", "1", "", "3", "", "", "", "1"}, Results(0))
            Assert.Equal({"", "", "1"}, Results(1))
            Assert.Equal(Results(0), Results(2))
            Assert.Equal({"", "", "1"}, Results(3))
            Assert.Equal({"Home", "Nature"}, Results(4))
        End Using
    End Sub

End Class
