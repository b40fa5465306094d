Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.DocumentPanel = New System.Windows.Forms.Panel
        Me.DocumentViewPanel = New System.Windows.Forms.Panel
        Me.FindPanel = New System.Windows.Forms.Panel
        Me.FindMessageLabel = New System.Windows.Forms.Label
        Me.FindAllButton = New System.Windows.Forms.Button
        Me.FindTextBox = New System.Windows.Forms.TextBox
        Me.FindButton = New System.Windows.Forms.Button
        Me.DocumentTitlePanel = New System.Windows.Forms.Panel
        Me.DocumentTitleContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DocumentTitleLabel = New System.Windows.Forms.Label
        Me.DocumentContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.FindInDocumentTextToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.DocumentToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.CodeToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.AddCodeToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me.SelectedCodesToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.RemoveCodeToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyProjectBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportTextfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenameDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.DocumentInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FindInDocumentTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DocumentDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenameCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.CodeListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchByCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AssignCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CategoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ManageCategoriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.CategoryListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchByCategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MemosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowEditMemoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewMemoToSelectedLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteMemoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutOpenCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog
        Me.DocumentPanel.SuspendLayout()
        Me.FindPanel.SuspendLayout()
        Me.DocumentTitlePanel.SuspendLayout()
        Me.DocumentContextMenuStrip.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DocumentPanel
        '
        Me.DocumentPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DocumentPanel.Controls.Add(Me.DocumentViewPanel)
        Me.DocumentPanel.Controls.Add(Me.FindPanel)
        Me.DocumentPanel.Controls.Add(Me.DocumentTitlePanel)
        Me.DocumentPanel.Location = New System.Drawing.Point(9, 84)
        Me.DocumentPanel.Name = "DocumentPanel"
        Me.DocumentPanel.Size = New System.Drawing.Size(723, 362)
        Me.DocumentPanel.TabIndex = 0
        '
        'DocumentViewPanel
        '
        Me.DocumentViewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentViewPanel.Location = New System.Drawing.Point(0, 57)
        Me.DocumentViewPanel.Name = "DocumentViewPanel"
        Me.DocumentViewPanel.Size = New System.Drawing.Size(723, 305)
        Me.DocumentViewPanel.TabIndex = 10
        '
        'FindPanel
        '
        Me.FindPanel.BackColor = System.Drawing.Color.Moccasin
        Me.FindPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FindPanel.Controls.Add(Me.FindMessageLabel)
        Me.FindPanel.Controls.Add(Me.FindAllButton)
        Me.FindPanel.Controls.Add(Me.FindTextBox)
        Me.FindPanel.Controls.Add(Me.FindButton)
        Me.FindPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FindPanel.Location = New System.Drawing.Point(0, 25)
        Me.FindPanel.Name = "FindPanel"
        Me.FindPanel.Size = New System.Drawing.Size(723, 32)
        Me.FindPanel.TabIndex = 9
        Me.FindPanel.Visible = False
        '
        'FindMessageLabel
        '
        Me.FindMessageLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FindMessageLabel.ForeColor = System.Drawing.Color.Red
        Me.FindMessageLabel.Location = New System.Drawing.Point(328, 10)
        Me.FindMessageLabel.Name = "FindMessageLabel"
        Me.FindMessageLabel.Size = New System.Drawing.Size(177, 14)
        Me.FindMessageLabel.TabIndex = 9
        '
        'FindAllButton
        '
        Me.FindAllButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FindAllButton.Location = New System.Drawing.Point(248, 8)
        Me.FindAllButton.Name = "FindAllButton"
        Me.FindAllButton.Size = New System.Drawing.Size(64, 20)
        Me.FindAllButton.TabIndex = 8
        Me.FindAllButton.Text = "Find All"
        '
        'FindTextBox
        '
        Me.FindTextBox.Location = New System.Drawing.Point(8, 8)
        Me.FindTextBox.Name = "FindTextBox"
        Me.FindTextBox.Size = New System.Drawing.Size(104, 20)
        Me.FindTextBox.TabIndex = 0
        '
        'FindButton
        '
        Me.FindButton.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.FindButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FindButton.Location = New System.Drawing.Point(120, 8)
        Me.FindButton.Name = "FindButton"
        Me.FindButton.Size = New System.Drawing.Size(112, 20)
        Me.FindButton.TabIndex = 7
        Me.FindButton.Text = "Find from line 1"
        Me.FindButton.UseVisualStyleBackColor = False
        '
        'DocumentTitlePanel
        '
        Me.DocumentTitlePanel.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.DocumentTitlePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DocumentTitlePanel.ContextMenuStrip = Me.DocumentTitleContextMenuStrip
        Me.DocumentTitlePanel.Controls.Add(Me.DocumentTitleLabel)
        Me.DocumentTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DocumentTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.DocumentTitlePanel.Name = "DocumentTitlePanel"
        Me.DocumentTitlePanel.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.DocumentTitlePanel.Size = New System.Drawing.Size(723, 25)
        Me.DocumentTitlePanel.TabIndex = 1
        '
        'DocumentTitleContextMenuStrip
        '
        Me.DocumentTitleContextMenuStrip.Name = "DocumentTitleContextMenuStrip"
        Me.DocumentTitleContextMenuStrip.Size = New System.Drawing.Size(61, 4)
        '
        'DocumentTitleLabel
        '
        Me.DocumentTitleLabel.AutoSize = True
        Me.DocumentTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DocumentTitleLabel.ForeColor = System.Drawing.Color.White
        Me.DocumentTitleLabel.Location = New System.Drawing.Point(0, 5)
        Me.DocumentTitleLabel.Name = "DocumentTitleLabel"
        Me.DocumentTitleLabel.Size = New System.Drawing.Size(154, 13)
        Me.DocumentTitleLabel.TabIndex = 0
        Me.DocumentTitleLabel.Text = "Smoking man middle aged"
        '
        'DocumentContextMenuStrip
        '
        Me.DocumentContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.DocumentContextMenuStrip.Name = "DocumentContextMenuStrip"
        Me.DocumentContextMenuStrip.Size = New System.Drawing.Size(182, 26)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.FindInDocumentTextToolStripButton, Me.HelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(744, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = Global.OpenCode.My.Resources.Resources.openHS
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Open project"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = Global.OpenCode.My.Resources.Resources.PrintHS
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "Print"
        Me.PrintToolStripButton.ToolTipText = "Print current document"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = Global.OpenCode.My.Resources.Resources.PrintPreviewHS
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "Print Preview"
        '
        'FindInDocumentTextToolStripButton
        '
        Me.FindInDocumentTextToolStripButton.CheckOnClick = True
        Me.FindInDocumentTextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FindInDocumentTextToolStripButton.Image = Global.OpenCode.My.Resources.Resources.FindHS
        Me.FindInDocumentTextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FindInDocumentTextToolStripButton.Name = "FindInDocumentTextToolStripButton"
        Me.FindInDocumentTextToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.FindInDocumentTextToolStripButton.Text = "Find"
        Me.FindInDocumentTextToolStripButton.ToolTipText = "Find in current document"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = Global.OpenCode.My.Resources.Resources.Help
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "Help"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.DocumentToolStripComboBox, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.CodeToolStripComboBox, Me.AddCodeToolStripButton, Me.ToolStripSeparator3, Me.ToolStripLabel3, Me.SelectedCodesToolStripComboBox, Me.RemoveCodeToolStripButton})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 49)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(744, 25)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(59, 22)
        Me.ToolStripLabel1.Text = "Document:"
        '
        'DocumentToolStripComboBox
        '
        Me.DocumentToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DocumentToolStripComboBox.DropDownWidth = 160
        Me.DocumentToolStripComboBox.MaxDropDownItems = 10
        Me.DocumentToolStripComboBox.Name = "DocumentToolStripComboBox"
        Me.DocumentToolStripComboBox.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.DocumentToolStripComboBox.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(70, 22)
        Me.ToolStripLabel2.Text = "Assign Code:"
        '
        'CodeToolStripComboBox
        '
        Me.CodeToolStripComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CodeToolStripComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CodeToolStripComboBox.Name = "CodeToolStripComboBox"
        Me.CodeToolStripComboBox.Size = New System.Drawing.Size(140, 25)
        '
        'AddCodeToolStripButton
        '
        Me.AddCodeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AddCodeToolStripButton.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.AddCodeToolStripButton.Image = CType(resources.GetObject("AddCodeToolStripButton.Image"), System.Drawing.Image)
        Me.AddCodeToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddCodeToolStripButton.Name = "AddCodeToolStripButton"
        Me.AddCodeToolStripButton.Size = New System.Drawing.Size(30, 22)
        Me.AddCodeToolStripButton.Text = "Add"
        Me.AddCodeToolStripButton.ToolTipText = "Add code to selected lines"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(85, 22)
        Me.ToolStripLabel3.Text = "Assigned codes:"
        '
        'SelectedCodesToolStripComboBox
        '
        Me.SelectedCodesToolStripComboBox.Name = "SelectedCodesToolStripComboBox"
        Me.SelectedCodesToolStripComboBox.Size = New System.Drawing.Size(140, 25)
        '
        'RemoveCodeToolStripButton
        '
        Me.RemoveCodeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RemoveCodeToolStripButton.Image = CType(resources.GetObject("RemoveCodeToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveCodeToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveCodeToolStripButton.Name = "RemoveCodeToolStripButton"
        Me.RemoveCodeToolStripButton.Size = New System.Drawing.Size(50, 22)
        Me.RemoveCodeToolStripButton.Text = "Remove"
        Me.RemoveCodeToolStripButton.ToolTipText = "Remove code from selected lines"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 453)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(744, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(111, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.CodesToolStripMenuItem, Me.CategoresToolStripMenuItem, Me.MemosToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(744, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProjectToolStripMenuItem, Me.OpenProjectToolStripMenuItem, Me.CopyProjectBackupToolStripMenuItem, Me.ToolStripMenuItem7, Me.ImportTextfileToolStripMenuItem, Me.RenameDocumentToolStripMenuItem, Me.DeleteDocumentToolStripMenuItem, Me.ToolStripMenuItem3, Me.PrintSettingsToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripMenuItem4, Me.DocumentInformationToolStripMenuItem, Me.FindInDocumentTextToolStripMenuItem, Me.DocumentDisplayToolStripMenuItem, Me.ToolStripMenuItem5, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewProjectToolStripMenuItem
        '
        Me.NewProjectToolStripMenuItem.Name = "NewProjectToolStripMenuItem"
        Me.NewProjectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewProjectToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.NewProjectToolStripMenuItem.Text = "&New Project..."
        '
        'OpenProjectToolStripMenuItem
        '
        Me.OpenProjectToolStripMenuItem.Image = Global.OpenCode.My.Resources.Resources.openHS
        Me.OpenProjectToolStripMenuItem.Name = "OpenProjectToolStripMenuItem"
        Me.OpenProjectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenProjectToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.OpenProjectToolStripMenuItem.Text = "&Open Project..."
        '
        'CopyProjectBackupToolStripMenuItem
        '
        Me.CopyProjectBackupToolStripMenuItem.Name = "CopyProjectBackupToolStripMenuItem"
        Me.CopyProjectBackupToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.CopyProjectBackupToolStripMenuItem.Text = "Copy Project (Backup)"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(241, 6)
        '
        'ImportTextfileToolStripMenuItem
        '
        Me.ImportTextfileToolStripMenuItem.Name = "ImportTextfileToolStripMenuItem"
        Me.ImportTextfileToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.ImportTextfileToolStripMenuItem.Text = "&Import Document from Textfile..."
        '
        'RenameDocumentToolStripMenuItem
        '
        Me.RenameDocumentToolStripMenuItem.Name = "RenameDocumentToolStripMenuItem"
        Me.RenameDocumentToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.RenameDocumentToolStripMenuItem.Text = "Rename Document"
        '
        'DeleteDocumentToolStripMenuItem
        '
        Me.DeleteDocumentToolStripMenuItem.Image = Global.OpenCode.My.Resources.Resources.DeleteHS
        Me.DeleteDocumentToolStripMenuItem.Name = "DeleteDocumentToolStripMenuItem"
        Me.DeleteDocumentToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.DeleteDocumentToolStripMenuItem.Text = "Delete Document"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(241, 6)
        '
        'PrintSettingsToolStripMenuItem
        '
        Me.PrintSettingsToolStripMenuItem.Image = Global.OpenCode.My.Resources.Resources.PrintSetupHS1
        Me.PrintSettingsToolStripMenuItem.Name = "PrintSettingsToolStripMenuItem"
        Me.PrintSettingsToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.PrintSettingsToolStripMenuItem.Text = "Print &Settings..."
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Image = Global.OpenCode.My.Resources.Resources.PrintPreviewHS
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = Global.OpenCode.My.Resources.Resources.PrintHS
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.PrintToolStripMenuItem.Text = "&Print..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(241, 6)
        '
        'DocumentInformationToolStripMenuItem
        '
        Me.DocumentInformationToolStripMenuItem.Name = "DocumentInformationToolStripMenuItem"
        Me.DocumentInformationToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.DocumentInformationToolStripMenuItem.Text = "Document Information"
        '
        'FindInDocumentTextToolStripMenuItem
        '
        Me.FindInDocumentTextToolStripMenuItem.CheckOnClick = True
        Me.FindInDocumentTextToolStripMenuItem.Image = Global.OpenCode.My.Resources.Resources.FindHS
        Me.FindInDocumentTextToolStripMenuItem.Name = "FindInDocumentTextToolStripMenuItem"
        Me.FindInDocumentTextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FindInDocumentTextToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.FindInDocumentTextToolStripMenuItem.Text = "Find in Document Text"
        '
        'DocumentDisplayToolStripMenuItem
        '
        Me.DocumentDisplayToolStripMenuItem.Name = "DocumentDisplayToolStripMenuItem"
        Me.DocumentDisplayToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.DocumentDisplayToolStripMenuItem.Text = "Document Display Font..."
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(241, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'CodesToolStripMenuItem
        '
        Me.CodesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RenameCodeToolStripMenuItem, Me.ToolStripMenuItem2, Me.CodeListToolStripMenuItem, Me.SearchByCodeToolStripMenuItem, Me.AssignCodeToolStripMenuItem})
        Me.CodesToolStripMenuItem.Name = "CodesToolStripMenuItem"
        Me.CodesToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.CodesToolStripMenuItem.Text = "&Codes"
        '
        'RenameCodeToolStripMenuItem
        '
        Me.RenameCodeToolStripMenuItem.Name = "RenameCodeToolStripMenuItem"
        Me.RenameCodeToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.RenameCodeToolStripMenuItem.Text = "&Rename Code"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(181, 6)
        '
        'CodeListToolStripMenuItem
        '
        Me.CodeListToolStripMenuItem.Name = "CodeListToolStripMenuItem"
        Me.CodeListToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CodeListToolStripMenuItem.Text = "Code &List"
        '
        'SearchByCodeToolStripMenuItem
        '
        Me.SearchByCodeToolStripMenuItem.Name = "SearchByCodeToolStripMenuItem"
        Me.SearchByCodeToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.SearchByCodeToolStripMenuItem.Text = "&Search By Code"
        '
        'AssignCodeToolStripMenuItem
        '
        Me.AssignCodeToolStripMenuItem.Name = "AssignCodeToolStripMenuItem"
        Me.AssignCodeToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.AssignCodeToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.AssignCodeToolStripMenuItem.Text = "&Assign Code"
        '
        'CategoresToolStripMenuItem
        '
        Me.CategoresToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManageCategoriesToolStripMenuItem, Me.ToolStripMenuItem6, Me.CategoryListToolStripMenuItem, Me.SearchByCategoryToolStripMenuItem})
        Me.CategoresToolStripMenuItem.Name = "CategoresToolStripMenuItem"
        Me.CategoresToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.CategoresToolStripMenuItem.Text = "C&ategories"
        '
        'ManageCategoriesToolStripMenuItem
        '
        Me.ManageCategoriesToolStripMenuItem.Name = "ManageCategoriesToolStripMenuItem"
        Me.ManageCategoriesToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ManageCategoriesToolStripMenuItem.Text = "&Manage Categories"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(178, 6)
        '
        'CategoryListToolStripMenuItem
        '
        Me.CategoryListToolStripMenuItem.Name = "CategoryListToolStripMenuItem"
        Me.CategoryListToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.CategoryListToolStripMenuItem.Text = "Category &List"
        '
        'SearchByCategoryToolStripMenuItem
        '
        Me.SearchByCategoryToolStripMenuItem.Name = "SearchByCategoryToolStripMenuItem"
        Me.SearchByCategoryToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.SearchByCategoryToolStripMenuItem.Text = "&Search By Category"
        '
        'MemosToolStripMenuItem
        '
        Me.MemosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowEditMemoToolStripMenuItem, Me.NewMemoToSelectedLinesToolStripMenuItem, Me.DeleteMemoToolStripMenuItem})
        Me.MemosToolStripMenuItem.Name = "MemosToolStripMenuItem"
        Me.MemosToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.MemosToolStripMenuItem.Text = "Memos"
        '
        'ShowEditMemoToolStripMenuItem
        '
        Me.ShowEditMemoToolStripMenuItem.Image = Global.OpenCode.My.Resources.Resources.NoteHS
        Me.ShowEditMemoToolStripMenuItem.Name = "ShowEditMemoToolStripMenuItem"
        Me.ShowEditMemoToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ShowEditMemoToolStripMenuItem.Text = "Show (Edit) Memo"
        '
        'NewMemoToSelectedLinesToolStripMenuItem
        '
        Me.NewMemoToSelectedLinesToolStripMenuItem.Name = "NewMemoToSelectedLinesToolStripMenuItem"
        Me.NewMemoToSelectedLinesToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.NewMemoToSelectedLinesToolStripMenuItem.Text = "New Memo to selected lines"
        '
        'DeleteMemoToolStripMenuItem
        '
        Me.DeleteMemoToolStripMenuItem.Name = "DeleteMemoToolStripMenuItem"
        Me.DeleteMemoToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.DeleteMemoToolStripMenuItem.Text = "Delete Memo"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.AboutOpenCodeToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Image = Global.OpenCode.My.Resources.Resources.Help
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'AboutOpenCodeToolStripMenuItem
        '
        Me.AboutOpenCodeToolStripMenuItem.Name = "AboutOpenCodeToolStripMenuItem"
        Me.AboutOpenCodeToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.AboutOpenCodeToolStripMenuItem.Text = "&About OpenCode"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(744, 475)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.DocumentPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.Text = "OpenCode"
        Me.DocumentPanel.ResumeLayout(False)
        Me.FindPanel.ResumeLayout(False)
        Me.FindPanel.PerformLayout()
        Me.DocumentTitlePanel.ResumeLayout(False)
        Me.DocumentTitlePanel.PerformLayout()
        Me.DocumentContextMenuStrip.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
