Partial Public Class DocumentInfoForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents DocCommentsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DocInfoTextBox As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentInfoForm))
        Me.DocInfoTextBox = New System.Windows.Forms.TextBox
        Me.DocCommentsTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'DocInfoTextBox
        '
        Me.DocInfoTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DocInfoTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DocInfoTextBox.Location = New System.Drawing.Point(8, 16)
        Me.DocInfoTextBox.Multiline = True
        Me.DocInfoTextBox.Name = "DocInfoTextBox"
        Me.DocInfoTextBox.ReadOnly = True
        Me.DocInfoTextBox.Size = New System.Drawing.Size(387, 67)
        Me.DocInfoTextBox.TabIndex = 0
        Me.DocInfoTextBox.TabStop = False
        Me.DocInfoTextBox.WordWrap = False
        '
        'DocCommentsTextBox
        '
        Me.DocCommentsTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DocCommentsTextBox.Location = New System.Drawing.Point(8, 118)
        Me.DocCommentsTextBox.Multiline = True
        Me.DocCommentsTextBox.Name = "DocCommentsTextBox"
        Me.DocCommentsTextBox.Size = New System.Drawing.Size(387, 184)
        Me.DocCommentsTextBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Description:"
        '
        'DocumentInfoForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(403, 316)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DocCommentsTextBox)
        Me.Controls.Add(Me.DocInfoTextBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DocumentInfoForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Document Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
