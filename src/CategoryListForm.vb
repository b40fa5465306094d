' Shows a project's categories with their codes in a grid, and prints or previews that list. The
' load handler adds the grid to its panel, defines two bound columns and fills them from
' DB.GetCategoryCodes, so SetProject has to set the project path before the form loads. Loading
' also blanks repeated category names. CreatePrintDocument prints that same altered table, so both
' the screen and the paper show each category name once.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.Data
Imports System.Drawing.Printing
''' <summary>
''' Lists all document categories
''' </summary>
Public Class CategoryListForm
    Private ProjectPath As String = ""
    Private CategoryDS As DataSet
    Private ResultDGV As New ResultDGV

    Private Sub CategoryListForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ResultPanel.Controls.Add(Me.ResultDGV)

        Me.ResultDGV.Initialize()
        SetUpColumns()
        LoadCategories()
    End Sub

    Public Sub SetUpColumns()

        With Me.ResultDGV
            .ColumnCount = 2
            .Columns(0).Name = "Category"
            ' DataPropertyName binds each column to the table field of that name; the second
            ' column is headed "Codes" but reads the "Code" field.
            .Columns(0).DataPropertyName = "Category"
            .Columns(1).Name = "Codes"
            .Columns(1).DataPropertyName = "Code"
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

    End Sub

    Public Sub SetProject(CurrentProjectPath As String)
        ProjectPath = CurrentProjectPath
        ProjectLabel.Text = "Project: " & Path.GetFileNameWithoutExtension(CurrentProjectPath)

    End Sub

    Private Sub LoadCategories()
        CategoryDS = DB.GetCategoryCodes(ProjectPath)

        ' Walks backwards so each row is compared with its predecessor before that predecessor is
        ' blanked. With rows (A,x),(A,y),(B,z) the result is (A,x),("",y),(B,z); a forward pass
        ' would compare row 2 with an already blanked row and keep a duplicate. Only adjacent
        ' duplicates are blanked, so rows must arrive grouped by category.
        For i = CategoryDS.Tables(0).Rows.Count - 1 To 1 Step -1
            If CStr(CategoryDS.Tables(0).Rows(i)(0)) = CStr(CategoryDS.Tables(0).Rows(i - 1)(0)) Then
                CategoryDS.Tables(0).Rows(i)(0) = ""
            End If
        Next

        Me.ResultDGV.DataSource = (CategoryDS.Tables("CategoryCodes"))

        Me.ResultDGV.AutoResizeColumns()
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(sender As Object, e As EventArgs) Handles PrintPreviewToolStripButton.Click
        Dim PrintDocument As TablePrintDocument

        Dim DialogWin As New System.Windows.Forms.PrintPreviewDialog

        DialogWin.PrintPreviewControl.AutoZoom = False
        ' Turning AutoZoom off and setting Zoom to 1 shows the page at full size instead of
        ' fitting it to the window.
        DialogWin.PrintPreviewControl.Zoom = 1
        DialogWin.Height = 750
        DialogWin.Width = 650

        PrintDocument = CreatePrintDocument()


        DialogWin.Document = PrintDocument

        DialogWin.Icon = Me.Icon


        Try
            DialogWin.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        DialogWin.Dispose()
    End Sub
    Private Sub PrintToolStripButton_Click(sender As Object, e As EventArgs) Handles PrintToolStripButton.Click
        Dim PrintDocument As TablePrintDocument

        Dim dialogWin As New System.Windows.Forms.PrintDialog()

        PrintDocument = CreatePrintDocument()
        dialogWin.Document = PrintDocument

        Try
            ' Prints only when the user confirms with OK; because the dialog is bound to the
            ' document, printer choices made there apply to it.
            If dialogWin.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                PrintingHelper.Print(PrintDocument)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Function CreatePrintDocument() As TablePrintDocument
        Dim Pc As PrintColumns = New Global.OpenCode.PrintColumns()
        Pc.Clear()
        Pc.Add(New PrintColumn("Category"))
        Pc.Add(New PrintColumn("Code"))
        Dim HeaderString = Path.GetFileNameWithoutExtension(ProjectPath)
        Dim ProjectString = "Project: " & Path.GetFileNameWithoutExtension(ProjectPath)
        Dim PrintDocument = New TablePrintDocument(HeaderString, ProjectString, CategoryDS.Tables(0), Me.ResultDGV, Pc, 1)

        ' CInt rounds these margins to 20 and 40, since Margins holds whole numbers.
        PrintDocument.DefaultPageSettings.Margins.Top = CInt(19.85)
        PrintDocument.DefaultPageSettings.Margins.Bottom = CInt(19.85)

        PrintDocument.DefaultPageSettings.Margins.Left = CInt(39.7)
        PrintDocument.DefaultPageSettings.Margins.Right = CInt(39.7)

        Return PrintDocument


    End Function


End Class
