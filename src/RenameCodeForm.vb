' Lets the user pick a code from the project database and rename it, or merge it into another code
' that already has the new name. Init must set the project path before the form loads, because
' Load fills the list box with Code items built from each row's id and name. Picking an item
' stores its id and enables OK. The Validating handler rejects an unchanged name or one that
' Code.CodeNotOK reports. OK then either renames the code or, after the user confirms, calls
' DB.ChangeCode and DB.DeleteCode on the old id.
Imports System.ComponentModel
Public Class RenameCodeForm
	Inherits System.Windows.Forms.Form

	' The project file used
	Private ProjectPath As String
	' The current selected code to rename
	Private codeId As Integer

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Call this before showing the form, since Load reads the codes from this path.
    ''' </summary>
    Public Sub Init(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath
    End Sub

    Private Sub RenameCodeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Codes As DataSet = DB.GetCodes(ProjectPath)
        Dim code As Code

        For Each CodeRow As DataRow In Codes.Tables(0).Rows
            code = New Code(CInt(CodeRow("CodeId")), CStr(CodeRow("Code")))
            CodesListBox.Items.Add(code)
        Next

    End Sub

    Private Sub CodesListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodesListBox.SelectedIndexChanged
        OldCodeTextBox.Text = CType(CodesListBox.SelectedItem, Code).Name
        NewCodeTextBox.Text = CType(CodesListBox.SelectedItem, Code).Name

        ' The id is kept apart from the text boxes, so OK acts on the selected code even after the
        ' name is edited.
        Me.codeId = CType(CodesListBox.SelectedItem, Code).Id

        NewCodeTextBox.Focus()
        ' OK is enabled only here, after codeId has been set from a real selection.
        OKButton.Enabled = True
    End Sub

    ' If validation causes an error ( = Cancel) then
    ' the OK button is NOT a valid doc
    Private Sub NewCodeTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewCodeTextBox.Validating
        Dim errorMessage As String = ""
        If NewCodeTextBox.Text = OldCodeTextBox.Text Then
            Me.ErrorMessageLabel.Text = "Rename to the same name?"
            e.Cancel = True
        ElseIf Code.CodeNotOK(NewCodeTextBox.Text, errorMessage) Then
            Me.ErrorMessageLabel.Text = errorMessage
            e.Cancel = True
        Else
            Me.ErrorMessageLabel.Text = ""
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim newCodeId As Integer
        newCodeId = DB.GetCodeIdByName(ProjectPath, NewCodeTextBox.Text)
        ' If the lookup finds the selected code itself, there is no clash, so the code falls
        ' through to a plain rename.
        If newCodeId = Me.codeId Then
            newCodeId = 0
        End If
        If newCodeId <> 0 Then
            Dim msg As String
            msg = "The code " + NewCodeTextBox.Text + " does already exists." + System.Environment.NewLine + _
            "Do you want to change " + OldCodeTextBox.Text + " to " + NewCodeTextBox.Text + " ?"
            If MessageBox.Show(msg, "Rename to existing code?", MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
        End If
        ' Zero means no other code has this name, so the code is renamed in place. Otherwise the
        ' user agreed to merge, and ChangeCode runs before DeleteCode removes the old code.
        If newCodeId = 0 Then
            DB.RenameCode(Me.ProjectPath, Me.codeId, NewCodeTextBox.Text)
        Else
            DB.ChangeCode(Me.ProjectPath, Me.codeId, newCodeId)
            DB.DeleteCode(Me.ProjectPath, Me.codeId)
        End If
        ' Setting DialogResult closes the dialog with OK. If the user declines the merge above,
        ' the dialog stays open.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CancButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancButton.Click
		Me.Close()
	End Sub

#End Region ' Windows Form Designer generated code

End Class
