<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintDocumentDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintDocumentDialog))
      Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
      Me.OK_Button = New System.Windows.Forms.Button
      Me.Cancel_Button = New System.Windows.Forms.Button
      Me.TypeGroupBox = New System.Windows.Forms.GroupBox
      Me.Label2 = New System.Windows.Forms.Label
      Me.LineSpacingComboBox = New System.Windows.Forms.ComboBox
      Me.CategoriesCheckBox = New System.Windows.Forms.CheckBox
      Me.CodesCheckBox = New System.Windows.Forms.CheckBox
      Me.CommentIdCheckBox = New System.Windows.Forms.CheckBox
      Me.TextCheckBox = New System.Windows.Forms.CheckBox
      Me.LineNoCheckBox = New System.Windows.Forms.CheckBox
      Me.Label1 = New System.Windows.Forms.Label
      Me.MemosRadioButton = New System.Windows.Forms.RadioButton
      Me.DocumentRadioButton = New System.Windows.Forms.RadioButton
      Me.DescriptionRadioButton = New System.Windows.Forms.RadioButton
      Me.TableLayoutPanel1.SuspendLayout()
      Me.TypeGroupBox.SuspendLayout()
      Me.SuspendLayout()
      '
      'TableLayoutPanel1
      '
      Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.TableLayoutPanel1.ColumnCount = 2
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
      Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
      Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
      Me.TableLayoutPanel1.Location = New System.Drawing.Point(231, 321)
      Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
      Me.TableLayoutPanel1.RowCount = 1
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
      Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
      Me.TableLayoutPanel1.TabIndex = 0
      '
      'OK_Button
      '
      Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.OK_Button.Location = New System.Drawing.Point(3, 3)
      Me.OK_Button.Name = "OK_Button"
      Me.OK_Button.Size = New System.Drawing.Size(67, 23)
      Me.OK_Button.TabIndex = 0
      Me.OK_Button.Text = "OK"
      '
      'Cancel_Button
      '
      Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
      Me.Cancel_Button.Name = "Cancel_Button"
      Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
      Me.Cancel_Button.TabIndex = 1
      Me.Cancel_Button.Text = "Cancel"
      '
      'TypeGroupBox
      '
      Me.TypeGroupBox.Controls.Add(Me.Label2)
      Me.TypeGroupBox.Controls.Add(Me.LineSpacingComboBox)
      Me.TypeGroupBox.Controls.Add(Me.CategoriesCheckBox)
      Me.TypeGroupBox.Controls.Add(Me.CodesCheckBox)
      Me.TypeGroupBox.Controls.Add(Me.CommentIdCheckBox)
      Me.TypeGroupBox.Controls.Add(Me.TextCheckBox)
      Me.TypeGroupBox.Controls.Add(Me.LineNoCheckBox)
      Me.TypeGroupBox.Controls.Add(Me.Label1)
      Me.TypeGroupBox.Controls.Add(Me.MemosRadioButton)
      Me.TypeGroupBox.Controls.Add(Me.DocumentRadioButton)
      Me.TypeGroupBox.Controls.Add(Me.DescriptionRadioButton)
      Me.TypeGroupBox.Location = New System.Drawing.Point(21, 24)
      Me.TypeGroupBox.Name = "TypeGroupBox"
      Me.TypeGroupBox.Size = New System.Drawing.Size(356, 280)
      Me.TypeGroupBox.TabIndex = 9
      Me.TypeGroupBox.TabStop = False
      '
      'Label2
      '
      Me.Label2.AutoSize = True
      Me.Label2.Location = New System.Drawing.Point(232, 18)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(72, 13)
      Me.Label2.TabIndex = 17
      Me.Label2.Text = "Line Spacing:"
      '
      'LineSpacingComboBox
      '
      Me.LineSpacingComboBox.FormattingEnabled = True
      Me.LineSpacingComboBox.Location = New System.Drawing.Point(232, 43)
      Me.LineSpacingComboBox.Name = "LineSpacingComboBox"
      Me.LineSpacingComboBox.Size = New System.Drawing.Size(98, 21)
      Me.LineSpacingComboBox.TabIndex = 16
      '
      'CategoriesCheckBox
      '
      Me.CategoriesCheckBox.Location = New System.Drawing.Point(104, 168)
      Me.CategoriesCheckBox.Name = "CategoriesCheckBox"
      Me.CategoriesCheckBox.Size = New System.Drawing.Size(104, 24)
      Me.CategoriesCheckBox.TabIndex = 15
      Me.CategoriesCheckBox.Text = "Categories"
      '
      'CodesCheckBox
      '
      Me.CodesCheckBox.Location = New System.Drawing.Point(104, 136)
      Me.CodesCheckBox.Name = "CodesCheckBox"
      Me.CodesCheckBox.Size = New System.Drawing.Size(104, 24)
      Me.CodesCheckBox.TabIndex = 14
      Me.CodesCheckBox.Text = "Codes"
      '
      'CommentIdCheckBox
      '
      Me.CommentIdCheckBox.Location = New System.Drawing.Point(104, 104)
      Me.CommentIdCheckBox.Name = "CommentIdCheckBox"
      Me.CommentIdCheckBox.Size = New System.Drawing.Size(104, 24)
      Me.CommentIdCheckBox.TabIndex = 13
      Me.CommentIdCheckBox.Text = "Memos (Id)"
      '
      'TextCheckBox
      '
      Me.TextCheckBox.Location = New System.Drawing.Point(104, 72)
      Me.TextCheckBox.Name = "TextCheckBox"
      Me.TextCheckBox.Size = New System.Drawing.Size(104, 24)
      Me.TextCheckBox.TabIndex = 12
      Me.TextCheckBox.Text = "Text"
      '
      'LineNoCheckBox
      '
      Me.LineNoCheckBox.Location = New System.Drawing.Point(104, 40)
      Me.LineNoCheckBox.Name = "LineNoCheckBox"
      Me.LineNoCheckBox.Size = New System.Drawing.Size(104, 24)
      Me.LineNoCheckBox.TabIndex = 11
      Me.LineNoCheckBox.Text = "Line number"
      '
      'Label1
      '
      Me.Label1.Location = New System.Drawing.Point(104, 16)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(100, 16)
      Me.Label1.TabIndex = 10
      Me.Label1.Text = "Columns:"
      '
      'MemosRadioButton
      '
      Me.MemosRadioButton.Location = New System.Drawing.Point(8, 216)
      Me.MemosRadioButton.Name = "MemosRadioButton"
      Me.MemosRadioButton.Size = New System.Drawing.Size(80, 16)
      Me.MemosRadioButton.TabIndex = 1
      Me.MemosRadioButton.Text = "Memos"
      '
      'DocumentRadioButton
      '
      Me.DocumentRadioButton.Checked = True
      Me.DocumentRadioButton.Location = New System.Drawing.Point(8, 40)
      Me.DocumentRadioButton.Name = "DocumentRadioButton"
      Me.DocumentRadioButton.Size = New System.Drawing.Size(80, 24)
      Me.DocumentRadioButton.TabIndex = 0
      Me.DocumentRadioButton.TabStop = True
      Me.DocumentRadioButton.Text = "Document"
      '
      'DescriptionRadioButton
      '
      Me.DescriptionRadioButton.Location = New System.Drawing.Point(8, 248)
      Me.DescriptionRadioButton.Name = "DescriptionRadioButton"
      Me.DescriptionRadioButton.Size = New System.Drawing.Size(80, 24)
      Me.DescriptionRadioButton.TabIndex = 9
      Me.DescriptionRadioButton.Text = "Description"
      '
      'PrintDocumentDialog
      '
      Me.AcceptButton = Me.OK_Button
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.ClientSize = New System.Drawing.Size(397, 372)
      Me.Controls.Add(Me.TypeGroupBox)
      Me.Controls.Add(Me.TableLayoutPanel1)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "PrintDocumentDialog"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Print Document"
      Me.TableLayoutPanel1.ResumeLayout(False)
      Me.TypeGroupBox.ResumeLayout(False)
      Me.TypeGroupBox.PerformLayout()
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TypeGroupBox As System.Windows.Forms.GroupBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents LineSpacingComboBox As System.Windows.Forms.ComboBox
  Friend WithEvents CategoriesCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents CodesCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents CommentIdCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents TextCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents LineNoCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents MemosRadioButton As System.Windows.Forms.RadioButton
  Friend WithEvents DocumentRadioButton As System.Windows.Forms.RadioButton
  Friend WithEvents DescriptionRadioButton As System.Windows.Forms.RadioButton

End Class
