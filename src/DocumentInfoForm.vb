' Shows one document's name, source, creation time, line and code counts, and lets the user edit
' its comments. Init stores the project path and document id, then LoadDocInfo fills the boxes
' from DB. Every TextChanged sets CommentsDirty. When the comments box loses focus or the form
' deactivates, SaveComments writes them back, but only while the flag is set. Closing only hides
' the form, so the same instance can be re-pointed by a later Init.
Partial Public Class DocumentInfoForm

    ' Form to show information about a document
    Private ProjectPath As String
    Private DocumentId As Integer
    Private CommentsDirty As Boolean = False

    ' Set up properties and load document information
    Public Sub Init(ByVal ProjectPath As String, ByVal DocumentId As Integer)
        Me.ProjectPath = ProjectPath
        Me.DocumentId = DocumentId
        ' DocumentId already names the new document, so a flag left over from the previous one
        ' would save its edits under the new id.
        CommentsDirty = False
        LoadDocInfo()
    End Sub

    ' Load the information about the currently selected document, if any.
    Public Sub LoadDocInfo()
        ' With no document, the comments box is disabled so nothing can be typed into it.
        If ProjectPath = "" Or DocumentId < 1 Then ' No current doc
            DocInfoTextBox.Text = ""
            DocCommentsTextBox.Text = ""
            DocCommentsTextBox.Enabled = False
            Return
        End If
        Dim DocName As String = ""
        Dim DocCreator As String = ""
        Dim DocCreated As DateTime
        Dim DocComments As String = ""
        Dim NumLines As Integer
        Dim NumNotBlank As Integer
        Dim NumCoded As Integer
        Dim NumCodes As Integer
        Try
            DB.GetDocumentInfo(ProjectPath, DocumentId, DocName, DocCreator, DocCreated, DocComments)
            DB.GetDocumentStat(ProjectPath, DocumentId, NumLines, NumNotBlank, NumCoded, NumCodes)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Document Information Error")
        End Try
        Text = "Document information - " & DocName
        DocInfoTextBox.Text = "Created from file: " & DocCreator & Environment.NewLine
        DocInfoTextBox.Text &= "Created: " & DocCreated & Environment.NewLine
        DocInfoTextBox.Text &= "Number of lines: " & NumLines & ". Number of lines not blank: " & NumNotBlank & "." & Environment.NewLine
        DocInfoTextBox.Text &= "Number of coded lines: " & NumCoded & ". Number of distinct codes used: " & NumCodes & "."
        DocCommentsTextBox.Text = DocComments
        ' Setting the text marks it as edited; only the user's own edits are saved.
        CommentsDirty = False
        ' Puts the caret at the start so the loaded text is not shown selected.
        DocCommentsTextBox.SelectionStart = 0
        DocCommentsTextBox.SelectionLength = 0
        DocCommentsTextBox.Enabled = True
    End Sub

    ' Handle comments
    Private Sub SaveComments()
        Try
            DB.UpdateDocumentComments(ProjectPath, DocumentId, DocCommentsTextBox.Text)
            DocCommentsTextBox.Focus()
            ' The flag is cleared only after a successful update, so a failed save is tried again
            ' on the next Leave or Deactivate.
            CommentsDirty = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Document Information Error")
        End Try
    End Sub

    Private Sub DocCommentsTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
               Handles DocCommentsTextBox.TextChanged
        CommentsDirty = True
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cancelling the close keeps the form and its fields alive for reuse.
        Visible = False ' Don't really close
        e.Cancel = True
    End Sub

    ' Code to save comments.

    Private Sub DocCommentsTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocCommentsTextBox.Leave
        If CommentsDirty Then
            SaveComments()
        End If
    End Sub

    Private Sub DocumentInfoForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If CommentsDirty Then
            SaveComments()
        End If
    End Sub

End Class
