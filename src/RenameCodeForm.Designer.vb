<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RenameCodeForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Private WithEvents Label1 As System.Windows.Forms.Label
	Private WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents ErrorMessageLabel As System.Windows.Forms.Label
	Private WithEvents OKButton As System.Windows.Forms.Button
	Private WithEvents OldCodeTextBox As System.Windows.Forms.TextBox
	Private WithEvents NewCodeTextBox As System.Windows.Forms.TextBox
	Friend WithEvents CodesListBox As System.Windows.Forms.ListBox
	Private WithEvents CancButton As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RenameCodeForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.OldCodeTextBox = New System.Windows.Forms.TextBox
        Me.NewCodeTextBox = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancButton = New System.Windows.Forms.Button
        Me.ErrorMessageLabel = New System.Windows.Forms.Label
        Me.CodesListBox = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(168, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Rename"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(176, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "To"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OldCodeTextBox
        '
        Me.OldCodeTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OldCodeTextBox.BackColor = System.Drawing.Color.White
        Me.OldCodeTextBox.Location = New System.Drawing.Point(224, 24)
        Me.OldCodeTextBox.Name = "OldCodeTextBox"
        Me.OldCodeTextBox.ReadOnly = True
        Me.OldCodeTextBox.Size = New System.Drawing.Size(192, 20)
        Me.OldCodeTextBox.TabIndex = 2
        Me.OldCodeTextBox.TabStop = False
        '
        'NewCodeTextBox
        '
        Me.NewCodeTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewCodeTextBox.Location = New System.Drawing.Point(224, 56)
        Me.NewCodeTextBox.Name = "NewCodeTextBox"
        Me.NewCodeTextBox.Size = New System.Drawing.Size(192, 20)
        Me.NewCodeTextBox.TabIndex = 3
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Enabled = False
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Location = New System.Drawing.Point(208, 112)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 4
        Me.OKButton.Text = "OK"
        '
        'CancButton
        '
        Me.CancButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancButton.CausesValidation = False
        Me.CancButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancButton.Location = New System.Drawing.Point(296, 112)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(75, 23)
        Me.CancButton.TabIndex = 5
        Me.CancButton.Text = "Cancel"
        '
        'ErrorMessageLabel
        '
        Me.ErrorMessageLabel.ForeColor = System.Drawing.Color.Red
        Me.ErrorMessageLabel.Location = New System.Drawing.Point(168, 88)
        Me.ErrorMessageLabel.Name = "ErrorMessageLabel"
        Me.ErrorMessageLabel.Size = New System.Drawing.Size(248, 16)
        Me.ErrorMessageLabel.TabIndex = 5
        '
        'CodesListBox
        '
        Me.CodesListBox.CausesValidation = False
        Me.CodesListBox.Location = New System.Drawing.Point(8, 16)
        Me.CodesListBox.Name = "CodesListBox"
        Me.CodesListBox.Size = New System.Drawing.Size(144, 212)
        Me.CodesListBox.TabIndex = 1
        '
        'RenameCodeForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CancButton
        Me.ClientSize = New System.Drawing.Size(440, 246)
        Me.Controls.Add(Me.CodesListBox)
        Me.Controls.Add(Me.ErrorMessageLabel)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.NewCodeTextBox)
        Me.Controls.Add(Me.OldCodeTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RenameCodeForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Rename Code"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
