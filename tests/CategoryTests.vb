''' <summary>
''' Drives category features end to end through the real forms: Manage Categories for creating,
''' renaming, merging and deleting categories and moving codes in and out, the category list report,
''' and search by category. Each test opens a project with Opened and seeds codes and categories,
''' either through the main window's code toolbar or directly through DB. It then clicks menu items
''' and buttons, and checks the list boxes, the main grid's categories column (cell 5) and the code
''' list's categories column (cell 3). Dialog answers are queued with Modal.Answer or Modal.Click
''' before the click that raises the dialog, so the answer is already in place when the dialog
''' appears.
''' </summary>
Public Class CategoryTests

    ''' <summary>
    ''' Turns list box entries into their display strings, so that a whole list can be compared with
    ''' an array literal in one Assert.Equal.
    ''' </summary>
    Private Shared Function Items(ByVal Box As ListBox) As String()
        Return Box.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Selects exactly one entry by its text. ClearSelected comes first because these list boxes
    ''' accept several selections, as the SelectedIndices.Add call below shows, and there setting
    ''' SelectedIndex adds to the existing selection instead of replacing it. A name that is not
    ''' listed gives IndexOf -1, which leaves nothing selected.
    ''' </summary>
    Private Shared Sub Pick(ByVal Box As ListBox, ByVal Name As String)
        Box.ClearSelected()
        Box.SelectedIndex = Items(Box).ToList().IndexOf(Name)
    End Sub

    ''' <summary>Answers the next category name dialog: each refused name must show its message.</summary>
    Private Shared Sub AnswerName(ByVal Box As String, ByVal Refused As Dictionary(Of String, String), ByVal Name As String)
        ' Matching either dialog type lets one helper serve both New Category and Rename Category.
        ' In Refused, each key is a name to type and each value is the exact ErrorMessageLabel
        ' text expected for it. An empty dictionary goes straight to typing the accepted Name and
        ' pressing OK.
        Modal.Answer(Function(f) TypeOf f Is NewCategoryForm OrElse TypeOf f Is RenameCategoryForm,
                     Sub(f)
                         ' Box names the text box to fill. Find with True also searches nested
                         ' containers, and (0) takes the first match.
                         Dim NameBox As Control = f.Controls.Find(Box, True)(0)
                         For Each Refusal In Refused
                             NameBox.Text = Refusal.Key
                             Assert.False(f.ValidateChildren())
                             Assert.Equal(Refusal.Value, f.Controls.Find("ErrorMessageLabel", True)(0).Text)
                         Next
                         NameBox.Text = Name
                         Modal.FindButton(f, "OK").PerformClick()
                     End Sub)
    End Sub

    ''' <summary>
    ''' Takes one category through its whole life in Manage Categories while the main grid and the
    ''' code list stay open, checking after each step that both windows show the change. Grid row 0
    ''' carries all three codes, so its categories cell reflects every membership change.
    ''' </summary>
    <Fact>
    Public Sub ManageCategoriesNewRenameMergeDeleteAndMoveCodes()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            For Each Name As String In {"Nature", "Home", "Garden"}
                Projects.SelectRows(Main, 0)
                Main.CodeToolStripComboBox.Text = Name
                Main.AddCodeToolStripButton.PerformClick()
            Next
            ' Seeded straight into the database, so Garden already belongs to another category
            ' before the new one is created.
            DB.NewCategory(Path, "Outside")
            DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, "Garden"), DB.GetCategoryIdByName(Path, "Outside"))
            ' Both windows stay open after these clicks; the test reaches them through Main's
            ' private fields so it can press their buttons and later dispose them.
            Main.CodeListToolStripMenuItem.PerformClick()
            Main.ManageCategoriesToolStripMenuItem.PerformClick()
            Dim Manage As ManageCategoriesForm = CType(Projects.Field(Main, "ManageCategoriesForm"), ManageCategoriesForm)
            Dim List As CodeListForm = CType(Projects.Field(Main, "CodeListForm"), CodeListForm)

            ' An empty name is refused on validation. The lower-case "outside" is refused only
            ' when OK is pressed, which shows that the duplicate check ignores letter case.
            Modal.Answer(Function(f) TypeOf f Is NewCategoryForm,
                         Sub(f)
                             Dim NameBox As Control = f.Controls.Find("NewCategoryTextBox", True)(0)
                             Dim Message As Control = f.Controls.Find("ErrorMessageLabel", True)(0)
                             NameBox.Text = ""
                             Assert.False(f.ValidateChildren())
                             Assert.Equal("The category is empty.", Message.Text)
                             NameBox.Text = "outside"
                             Modal.FindButton(f, "OK").PerformClick()
                             Assert.Equal("Category ""outside"" already exists.", Message.Text)
                             ' The dialog stays open with its message for another name.
                             Modal.Answer(Function(g) g Is f, Sub(g)
                                                                  NameBox.Text = "Feelings"
                                                                  Modal.FindButton(g, "OK").PerformClick()
                                                              End Sub)
                         End Sub)
            Manage.NewCategoryButton.PerformClick()
            ' Categories are listed alphabetically and the new category becomes the selection,
            ' which the later Pick calls rely on.
            Assert.Equal({"Feelings", "Outside"}, Items(Manage.CategoriesListBox))
            Assert.Equal("Feelings", Manage.CategoriesListBox.SelectedItem)

            ' "# Garden" is how the lists show a code that already sits in another category
            ' (Garden is in Outside); codes in no category are listed plainly. Pick selects Garden
            ' alone, and SelectedIndices.Add extends the selection to Home so both move in one
            ' click.
            Pick(Manage.CodesNotInCatListBox, "# Garden")
            Manage.CodesNotInCatListBox.SelectedIndices.Add(Items(Manage.CodesNotInCatListBox).ToList().IndexOf("Home"))
            Manage.AddCodeToCategoryButton.PerformClick()
            Assert.Equal({"# Garden", "Home"}, Items(Manage.CodesInCatListBox))
            Assert.Equal({"Nature"}, Items(Manage.CodesNotInCatListBox))
            ' Row 0 joins the categories of all its codes alphabetically with ", ". Garden brings
            ' Feelings and Outside, Home brings Feelings, and each name appears once.
            Assert.Equal("Feelings, Outside", Projects.Grid(Main).Rows(0).Cells(5).Value)
            ' Code list rows are matched by the code name in cell 1; cell 3 holds that code's
            ' categories.
            Assert.Equal("Feelings", List.ResultDGV.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "Home").Cells(3).Value)
            Pick(Manage.CodesInCatListBox, "Home")
            Manage.DeleteCodeFromCategoryButton.PerformClick()
            Assert.Equal({"# Garden"}, Items(Manage.CodesInCatListBox))

            ' Keeping the current name is refused with the given message, then "Moods" is
            ' accepted. The list re-sorts and the grid follows.
            AnswerName("NewcategoryTextBox", New Dictionary(Of String, String) From {{"Feelings", "Rename to the same name?"}}, "Moods")
            Manage.RenameCategoryButton.PerformClick()
            Assert.Equal({"Moods", "Outside"}, Items(Manage.CategoriesListBox))
            Assert.Equal("Moods, Outside", Projects.Grid(Main).Rows(0).Cells(5).Value)

            ' Renaming onto an existing name (again differing only in case) asks for confirmation,
            ' answered Yes, and merges the two. Moods disappears, and Garden was already in
            ' Outside, so row 0 shows "Outside" once and the merged category stays selected.
            Modal.Click("Yes")
            AnswerName("NewcategoryTextBox", New Dictionary(Of String, String), "outside")
            Manage.RenameCategoryButton.PerformClick()
            Assert.Equal({"Outside"}, Items(Manage.CategoriesListBox))
            Assert.Equal("Outside", Projects.Grid(Main).Rows(0).Cells(5).Value)
            Assert.Equal("Outside", Manage.CategoriesListBox.SelectedItem)
            Pick(Manage.CodesNotInCatListBox, "Nature")
            Manage.AddCodeToCategoryButton.PerformClick()
            ' After the merge Garden belongs to Outside alone, so it has lost its "#" mark.
            Assert.Equal({"Garden", "Nature"}, Items(Manage.CodesInCatListBox))

            ' Deleting the selected category also needs a Yes. Afterwards no category is left, and
            ' both the grid and the code list show empty category cells.
            Modal.Click("Yes")
            Manage.DeleteCategoryButton.PerformClick()
            Assert.Empty(Items(Manage.CategoriesListBox))
            Assert.Equal("", Projects.Grid(Main).Rows(0).Cells(5).Value)
            Assert.Equal("", List.ResultDGV.Rows(0).Cells(3).Value)
            ' With no category selected, a code change in the main window fills neither list.
            Projects.SelectRows(Main, 2)
            Main.CodeToolStripComboBox.Text = "Nature"
            Main.AddCodeToolStripButton.PerformClick()
            Assert.Empty(Items(Manage.CodesNotInCatListBox))
            List.Dispose()
            Manage.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Three codes in two categories; each report row is read as "category|code".
    ''' </summary>
    <Fact>
    Public Sub CategoryListNamesEachCategoryOnceAboveItsCodes()
        Using Project As New Opened
            Dim Path As String = Project.Path
            For Each Name As String In {"Nature", "Garden", "Home"}
                DB.NewCode(Path, Name)
            Next
            DB.NewCategory(Path, "Outside")
            DB.NewCategory(Path, "Inside")
            DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, "Nature"), DB.GetCategoryIdByName(Path, "Outside"))
            DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, "Garden"), DB.GetCategoryIdByName(Path, "Outside"))
            DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, "Home"), DB.GetCategoryIdByName(Path, "Inside"))
            Dim Rows As String() = Nothing
            Modal.Answer(Function(f) TypeOf f Is CategoryListForm,
                         Sub(f)
                             ' Read inside the answer while the form is still open, then the form
                             ' is closed so that the menu click can return.
                             Rows = CType(Projects.Field(f, "ResultDGV"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Concat(r.Cells(0).Value, "|", r.Cells(1).Value)).ToArray()
                             f.Close()
                         End Sub)
            Project.Main.CategoryListToolStripMenuItem.PerformClick()
            ' Inside sorts before Outside. A category's name appears only on its first row, so
            ' Outside's second code has an empty category cell; the order of Nature and Garden
            ' within Outside is not checked.
            Assert.Equal("Inside|Home", Rows(0))
            Assert.Equal("Outside", Rows(1).Split("|"c)(0))
            Assert.StartsWith("|", Rows(2))
            ' Exactly one row per code membership, with no extra header or blank rows.
            Assert.Equal(3, Rows.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Nature marks interview row 0 and Garden row 2, and both codes are then put in Outside.
    ''' </summary>
    <Fact>
    Public Sub SearchByCategoryListsLinesWithAnyOfItsCodesByDocument()
        Using Project As New Opened
            Dim Main As MainForm = Project.Main, Path As String = Project.Path
            For Each Name As String In {"Nature", "Garden"}
                Projects.SelectRows(Main, If(Name = "Nature", 0, 2))
                Main.CodeToolStripComboBox.Text = Name
                Main.AddCodeToolStripButton.PerformClick()
                DB.NewCategory(Path, "Outside")
            Next
            For Each Name As String In {"Nature", "Garden"}
                DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, Name), DB.GetCategoryIdByName(Path, "Outside"))
            Next
            Dim Lines As String() = Nothing
            Modal.Answer(Function(f) TypeOf f Is SeachByCategoryForm,
                         Sub(f)
                             Dim Search As SeachByCategoryForm = CType(f, SeachByCategoryForm)
                             ' Choosing the first category runs the search, so the result grid can
                             ' be read right away within the same answer.
                             Search.CategoriesListBox.SelectedIndex = 0
                             Lines = CType(Projects.Field(f, "Result"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray()
                             f.Close()
                         End Sub)
            Main.SearchByCategoryToolStripMenuItem.PerformClick()
            ' Column 0 is expected to hold a document heading, a blank row, and then each line
            ' carrying any of the category's codes, with a blank row between lines. The uncoded
            ' blank interview line is absent.
            Assert.Equal({"Document: Interview", "", "I like the garden.", "", "The house is cold in the garden."}, Lines)
        End Using
    End Sub

End Class
