Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RenameCategoryForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RenameCategoryForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.OldCategoryTextBox = New System.Windows.Forms.TextBox
        Me.NewcategoryTextBox = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancButton = New System.Windows.Forms.Button
        Me.ErrorMessageLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Rename"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(40, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "To"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OldCategoryTextBox
        '
        Me.OldCategoryTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OldCategoryTextBox.BackColor = System.Drawing.Color.White
        Me.OldCategoryTextBox.Location = New System.Drawing.Point(88, 24)
        Me.OldCategoryTextBox.Name = "OldCategoryTextBox"
        Me.OldCategoryTextBox.ReadOnly = True
        Me.OldCategoryTextBox.Size = New System.Drawing.Size(152, 20)
        Me.OldCategoryTextBox.TabIndex = 4
        '
        'NewcategoryTextBox
        '
        Me.NewcategoryTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewcategoryTextBox.Location = New System.Drawing.Point(88, 56)
        Me.NewcategoryTextBox.Name = "NewcategoryTextBox"
        Me.NewcategoryTextBox.Size = New System.Drawing.Size(152, 20)
        Me.NewcategoryTextBox.TabIndex = 1
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Location = New System.Drawing.Point(80, 112)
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
        Me.CancButton.Location = New System.Drawing.Point(168, 112)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(75, 23)
        Me.CancButton.TabIndex = 3
        Me.CancButton.Text = "Cancel"
        '
        'ErrorMessageLabel
        '
        Me.ErrorMessageLabel.ForeColor = System.Drawing.Color.Red
        Me.ErrorMessageLabel.Location = New System.Drawing.Point(32, 88)
        Me.ErrorMessageLabel.Name = "ErrorMessageLabel"
        Me.ErrorMessageLabel.Size = New System.Drawing.Size(248, 16)
        Me.ErrorMessageLabel.TabIndex = 5
        '
        'RenameCategoryForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CancButton
        Me.ClientSize = New System.Drawing.Size(296, 166)
        Me.Controls.Add(Me.ErrorMessageLabel)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.NewcategoryTextBox)
        Me.Controls.Add(Me.OldCategoryTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RenameCategoryForm"
        Me.ShowInTaskbar = False
        Me.Text = "Rename Category"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents OldCategoryTextBox As System.Windows.Forms.TextBox
    Private WithEvents NewcategoryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErrorMessageLabel As System.Windows.Forms.Label
    Private WithEvents OKButton As System.Windows.Forms.Button
    Private WithEvents CancButton As System.Windows.Forms.Button

End Class
