''' <summary>
''' Dialog for adding a category: the name is format-checked on validation and, on OK, rejected if
''' already stored, otherwise inserted. Init must run before showing so ProjectPath is set; on
''' success the new id is left in NewCategoryId.
''' </summary>
Public Class NewCategoryForm
    ' called after form initialization
    Private ProjectPath As String
    Public Sub Init(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath
        NewCategoryTextBox.Text = ""
    End Sub

    Private Sub NewcategoryTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewCategoryTextBox.Validating
        Dim ErrMsg As String = ""
        ErrorMessageLabel.Text = ""
        If Category.CategoryNotOK(NewCategoryTextBox.Text, ErrMsg) Then
            ErrorMessageLabel.Text = ErrMsg
            e.Cancel = True
            Return
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' A nonzero id means the name is already taken.
        Dim CategoryId As Integer = DB.GetCategoryIdByName(ProjectPath, NewCategoryTextBox.Text)
        If CategoryId <> 0 Then
            ' The OK button sets no DialogResult, so the dialog stays open with the message.
            ErrorMessageLabel.Text = "Category """ & NewCategoryTextBox.Text & """ already exists."
            Return
        Else
            DB.NewCategory(ProjectPath, NewCategoryTextBox.Text)
            ' The id is read back by name after the insert, so the caller gets NewCategoryId.
            NewCategoryId = DB.GetCategoryIdByName(ProjectPath, NewCategoryTextBox.Text)
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Public NewCategoryId As Integer
End Class
