<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemoPopUpForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CommentTextBox As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MemoPopUpForm))
        Me.CommentTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CommentNameTextBox = New System.Windows.Forms.TextBox
        Me.NameErrorLabel = New System.Windows.Forms.Label
        Me.CommentErrorLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'CommentTextBox
        '
        Me.CommentTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommentTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.CommentTextBox.Location = New System.Drawing.Point(8, 32)
        Me.CommentTextBox.Multiline = True
        Me.CommentTextBox.Name = "CommentTextBox"
        Me.CommentTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CommentTextBox.Size = New System.Drawing.Size(280, 144)
        Me.CommentTextBox.TabIndex = 2
        Me.CommentTextBox.Text = "Comment"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Memo Id"
        '
        'CommentNameTextBox
        '
        Me.CommentNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.CommentNameTextBox.Location = New System.Drawing.Point(80, 6)
        Me.CommentNameTextBox.Name = "CommentNameTextBox"
        Me.CommentNameTextBox.Size = New System.Drawing.Size(86, 20)
        Me.CommentNameTextBox.TabIndex = 1
        '
        'NameErrorLabel
        '
        Me.NameErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.NameErrorLabel.Location = New System.Drawing.Point(80, 40)
        Me.NameErrorLabel.Name = "NameErrorLabel"
        Me.NameErrorLabel.Size = New System.Drawing.Size(130, 120)
        Me.NameErrorLabel.TabIndex = 3
        '
        'CommentErrorLabel
        '
        Me.CommentErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.CommentErrorLabel.Location = New System.Drawing.Point(80, 40)
        Me.CommentErrorLabel.Name = "CommentErrorLabel"
        Me.CommentErrorLabel.Size = New System.Drawing.Size(176, 104)
        Me.CommentErrorLabel.TabIndex = 4
        '
        'MemoPopUpForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(296, 184)
        Me.Controls.Add(Me.CommentErrorLabel)
        Me.Controls.Add(Me.NameErrorLabel)
        Me.Controls.Add(Me.CommentNameTextBox)
        Me.Controls.Add(Me.CommentTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MemoPopUpForm"
        Me.ShowInTaskbar = False
        Me.Text = "Memo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CommentNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameErrorLabel As System.Windows.Forms.Label
    Friend WithEvents CommentErrorLabel As System.Windows.Forms.Label
End Class
