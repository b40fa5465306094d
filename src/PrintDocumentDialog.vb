''' <summary>
''' Dialog for choosing what to print: document columns, memos or description, plus a line spacing.
''' The OK handler turns the ticked checkboxes into a PrintColumns list, which the caller reads
''' through GetPrintColumns once the dialog has closed. InitPrintColumns works the other way,
''' ticking boxes from an existing list. The radio-button handlers switch the column checkboxes and
''' the spacing box on for document printing and off for memos or description.
''' </summary>
Public Class PrintDocumentDialog
  ''' <summary>
  ''' Rebuilt on each accepted OK click, and GetPrintColumns hands out this same field, so the
  ''' caller sees the last accepted selection.
  ''' </summary>
  Private PrintColumns As New PrintColumns

  Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    InitLinespacing()
  End Sub

  ''' <summary>
  ''' Each item pairs a spacing value with its label. Selecting index 0 (Single, 1.0) means
  ''' LineSpacing always has a selected item to cast, even if the user never opens the box.
  ''' </summary>
  Private Sub InitLinespacing()
    LineSpacingComboBox.Items.Add(New LineSpacing(1.0, "Single"))
    LineSpacingComboBox.Items.Add(New LineSpacing(1.5, "1.5"))
    LineSpacingComboBox.Items.Add(New LineSpacing(2.0, "Double"))
    LineSpacingComboBox.SelectedIndex = 0
  End Sub

  ReadOnly Property LineSpacing() As Single
    Get
      ' The items are LineSpacing objects, so the selected item casts back to read Spacing.
      Return CType(LineSpacingComboBox.SelectedItem, LineSpacing).Spacing
    End Get
  End Property

  ''' <summary>
  ''' Only ticks boxes for names it recognises and never clears any, so boxes that are already
  ''' ticked stay ticked and unknown names are ignored.
  ''' </summary>
  Public Sub InitPrintColumns(ByVal PrintColumns As PrintColumns)
    For Each PrintColumn As PrintColumn In PrintColumns
      Select Case PrintColumn.Name
        Case "LineNo" : LineNoCheckBox.Checked = True
        Case "Text" : TextCheckBox.Checked = True
        Case "CommentId" : CommentIdCheckBox.Checked = True
        Case "Codes" : CodesCheckBox.Checked = True
        Case "Categories" : CategoriesCheckBox.Checked = True
      End Select
    Next
  End Sub

  Public Function GetPrintColumns() As PrintColumns
    Return PrintColumns
  End Function

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    If DocumentRadioButton.Checked = False And MemosRadioButton.Checked = False And DescriptionRadioButton.Checked = False Then
      Dim Message As String = "You have to select one of" & Environment.NewLine & _
        "Document: To print document columns"
      Message &= Environment.NewLine & "Memos:  To print the memos of the document"
      Message &= Environment.NewLine & "Description:  To print the description of the document"
      MessageBox.Show(Message, "Print Document", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Me.DialogResult = DialogResult.None
    End If

    ' Clearing first means the list reflects only the current checkboxes, not the boxes from an
    ' earlier OK click.
    PrintColumns.Clear()

    ' Columns are added in a fixed order: line number, text, comments, codes, categories. The
    ' order does not depend on when the boxes were ticked. Line number is the only column given an
    ' explicit alignment (right).
    If LineNoCheckBox.Checked Then
      Dim PrintColumn As New PrintColumn("LineNo", "Line", PrintColumn.Alignment.Right)
      PrintColumns.Add(PrintColumn)
    End If

    If TextCheckBox.Checked Then PrintColumns.Add(New PrintColumn("Text"))
    If CommentIdCheckBox.Checked Then PrintColumns.Add(New PrintColumn("Comments", "Memos"))
    If CodesCheckBox.Checked Then PrintColumns.Add(New PrintColumn("Codes"))
    If CategoriesCheckBox.Checked Then PrintColumns.Add(New PrintColumn("Categories"))

    ' Setting DialogResult to None keeps the modal dialog open, so the user can tick a column and
    ' press OK again.
    If PrintColumns.Count = 0 Then
      Dim Message As String = "You have not selected any column to print."
      MessageBox.Show(Message, "Print Document", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Me.DialogResult = DialogResult.None
      Exit Sub
    End If
    ' Set only after a non-empty column list has been built.
    Me.DialogResult = DialogResult.OK
    Me.Close()
  End Sub

  ''' <summary>
  ''' Cancel leaves PrintColumns as it was after the last accepted OK.
  ''' </summary>
  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

  ''' <summary>
  ''' Column and spacing choices are greyed out while memos are chosen.
  ''' </summary>
  Private Sub MemosRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemosRadioButton.CheckedChanged
    Me.LineNoCheckBox.Enabled = False
    Me.TextCheckBox.Enabled = False
    Me.CommentIdCheckBox.Enabled = False
    Me.CodesCheckBox.Enabled = False
    Me.CategoriesCheckBox.Enabled = False
    Me.LineSpacingComboBox.Enabled = False
  End Sub

  ''' <summary>
  ''' Same disabling as for memos.
  ''' </summary>
  Private Sub DescriptionRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescriptionRadioButton.CheckedChanged
    Me.LineNoCheckBox.Enabled = False
    Me.TextCheckBox.Enabled = False
    Me.CommentIdCheckBox.Enabled = False
    Me.CodesCheckBox.Enabled = False
    Me.CategoriesCheckBox.Enabled = False
    Me.LineSpacingComboBox.Enabled = False
  End Sub

  ''' <summary>
  ''' Re-enables every control that the memos and description handlers disable.
  ''' </summary>
  Private Sub DocumentRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentRadioButton.CheckedChanged
    Me.LineNoCheckBox.Enabled = True
    Me.TextCheckBox.Enabled = True
    Me.CommentIdCheckBox.Enabled = True
    Me.CodesCheckBox.Enabled = True
    Me.CategoriesCheckBox.Enabled = True
    Me.LineSpacingComboBox.Enabled = True
  End Sub

End Class
