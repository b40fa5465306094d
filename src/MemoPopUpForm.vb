' Edits one memo, a name plus a body of text stored through DB. Callers first pick one of three
' entry methods: load an existing memo by id, start a new memo tied to one document line, or start
' one tied to a selection of line ranges. Each entry method resets the dirty flags and error
' labels. Edits are saved when a text box loses focus or the form deactivates. The first name save
' creates the record and links it to its lines, later saves update it, and CommentNameChange tells
' listeners that a name or its links changed.
Option Explicit On

Public Class MemoPopUpForm

    Public Event CommentNameChange()

    Private projectPath As String
    ''' <summary>
    ''' Zero means the memo has no stored record yet, which sends SaveCommentName down the insert
    ''' path and makes SaveCommentText do nothing.
    ''' </summary>
    Private commentId As Integer
    Private nameDirty As Boolean
    Private oldName As String
    Private textDirty As Boolean = False
    ''' <summary>
    ''' Set when a save fails, and cleared by any edit or by a successful text save.
    ''' </summary>
    Private errorOnLastAction As Boolean
    ''' <summary>
    ''' Minus one marks a memo built from a selection rather than a single line.
    ''' </summary>
    Private docLineId As Integer
    Private lineNo As Integer
    Private selection As Selection

    Public Sub LoadComment(ByVal ProjectPath As String, ByVal LineNo As Integer, ByVal DocLineID As Integer, ByVal CommentId As Integer)
        Me.Icon = Nothing
        Me.projectPath = ProjectPath
        Me.lineNo = LineNo
        Me.docLineId = DocLineID
        Me.commentId = CommentId
        DB.GetComment(ProjectPath, CommentId, Me.CommentNameTextBox.Text, Me.CommentTextBox.Text)
        Me.oldName = Me.CommentNameTextBox.Text
        ' Filling the text boxes above raised TextChanged and marked both fields dirty, so the
        ' flags are cleared only after loading.
        Me.nameDirty = False
        Me.textDirty = False
        Me.Text = "Memo " & Me.CommentNameTextBox.Text
        Me.ClearNameError()
        Me.ClearCommentError()
        Me.errorOnLastAction = False
    End Sub

    Public Sub NewComment(ByVal ProjectPath As String, ByVal LineNo As Integer, ByVal DocLineID As Integer)
        Me.Icon = Nothing
        Me.projectPath = ProjectPath
        Me.lineNo = LineNo
        Me.docLineId = DocLineID
        Me.commentId = 0
        Me.oldName = ""
        Me.CommentNameTextBox.Text = ""
        Me.CommentTextBox.Text = ""
        ' The cleared boxes raised TextChanged, so resetting the flags here stops an empty name
        ' from counting as an edit.
        Me.nameDirty = False
        Me.textDirty = False
        Me.Text = "New Comment Line to " & CStr(LineNo)
        Me.ClearNameError()
        Me.ClearCommentError()
        Me.CommentNameTextBox.Focus()
        Me.errorOnLastAction = False
    End Sub

    Public Sub NewComment(ByVal ProjectPath As String, ByVal Sel As Selection)
        Me.projectPath = ProjectPath
        ' Both ids are set to minus one so that SaveCommentName links the new memo to every line
        ' of the selection instead of to one line.
        Me.lineNo = -1
        Me.docLineId = -1
        ' Holds the result of CopySelection, which is read only when the memo is first inserted.
        Me.selection = Sel.CopySelection()
        Me.commentId = 0
        Me.oldName = ""
        Me.CommentNameTextBox.Text = ""
        Me.CommentTextBox.Text = ""
        Me.nameDirty = False
        Me.textDirty = False
        Me.Text = "New Memo to " & Me.selection.ToString()
        Me.ClearNameError()
        Me.ClearCommentError()
        Me.CommentNameTextBox.Focus()
        Me.errorOnLastAction = False
    End Sub

    Private Sub ShowNameError(ByVal Message As String)
        Me.NameErrorLabel.Text = Message
        Me.NameErrorLabel.Visible = True
        Me.CommentNameTextBox.Focus()
    End Sub

    Private Sub ClearNameError()
        Me.NameErrorLabel.Visible = False
    End Sub

    Private Sub ShowCommentError(ByVal Message As String)
        Me.CommentErrorLabel.Text = Message
        Me.CommentErrorLabel.Visible = True
        Me.CommentTextBox.Focus()
    End Sub

    Private Sub ClearCommentError()
        Me.CommentErrorLabel.Visible = False
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cancelling the close and hiding instead keeps this instance and its fields for the next
        ' Load or New call.
        Me.Visible = False
        e.Cancel = True
    End Sub

    Private Sub CommentNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommentNameTextBox.TextChanged
        Me.nameDirty = True
        Me.ClearNameError()
        Me.errorOnLastAction = False
    End Sub

    Private Sub CommentTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommentTextBox.TextChanged
        Me.textDirty = True
        Me.ClearCommentError()
        Me.errorOnLastAction = False
    End Sub

    Private Sub CommentNameTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentNameTextBox.Leave
        Me.SaveCommentName()
    End Sub

    Private Sub SaveCommentName()
        Dim ExistingCommentId As Integer
        Dim message As String
        ' A stored memo is renamed, and an unsaved one is inserted once it has a name.
        If Me.commentId <> 0 Then
            If Me.nameDirty Then
                Try
                    ExistingCommentId = DB.GetCommentIDByName(Me.projectPath, Me.CommentNameTextBox.Text)
                    ' A lookup returning the memo's own id is allowed; for example, with commentId
                    ' 5 a result of 5 continues to the update, while 7 means another memo already
                    ' has the name.
                    If ExistingCommentId <> 0 AndAlso ExistingCommentId <> Me.commentId Then
                        message = "Could not change comment name " & oldName & " to " & _
                                    Me.CommentNameTextBox.Text & "."
                        message = message & Environment.NewLine & Environment.NewLine & "The name does already exist."
                        Me.ShowNameError(message)
                        Me.errorOnLastAction = True
                        Exit Sub
                    End If
                    DB.UpdateCommentName(Me.projectPath, Me.commentId, Me.CommentNameTextBox.Text)
                    Me.nameDirty = False
                    Me.Text = "Memo " & Me.CommentNameTextBox.Text
                    RaiseEvent CommentNameChange()
                Catch ex As Exception
                    message = "Could not change comment name " & oldName & " to " & _
                                Me.CommentNameTextBox.Text & "."
                    message = message & Environment.NewLine & Environment.NewLine & ex.Message
                    Me.ShowNameError(message)
                    Me.errorOnLastAction = True
                End Try
            End If
        Else
            ' An empty name is rejected only when inserting, because the name is what identifies
            ' the new record.
            If Me.CommentNameTextBox.Text.Length = 0 Then
                message = "You have to give a comment name." & Environment.NewLine & Environment.NewLine
                message = message & "It is a unique identifier that will be diplayed in the grid."
                Me.ShowNameError(message)
                Me.errorOnLastAction = True
                Exit Sub
            End If
            Try
                ExistingCommentId = DB.GetCommentIDByName(Me.projectPath, Me.CommentNameTextBox.Text)
                If ExistingCommentId <> 0 Then
                    message = "Could not insert comment name " & Me.CommentNameTextBox.Text
                    message = message & Environment.NewLine & Environment.NewLine & "The name does already exist."
                    Me.ShowNameError(message)
                    Me.errorOnLastAction = True
                    Exit Sub
                End If
                ' The current text goes into the insert, so a body typed before the name was saved
                ' is stored here.
                DB.NewComment(Me.projectPath, Me.CommentNameTextBox.Text, Me.CommentTextBox.Text)
                ' The new id is read back by name, which finds this record because the uniqueness
                ' check above passed.
                Me.commentId = DB.GetCommentIDByName(Me.projectPath, Me.CommentNameTextBox.Text)
                Me.Text = "Memo " & Me.CommentNameTextBox.Text
                'Line Comment
                If Me.docLineId <> -1 Then
                    DB.AddCommentToDocLine(Me.projectPath, Me.docLineId, Me.commentId)
                    RaiseEvent CommentNameChange()
                Else 'Selection Comment
                    For I As Integer = 0 To Me.selection.Count - 1
                        For J As Integer = Me.selection(I).StartId To Me.selection(I).EndId
                            DB.AddCommentToDocLine(Me.projectPath, J, Me.commentId)
                        Next
                    Next
                    RaiseEvent CommentNameChange()
                End If
                ' textDirty stays set even though the insert stored the text, so a later text save
                ' writes the same body again.
                Me.nameDirty = False
            Catch ex As Exception
                message = "Could not create new message " & Me.CommentNameTextBox.Text
                message = message & Environment.NewLine & Environment.NewLine & ex.Message
                Me.ShowNameError(message)
                Me.errorOnLastAction = True
            End Try
        End If
    End Sub

    Private Sub CommentTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentTextBox.Leave
        Me.SaveCommentText()
    End Sub

    Private Sub SaveCommentText()
        ' Without a record id there is nothing to update, so text edits on an unsaved memo wait
        ' for the insert in SaveCommentName.
        If Me.commentId <> 0 AndAlso Me.textDirty Then
            Try
                DB.UpdateComment(Me.projectPath, Me.commentId, Me.CommentTextBox.Text)
                Me.textDirty = False
                Me.errorOnLastAction = False
            Catch ex As Exception
                Dim message As String = "Could not update " & Me.CommentNameTextBox.Text
                message = message & Environment.NewLine & Environment.NewLine & ex.Message
                Me.ShowCommentError(message)
                Me.errorOnLastAction = True
            End Try
        End If
    End Sub

    Private Sub MemoPopUpForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' The name is saved before the text so that a new memo gets its id first; otherwise
        ' SaveCommentText would skip it because commentId is still zero.
        If Me.nameDirty Then
            Me.SaveCommentName()
        End If
        If Me.textDirty Then
            Me.SaveCommentText()
        End If
    End Sub

    Private Sub MemoPopUpForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' A memo that already exists opens on its body with nothing selected, while a new one
        ' opens on the name, which must be saved first.
        If Me.commentId <> 0 Then
            Me.CommentTextBox.Focus()
            Me.CommentTextBox.SelectionLength = 0
        Else
            Me.CommentNameTextBox.Focus()
        End If

    End Sub
End Class
