' Lets the user create, rename and delete a project's categories and move codes into and out of
' the selected category. SetProject loads the categories through DB. Selecting one sets
' CurrentCategoryId and fills two list boxes: codes in that category, and all other codes. Every
' DB call uses CurrentCategoryId, and -1 stands for no category selected. Each add or remove
' reloads both lists from DB and raises CategoryChange, and MainForm's CodeChange event also
' triggers a reload. Closing only hides the form, so the same instance and its state are reused.
Imports System.Data
Imports System.IO
Imports System.ComponentModel

Public Class ManageCategoriesForm

    ''' <summary>
    ''' Raised after codes are added to or removed from a category, after a category is deleted, and
    ''' whenever the rename dialog closes.
    ''' </summary>
    Public Event CategoryChange()
    Private ProjectPath As String = ""
    Private CategoriesDS As DataSet
    ''' <summary>
    ''' -1 means no category is selected. ShowCategories passes it on, where it matches no row, so
    ''' nothing gets selected.
    ''' </summary>
    Private CurrentCategoryId As Integer = -1
    Private CodesInCategoryDT As DataTable
    Private CodesNotInCategoryDT As DataTable
    ''' <summary>
    ''' Put before the display text of any code whose CountAnother is above zero. lblInfo explains
    ''' the mark to the user.
    ''' </summary>
    Private Const InOtherCategoryMark As String = "# "

    ''' <summary>
    ''' WithEvents lets MainForm_CodeChange handle MainForm's CodeChange. The constructor sets it.
    ''' </summary>
    Private WithEvents MainForm As MainForm

    ''' <summary>
    ''' Resets the form for a project: clears the selection, disables delete and rename until a
    ''' category is picked, reloads the categories and empties both code lists.
    ''' </summary>
    Public Sub SetProject(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath
        Me.Text = "Manage Categories - Project " & System.IO.Path.GetFileNameWithoutExtension(Me.ProjectPath)
        lblInfo.Text = "# before code= Code exists in another category"
        CurrentCategoryId = -1
        DeleteCategoryButton.Enabled = False
        RenameCategoryButton.Enabled = False
        ShowCategories(CurrentCategoryId)
        ClearCodes()
    End Sub

    Private Sub ClearCodes()
        CodesInLabel.Text = "Codes in selected category"
        CodesNotInLabel.Text = "Codes not in selected category"

        CodesInCatListBox.Items.Clear()
        CodesNotInCatListBox.Items.Clear()
        AddCodeToCategoryButton.Enabled = False
        DeleteCodeFromCategoryButton.Enabled = False

    End Sub

    Private Sub ManageCategoriesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowCategories(CurrentCategoryId)
    End Sub
    ''' <summary>
    ''' Rebuilds the list from a fresh DataSet, so list index Ix always matches row Ix, which the
    ''' delete and selection handlers rely on. Setting SelectedIndex raises SelectedIndexChanged,
    ''' which loads that category's codes. Example: rows with ids 3, 7 and 9 and SetCategoryId 7
    ''' select index 1.
    ''' </summary>
    Private Sub ShowCategories(ByVal SetCategoryId As Integer)
        CategoriesDS = DB.GetCategories(ProjectPath)
        CategoriesListBox.Items.Clear()
        CategoriesListBox.SelectedIndex = -1
        For Ix As Integer = 0 To CategoriesDS.Tables(0).Rows.Count - 1
            CategoriesListBox.Items.Add(CategoriesDS.Tables(0).Rows(Ix).Item("Category"))
            If CategoriesDS.Tables(0).Rows(Ix).Item("CategoryId") = SetCategoryId Then
                CategoriesListBox.SelectedIndex = Ix
            End If
        Next
        CategoriesListBox.Focus()
    End Sub

    ''' <summary>
    ''' Reloads the codes in CurrentCategoryId. Each item is a Code holding the id and the display
    ''' text, so handlers read Id rather than parse the text. Codes whose ids are in SelectCodeIds
    ''' are selected again after the reload.
    ''' </summary>
    Private Sub ShowCodesInCategory(ByVal SelectCodeIds As List(Of Integer))
        CodesInCategoryDT = DB.GetCodesInCategory(ProjectPath, CurrentCategoryId)
        CodesInCatListBox.Items.Clear()
        CodesInCatListBox.SelectedIndex = -1
        For Ix As Integer = 0 To CodesInCategoryDT.Rows.Count - 1
            Dim Code As String = CodesInCategoryDT.Rows(Ix).Item("Code")
            ' Example: code "Anger" with CountAnother 2 is shown as "# Anger".
            If CodesInCategoryDT.Rows(Ix).Item("CountAnother") > 0 Then
                Code = InOtherCategoryMark & Code
            End If
            CodesInCatListBox.Items.Add(New Code(CodesInCategoryDT.Rows(Ix).Item("CodeId"), Code))
            If SelectCodeIds IsNot Nothing AndAlso SelectCodeIds.Contains(CodesInCategoryDT.Rows(Ix).Item("CodeId")) Then
                CodesInCatListBox.SelectedIndices.Add(Ix)
            End If
        Next

        ' Enabled only if the reload left an item selected, since SelectedIndex is -1 when nothing
        ' is.
        DeleteCodeFromCategoryButton.Enabled = CodesInCatListBox.SelectedIndex <> -1

    End Sub
    ''' <summary>
    ''' Same as ShowCodesInCategory, but for codes not in CurrentCategoryId. Here
    ''' AddCodeToCategoryButton follows the selection.
    ''' </summary>
    Private Sub ShowCodesNotInCategory(ByVal SelectCodeIds As List(Of Integer))
        CodesNotInCategoryDT = DB.GetCodesNotInCategory(ProjectPath, CurrentCategoryId)
        CodesNotInCatListBox.Items.Clear()
        CodesNotInCatListBox.SelectedIndex = -1
        For Ix As Integer = 0 To CodesNotInCategoryDT.Rows.Count - 1
            Dim Code As String = CodesNotInCategoryDT.Rows(Ix).Item("Code")
            If CodesNotInCategoryDT.Rows(Ix).Item("CountAnother") > 0 Then
                Code = InOtherCategoryMark & Code
            End If
            CodesNotInCatListBox.Items.Add(New Code(CodesNotInCategoryDT.Rows(Ix).Item("CodeId"), Code))
            If SelectCodeIds IsNot Nothing AndAlso SelectCodeIds.Contains(CodesNotInCategoryDT.Rows(Ix).Item("CodeId")) Then
                CodesNotInCatListBox.SelectedIndices.Add(Ix)
            End If
        Next

        AddCodeToCategoryButton.Enabled = CodesNotInCatListBox.SelectedIndex <> -1

    End Sub

    Private Sub NewCategoryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewCategoryButton.Click
        Dim FRM As NewCategoryForm
        FRM = New NewCategoryForm()
        FRM.Init(Me.ProjectPath)
        ' The dialog hands back the new category's id. ShowCategories selects it, which loads its
        ' codes.
        If FRM.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CurrentCategoryId = FRM.NewCategoryId
            ShowCategories(CurrentCategoryId)
        End If
    End Sub

    Private Sub DeleteCategoryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteCategoryButton.Click
        If CategoriesListBox.SelectedIndex = -1 Then
            Return
        End If
        ' Takes the name from the row at the selected index, which works because list and rows
        ' share the same order.
        Dim Msg As String = "Delete Category """ & CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("Category").ToString & """" & ControlChars.NewLine
        Msg &= "Are you sure?"
        If MessageBox.Show(Msg, "Delete Category", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ' CurrentCategoryId was set from this same row by SelectedIndexChanged.
            DB.DeleteCategory(ProjectPath, CurrentCategoryId)
            CurrentCategoryId = -1
            ShowCategories(CurrentCategoryId)
            DeleteCategoryButton.Enabled = False
            ClearCodes()
            RaiseEvent CategoryChange()
        End If

    End Sub

    Private Sub AddCodeToCategoryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCodeToCategoryButton.Click
        AddCodeToCategory()
    End Sub

    ''' <summary>
    ''' Adds each selected code with its own DB call. The in-category list is then reloaded with
    ''' those ids selected, so the moved codes stay highlighted. Example: moving codes 4 and 9
    ''' leaves both selected in the in-category list. The other list is reloaded with nothing
    ''' selected.
    ''' </summary>
    Private Sub AddCodeToCategory()
        If CodesNotInCatListBox.SelectedIndices.Count > 0 Then
            Dim CodeId As Integer
            Dim CodeIds As New List(Of Integer)
            For Ix As Integer = 0 To CodesNotInCatListBox.SelectedItems.Count - 1
                CodeId = CType(CodesNotInCatListBox.SelectedItems(Ix), Code).Id
                DB.AddCodeToCategory(ProjectPath, CodeId, CurrentCategoryId)
                CodeIds.Add(CodeId)
            Next
            ShowCodesInCategory(CodeIds)

            ' TopIndex is saved before the reload and put back afterwards, so the list keeps its
            ' scroll position instead of jumping to the top.
            Dim TopIx As Integer = CodesNotInCatListBox.TopIndex
            ShowCodesNotInCategory(Nothing)
            CodesNotInCatListBox.TopIndex = TopIx
            RaiseEvent CategoryChange()
        End If
    End Sub

    Private Sub DeleteCodeFromCategoryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteCodeFromCategoryButton.Click
        DeleteCodeFromCategory()
    End Sub

    ''' <summary>
    ''' Mirror of AddCodeToCategory. The removed codes end up selected in the not-in-category list,
    ''' and the in-category list keeps its scroll position.
    ''' </summary>
    Private Sub DeleteCodeFromCategory()
        If CodesInCatListBox.SelectedIndices.Count > 0 Then
            Dim CodeId As Integer
            Dim CodeIds As New List(Of Integer)
            For Ix As Integer = 0 To CodesInCatListBox.SelectedItems.Count - 1
                CodeId = CType(CodesInCatListBox.SelectedItems(Ix), Code).Id
                DB.RemoveCodeFromCategory(ProjectPath, CodeId, CurrentCategoryId)
                CodeIds.Add(CodeId)
            Next
            Dim TopIx As Integer = CodesInCatListBox.TopIndex
            ShowCodesInCategory(Nothing)
            CodesInCatListBox.TopIndex = TopIx
            ShowCodesNotInCategory(CodeIds)
            RaiseEvent CategoryChange()
        End If
    End Sub

    ''' <summary>
    ''' Reads the row at SelectedIndex. CurrentCategoryId must be set before both Show calls,
    ''' because they query DB with it.
    ''' </summary>
    Private Sub CategoriesListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CategoriesListBox.SelectedIndexChanged
        CodesInLabel.Text = "Codes in """ & CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("Category").ToString & """"
        CodesNotInLabel.Text = "Codes not in """ & CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("Category").ToString & """"
        CurrentCategoryId = CategoriesDS.Tables(0).Rows(CategoriesListBox.SelectedIndex).Item("CategoryId")
        DeleteCategoryButton.Enabled = True
        RenameCategoryButton.Enabled = True
        ShowCodesInCategory(Nothing)
        ShowCodesNotInCategory(Nothing)
    End Sub

    Private Sub RenameCategoryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameCategoryButton.Click
        If CategoriesListBox.SelectedIndex <> -1 Then
            Dim FRM As New RenameCategoryForm
            ' The dialog gets the project, the current id and the displayed name. On OK, its
            ' categoryId is reselected, since it can differ from the current one.
            FRM.Init(ProjectPath, CurrentCategoryId, CategoriesListBox.SelectedItem)
            If FRM.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' After a merge this selects the category merged into, and loads its codes.
                ShowCategories(FRM.categoryId)
            End If
        End If
        RaiseEvent CategoryChange()
    End Sub

    ''' <summary>
    ''' Cancels the close and hides the form instead, so it can be shown again. SetProject resets
    ''' its state.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Me.Visible = False
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Runs whenever MainForm raises CodeChange, even while this form is hidden.
    ''' </summary>
    Private Sub MainForm_CodeChange() Handles MainForm.CodeChange
        ' Codes changed in MainForm, so both lists are reloaded for CurrentCategoryId and nothing
        ' is selected. With no category selected the lists stay empty.
        If CurrentCategoryId = -1 Then Exit Sub
        ShowCodesInCategory(Nothing)
        ShowCodesNotInCategory(Nothing)
    End Sub
    ''' <summary>
    ''' Storing mf in the WithEvents field hooks its CodeChange event.
    ''' </summary>
    Public Sub New(ByVal mf As MainForm)
        InitializeComponent()
        MainForm = mf
    End Sub

    ''' <summary>
    ''' Uses SelectedItems.Count, so the button stays enabled while any item is selected.
    ''' </summary>
    Private Sub CodesInCatListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodesInCatListBox.SelectedIndexChanged
        DeleteCodeFromCategoryButton.Enabled = CodesInCatListBox.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Keeps the add button in step with the user's selection in the not-in-category list.
    ''' </summary>
    Private Sub CodesNotInCatListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodesNotInCatListBox.SelectedIndexChanged
        AddCodeToCategoryButton.Enabled = CodesNotInCatListBox.SelectedItems.Count > 0

    End Sub
End Class
