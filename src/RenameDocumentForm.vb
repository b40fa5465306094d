Imports System.ComponentModel
''' <summary>
''' Renames one document. The new name must differ from the current one, not be empty and not belong
''' to another document.
''' </summary>
Public Class RenameDocumentForm
	Inherits System.Windows.Forms.Form

	' The project file used
	Private currentProjectPath As String
    ' The current selected document to rename
	Private currentDocumentId As Integer
	Private currentDocumentName As String

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
    End Sub

#End Region ' Windows Form Designer generated code

    Public ReadOnly Property NewName() As String
        Get
            Return NewNameTextBox.Text
        End Get

    End Property

    ''' <summary>
    ''' Call this before showing the form. Both boxes start with the current name, so validation
    ''' fails until it is changed.
    ''' </summary>
    Public Sub Init(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal DocumentName As String)
        currentProjectPath = ProjectPath
        currentDocumentId = DocumentId
        currentDocumentName = DocumentName
        CurrentNameTextBox.Text = DocumentName
        NewNameTextBox.Text = DocumentName
    End Sub

    ''' <summary>
    ''' Errors from the database are shown here, and the dialog then stays open.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            DB.RenameDocument(currentProjectPath, currentDocumentId, NewNameTextBox.Text)
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Rename document")
        End Try

    End Sub

    ' If validation causes an error ( = Cancel) then
    ' the OK button is NOT a valid doc
    Private Sub NewNameTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewNameTextBox.Validating
        ' The checks that need no database run first, so the lookup only runs for a changed,
        ' non-empty name.
        ErrorMessageLabel.Text = ""
        If NewNameTextBox.Text = CurrentNameTextBox.Text Then
            ErrorMessageLabel.Text = "Rename to the same name?"
            e.Cancel = True
        ElseIf NewNameTextBox.Text.Length() = 0 Then
            ErrorMessageLabel.Text = "New document name is missing."
            e.Cancel = True
        Else
            Dim newId As Integer = DB.GetDocumentIdByName(currentProjectPath, NewNameTextBox.Text)
            ' An id of 0 or less means no document has the name.
            If newId > 0 AndAlso newId <> currentDocumentId Then
                ErrorMessageLabel.Text = "The document name does already exists."
                e.Cancel = True
            End If
        End If
    End Sub

	Private Sub CancButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancButton.Click
		Me.Close()
	End Sub

End Class
