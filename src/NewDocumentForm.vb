''' <summary>
''' Dialog that collects a name and description for a new document, taking the project path from its
''' constructor. Validation rejects an empty name, one over 50 characters or one already stored for
''' the project, showing the reason and keeping focus; callers read the values through DocumentName
''' and DocumentDescription.
''' </summary>
Public Class NewDocumentForm
    Dim ProjectPath As String
    Sub New(ByVal ProjectPath As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.ProjectPath = ProjectPath
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property DocumentName() As String
        Get
            Return DocumentNameTextBox.Text
        End Get
        Set(ByVal Value As String)
            DocumentNameTextBox.Text = Value
            ' Puts the caret at the end of the text, e.g. a preset of "Draft" puts it at position
            ' 5 with nothing selected.
            DocumentNameTextBox.SelectionStart = Len(DocumentNameTextBox.Text)
            DocumentNameTextBox.SelectionLength = 0
        End Set
    End Property

    Public ReadOnly Property DocumentDescription() As String
        Get
            Return DescriptionTextBox.Text
        End Get
    End Property

    ' verifies data
    Private Sub DocumentNameTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DocumentNameTextBox.Validating
        If DocumentNameTextBox.Text.Length = 0 Then
            ErrorMessageLabel.Text = "You must provide a name for the new document."
            e.Cancel = True
            Return
        End If
        If DocumentNameTextBox.Text.Length > 50 Then
            ErrorMessageLabel.Text = "The name is to long (" & DocumentNameTextBox.Text.Length & ") maximum length is 50."
            e.Cancel = True
            Return
        End If

        Dim Id As Integer = DB.GetDocumentIdByName(ProjectPath, DocumentNameTextBox.Text)
        ' Any positive id means the name is taken; otherwise the old message is cleared.
        If Id > 0 Then
            ErrorMessageLabel.Text = "The document name already exists."
            e.Cancel = True
        Else
            ErrorMessageLabel.Text = ""
        End If
    End Sub
End Class
