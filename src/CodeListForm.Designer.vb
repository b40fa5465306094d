<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CodeListForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ProjectLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DocumentCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents DominGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DocumentRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ProjectRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ResultPanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ResultDGV As OpenCode.ResultDGV
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CodeListForm))
        Me.ProjectLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.DocumentCheckedListBox = New System.Windows.Forms.CheckedListBox
        Me.DominGroupBox = New System.Windows.Forms.GroupBox
        Me.DocumentRadioButton = New System.Windows.Forms.RadioButton
        Me.ProjectRadioButton = New System.Windows.Forms.RadioButton
        Me.ResultPanel = New System.Windows.Forms.Panel
        Me.ResultDGV = New OpenCode.ResultDGV
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DominGroupBox.SuspendLayout()
        Me.ResultPanel.SuspendLayout()
        CType(Me.ResultDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProjectLabel
        '
        Me.ProjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProjectLabel.Location = New System.Drawing.Point(12, 41)
        Me.ProjectLabel.Name = "ProjectLabel"
        Me.ProjectLabel.Size = New System.Drawing.Size(184, 16)
        Me.ProjectLabel.TabIndex = 1
        Me.ProjectLabel.Text = "Project: ...."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(224, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Click on column headings to sort"
        '
        'DocumentCheckedListBox
        '
        Me.DocumentCheckedListBox.CheckOnClick = True
        Me.DocumentCheckedListBox.Location = New System.Drawing.Point(16, 96)
        Me.DocumentCheckedListBox.Name = "DocumentCheckedListBox"
        Me.DocumentCheckedListBox.Size = New System.Drawing.Size(168, 229)
        Me.DocumentCheckedListBox.TabIndex = 5
        '
        'DominGroupBox
        '
        Me.DominGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DominGroupBox.Controls.Add(Me.DocumentRadioButton)
        Me.DominGroupBox.Controls.Add(Me.ProjectRadioButton)
        Me.DominGroupBox.Controls.Add(Me.DocumentCheckedListBox)
        Me.DominGroupBox.Location = New System.Drawing.Point(16, 60)
        Me.DominGroupBox.Name = "DominGroupBox"
        Me.DominGroupBox.Size = New System.Drawing.Size(200, 348)
        Me.DominGroupBox.TabIndex = 6
        Me.DominGroupBox.TabStop = False
        Me.DominGroupBox.Text = "Domain"
        '
        'DocumentRadioButton
        '
        Me.DocumentRadioButton.Location = New System.Drawing.Point(16, 64)
        Me.DocumentRadioButton.Name = "DocumentRadioButton"
        Me.DocumentRadioButton.Size = New System.Drawing.Size(152, 24)
        Me.DocumentRadioButton.TabIndex = 7
        Me.DocumentRadioButton.Text = "Selected Document(s)"
        '
        'ProjectRadioButton
        '
        Me.ProjectRadioButton.Location = New System.Drawing.Point(16, 24)
        Me.ProjectRadioButton.Name = "ProjectRadioButton"
        Me.ProjectRadioButton.Size = New System.Drawing.Size(104, 24)
        Me.ProjectRadioButton.TabIndex = 6
        Me.ProjectRadioButton.Text = "Project"
        '
        'ResultPanel
        '
        Me.ResultPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultPanel.Controls.Add(Me.ResultDGV)
        Me.ResultPanel.Location = New System.Drawing.Point(227, 60)
        Me.ResultPanel.Name = "ResultPanel"
        Me.ResultPanel.Size = New System.Drawing.Size(260, 348)
        Me.ResultPanel.TabIndex = 8
        '
        'ResultDGV
        '
        Me.ResultDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ResultDGV.DefaultCellStyle = DataGridViewCellStyle1
        Me.ResultDGV.Location = New System.Drawing.Point(3, 36)
        Me.ResultDGV.Name = "ResultDGV"
        Me.ResultDGV.Size = New System.Drawing.Size(240, 150)
        Me.ResultDGV.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintPreviewToolStripButton, Me.PrintToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(504, 25)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = My.Resources.Resources.PrintPreviewHS
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "ToolStripButton1"
        Me.PrintPreviewToolStripButton.ToolTipText = "Print Preview"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = My.Resources.Resources.PrintHS
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "Print"
        '
        'CodeListForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 431)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ResultPanel)
        Me.Controls.Add(Me.DominGroupBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProjectLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CodeListForm"
        Me.ShowInTaskbar = False
        Me.Text = "Code List"
        Me.DominGroupBox.ResumeLayout(False)
        Me.ResultPanel.ResumeLayout(False)
        CType(Me.ResultDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
