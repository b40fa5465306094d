<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RenameDocumentForm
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

	Private WithEvents NameLabel As System.Windows.Forms.Label
	Private WithEvents NewNameLabel As System.Windows.Forms.Label
	Private WithEvents OKButton As System.Windows.Forms.Button
	Private WithEvents CancButton As System.Windows.Forms.Button
	Private WithEvents CurrentNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents NewNameTextBox As System.Windows.Forms.TextBox
	Friend WithEvents ErrorMessageLabel As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RenameDocumentForm))
        Me.CurrentNameTextBox = New System.Windows.Forms.TextBox
        Me.NameLabel = New System.Windows.Forms.Label
        Me.NewNameLabel = New System.Windows.Forms.Label
        Me.NewNameTextBox = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancButton = New System.Windows.Forms.Button
        Me.ErrorMessageLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'CurrentNameTextBox
        '
        Me.CurrentNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurrentNameTextBox.Location = New System.Drawing.Point(104, 24)
        Me.CurrentNameTextBox.Name = "CurrentNameTextBox"
        Me.CurrentNameTextBox.ReadOnly = True
        Me.CurrentNameTextBox.Size = New System.Drawing.Size(184, 20)
        Me.CurrentNameTextBox.TabIndex = 2
        '
        'NameLabel
        '
        Me.NameLabel.Location = New System.Drawing.Point(8, 24)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(80, 20)
        Me.NameLabel.TabIndex = 1
        Me.NameLabel.Text = "Current name"
        Me.NameLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NewNameLabel
        '
        Me.NewNameLabel.Location = New System.Drawing.Point(8, 56)
        Me.NewNameLabel.Name = "NewNameLabel"
        Me.NewNameLabel.Size = New System.Drawing.Size(80, 20)
        Me.NewNameLabel.TabIndex = 3
        Me.NewNameLabel.Text = "New name"
        Me.NewNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NewNameTextBox
        '
        Me.NewNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewNameTextBox.Location = New System.Drawing.Point(104, 56)
        Me.NewNameTextBox.Name = "NewNameTextBox"
        Me.NewNameTextBox.Size = New System.Drawing.Size(184, 20)
        Me.NewNameTextBox.TabIndex = 1
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Location = New System.Drawing.Point(96, 112)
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
        Me.CancButton.Location = New System.Drawing.Point(184, 112)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(75, 23)
        Me.CancButton.TabIndex = 5
        Me.CancButton.Text = "Cancel"
        '
        'ErrorMessageLabel
        '
        Me.ErrorMessageLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErrorMessageLabel.ForeColor = System.Drawing.Color.Red
        Me.ErrorMessageLabel.Location = New System.Drawing.Point(32, 88)
        Me.ErrorMessageLabel.Name = "ErrorMessageLabel"
        Me.ErrorMessageLabel.Size = New System.Drawing.Size(240, 16)
        Me.ErrorMessageLabel.TabIndex = 6
        '
        'RenameDocumentForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CancButton
        Me.ClientSize = New System.Drawing.Size(320, 166)
        Me.Controls.Add(Me.ErrorMessageLabel)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.NewNameLabel)
        Me.Controls.Add(Me.NewNameTextBox)
        Me.Controls.Add(Me.CurrentNameTextBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RenameDocumentForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Rename Document"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
