<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewCategoryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewCategoryForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.NewCategoryTextBox = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancButton = New System.Windows.Forms.Button
        Me.ErrorMessageLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "New Category Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NewCategoryTextBox
        '
        Me.NewCategoryTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewCategoryTextBox.BackColor = System.Drawing.Color.White
        Me.NewCategoryTextBox.Location = New System.Drawing.Point(126, 29)
        Me.NewCategoryTextBox.Name = "NewCategoryTextBox"
        Me.NewCategoryTextBox.Size = New System.Drawing.Size(193, 20)
        Me.NewCategoryTextBox.TabIndex = 1
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Location = New System.Drawing.Point(156, 98)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        '
        'CancButton
        '
        Me.CancButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancButton.CausesValidation = False
        Me.CancButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancButton.Location = New System.Drawing.Point(244, 98)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(75, 23)
        Me.CancButton.TabIndex = 3
        Me.CancButton.Text = "Cancel"
        '
        'ErrorMessageLabel
        '
        Me.ErrorMessageLabel.ForeColor = System.Drawing.Color.Red
        Me.ErrorMessageLabel.Location = New System.Drawing.Point(71, 61)
        Me.ErrorMessageLabel.Name = "ErrorMessageLabel"
        Me.ErrorMessageLabel.Size = New System.Drawing.Size(248, 16)
        Me.ErrorMessageLabel.TabIndex = 5
        Me.ErrorMessageLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NewCategoryForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CancButton
        Me.ClientSize = New System.Drawing.Size(337, 150)
        Me.Controls.Add(Me.ErrorMessageLabel)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.NewCategoryTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "NewCategoryForm"
        Me.ShowInTaskbar = False
        Me.Text = "New Category"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents NewCategoryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErrorMessageLabel As System.Windows.Forms.Label
    Private WithEvents OKButton As System.Windows.Forms.Button
    Private WithEvents CancButton As System.Windows.Forms.Button
End Class
