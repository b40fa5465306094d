' Renames a category in the project's database, or merges it into another category that already
' has the new name. Init must run first to supply the project path, the category id and its
' current name. Validating checks the new name, and the OK click then renames or merges.
' categoryId is left holding the surviving category's id for the caller.
Option Strict On
Option Explicit On


Public Class RenameCategoryForm

    Private ProjectPath As String
    ''' <summary>
    ''' The category renamed; after a merge, the category merged into.
    ''' </summary>
    Friend categoryId As Integer

    Public Sub Init(ByVal ProjectPath As String, ByVal CategoryId As Integer, ByVal OldCategoryName As String)
        Me.ProjectPath = ProjectPath
        Me.categoryId = CategoryId
        OldCategoryTextBox.Text = OldCategoryName
        ' Both boxes start with the old name, so validation refuses the new name until the user
        ' edits it.
        NewcategoryTextBox.Text = OldCategoryName
    End Sub

    Private Sub NewcategoryTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewcategoryTextBox.Validating
        ErrorMessageLabel.Text = ""
        If NewcategoryTextBox.Text = OldCategoryTextBox.Text Then
            ErrorMessageLabel.Text = "Rename to the same name?"
            ' Cancelling keeps focus in the box until the name changes.
            e.Cancel = True
            Exit Sub
        End If
        Dim ErrorText As String = ""
        ' When the name check reports a problem, its message is shown and the edit is refused.
        If Category.CategoryNotOK(NewcategoryTextBox.Text, ErrorText) Then
            ErrorMessageLabel.Text = ErrorText
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' A result of 0 means no category has this name.
        Dim ExistingCategoryId As Integer = DB.GetCategoryIdByName(ProjectPath, NewcategoryTextBox.Text)
        If ExistingCategoryId <> 0 Then
            ' A name found on this same category is treated as not found, so the step becomes a
            ' plain rename.
            If ExistingCategoryId = categoryId Then
                ExistingCategoryId = 0
            End If
        End If
        If ExistingCategoryId <> 0 Then
            Dim s As String = "The category " & NewcategoryTextBox.Text & " does already exists." & Environment.NewLine & _
                "Do you want to merge " & OldCategoryTextBox.Text & " and " & NewcategoryTextBox.Text & " ?"
            If MessageBox.Show(s, "Merge categories?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                ' Answering No leaves the dialog open with nothing changed.
                Exit Sub
            End If
        End If
        ' if not existing, then simply rename the old category. Else, merge.
        If ExistingCategoryId = 0 Then
            DB.RenameCategory(ProjectPath, categoryId, NewcategoryTextBox.Text)
        Else
            Dim dt As DataTable = DB.GetCodesInCategory(ProjectPath, categoryId)
            For Each dr As DataRow In dt.Rows
                ' use the existing category ?
                If Not DB.CodeExistsInCategory(ProjectPath, CInt(dr.Item("CodeId")), ExistingCategoryId) Then
                    DB.AddCodeToCategory(ProjectPath, CInt(dr.Item("CodeId")), ExistingCategoryId)
                End If
            Next
            ' delete the category - the codes will stay .... 
            DB.DeleteCategory(ProjectPath, categoryId)
            ' The caller reads categoryId to learn the merged category's id.
            categoryId = ExistingCategoryId
        End If
        ' Setting DialogResult closes the modal dialog.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
