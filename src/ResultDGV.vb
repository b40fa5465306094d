''' <summary>
''' Configures a read-only result grid with the same colours, row height, docking and sizing rules
''' as DocumentDGV, but sets no columns and has no mouse or selection handling. Initialize must be
''' called after construction to apply these settings.
''' </summary>
Public Class ResultDGV
    Inherits System.Windows.Forms.DataGridView

    Public ClickedCell As DataGridViewCell
    Public ClickedLineNo As Integer
    Public HitPoint As Point
    Public Event DocumentDGVSelectionChanged()

    Public Sub Initialize()

        Me.GridColor = System.Drawing.Color.Beige
        ' Selection shows light gray with black text as in DocumentDGV, while the selection mode
        ' keeps its default.
        Me.DefaultCellStyle.SelectionBackColor = Color.LightGray
        Me.DefaultCellStyle.SelectionForeColor = Color.Black
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToOrderColumns = True
        Me.AllowUserToResizeRows = False
        Me.RowHeadersVisible = False
        Me.ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "ResultDataGridView"
        Me.ReadOnly = True
        Me.RowHeadersWidth = 25
        Me.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ' Six pixels taller than the font, as in DocumentDGV.
        Me.RowTemplate.Height = Me.Font.Height + 6
        Me.Size = New System.Drawing.Size(698, 305)

    End Sub

End Class
