Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents DocumentPanel As System.Windows.Forms.Panel


    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FindInDocumentTextToolStripButton As System.Windows.Forms.ToolStripButton

    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DocumentToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CodeToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SelectedCodesToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CategoresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageCategoriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddCodeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemoveCodeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FindPanel As System.Windows.Forms.Panel
    Friend WithEvents FindMessageLabel As System.Windows.Forms.Label
    Friend WithEvents FindAllButton As System.Windows.Forms.Button
    Friend WithEvents FindTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FindButton As System.Windows.Forms.Button
    Friend WithEvents DocumentTitlePanel As System.Windows.Forms.Panel
    Friend WithEvents DocumentTitleLabel As System.Windows.Forms.Label
    Friend WithEvents DocumentViewPanel As System.Windows.Forms.Panel
    Friend WithEvents DocumentDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents RenameCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodeListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchByCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CategoryListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchByCategoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutOpenCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
