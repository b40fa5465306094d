' Shows, for the open project or for chosen documents in it, how many separate passages each code
' marks, along with the code's categories, and lets the user preview or print that list.
' InitProject sets the project path, fills the document list and does the first load. Every later
' refresh goes through LoadCodeDataGrid, which tallies the query rows into a CodeCount table kept
' in CodeDS and copies it into the grid. Code or category changes raised by other forms, the scope
' radio buttons and the document checks all reload with the current scope. Printing reads CodeDS,
' which exists only after a load has run.
Imports System.windows.Forms
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.IO


Public Class CodeListForm
    ''' <summary>
    ''' Held WithEvents so that MainForm_CodeChange is wired to this instance's CodeChange event.
    ''' </summary>
    Dim WithEvents MainForm As MainForm
    Friend WithEvents ManageCategoriesForm As ManageCategoriesForm
    Dim ProjectPath As String = ""
    ''' <summary>
    ''' Holds the query result plus the CodeCount table built from it, and is replaced on every
    ''' load; the print code reads it.
    ''' </summary>
    Dim CodeDS As DataSet
    ''' <summary>
    ''' Comma-separated ids of the checked documents, for example "3,7", used while the Document
    ''' scope is selected.
    ''' </summary>
    Dim DocIdList As String

    Sub New(ByVal mf As MainForm)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.MainForm = mf
        Me.ResultDGV.Initialize()
        SetUpColumns()
    End Sub

    Sub SetUpColumns()
        ' The column order here must match the CodeCount table's column order, because rows are
        ' added from ItemArray by position.
        ResultDGV.ColumnCount = 4
        ResultDGV.Columns(0).Name = "CodeId"
        ResultDGV.Columns(0).DataPropertyName = "CodeId"
        ResultDGV.Columns(0).Visible = False
        ResultDGV.Columns(1).Name = "Code"
        ResultDGV.Columns(1).DataPropertyName = "Code"
        ResultDGV.Columns(2).Name = "Count"
        ResultDGV.Columns(2).DataPropertyName = "Count"
        ResultDGV.Columns(3).Name = "Categories"
        ResultDGV.Columns(3).DataPropertyName = "Categories"
        ResultDGV.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Sub InitProject(ByVal CurrentProjectPath As String)
        ProjectPath = CurrentProjectPath
        ProjectLabel.Text = "Project: " & Path.GetFileNameWithoutExtension(CurrentProjectPath)
        LoadDocuments()
        ProjectRadioButton.Checked = True
        DocumentRadioButton.Checked = False
        ResultDGV.Rows.Clear()
        LoadCodeDataGrid(ProjectPath, "")
    End Sub

    Private Sub LoadDocuments()
        DocumentCheckedListBox.Items.Clear()
        ' Clearing the items also drops any checks, so the document selection starts empty for
        ' each project.
        DocumentCheckedListBox.SelectedIndex = -1
        Dim curDocument As DocumentIdentity
        Dim ds As DataSet = DB.GetDocuments(ProjectPath)
        For r As Integer = 0 To ds.Tables(0).Rows.Count - 1
            curDocument = New DocumentIdentity(CType(ds.Tables(0).Rows(r)("DocumentId"), Integer), CType(ds.Tables(0).Rows(r)("DocumentName"), String))
            DocumentCheckedListBox.Items.Add(curDocument)
        Next
    End Sub

    Private Sub LoadCodeDataGrid(ByVal CurrentProjectPath As String, ByVal DocIdList As String)
        ProjectLabel.Text = "Project: " & Path.GetFileNameWithoutExtension(CurrentProjectPath)
        CodeDS = DB.GetTableForCodeCount(CurrentProjectPath, DocIdList)
        Dim prevLine As Integer
        Dim prevDoc As Integer
        Dim rctr As Integer
        Dim R As DataRow
        Dim curCode As String
        Dim table As New DataTable
        table.TableName = "CodeCount"
        table.Columns.Add(New DataColumn("CodeId", GetType(Integer)))
        table.Columns.Add(New DataColumn("Code", GetType(String)))
        table.Columns.Add(New DataColumn("Count", GetType(Integer)))
        table.Columns.Add(New DataColumn("Categories", GetType(String)))
        CodeDS.Tables.Add(table)
        Dim CodeId As Integer
        Dim CodeCount As Integer
        curCode = ""
        For rctr = 0 To CodeDS.Tables(0).Rows.Count - 1
            R = CodeDS.Tables(0).Rows(rctr)
            ' The first row starts the first code. prevDoc is set only at the bottom of this loop,
            ' so it is not compared here.
            If rctr = 0 Then
                CodeId = R("CodeId")
                curCode = R("Code")
                prevLine = CodeDS.Tables(0).Rows(rctr)("LineNo")
                CodeCount = 1
            ElseIf curCode <> CStr(R("Code")) OrElse prevLine + 1 <> CInt(CodeDS.Tables(0).Rows(rctr)("LineNo")) OrElse prevDoc <> CInt(R("DocumentId")) Then
                ' Same code but a gap in line numbers or another document, so a new passage of
                ' the current code starts.
                If curCode = CStr(CodeDS.Tables(0).Rows(rctr)("Code")) Then
                    CodeCount += 1
                Else
                    ' The code has changed, so this writes out the finished tally for the previous
                    ' code and starts counting the new one at 1.
                    Dim newrow As DataRow = table.NewRow()
                    newrow(0) = CodeId
                    newrow(1) = curCode
                    newrow(2) = CodeCount
                    table.Rows.Add(newrow)
                    CodeId = R("CodeId")
                    curCode = R("Code")
                    prevLine = CodeDS.Tables(0).Rows(rctr)("LineNo")
                    CodeCount = 1
                End If
            End If
            ' This runs for every row, so a continuing passage leaves the count alone and only
            ' moves the line and document it compares against.
            prevLine = CodeDS.Tables(0).Rows(rctr)("LineNo")
            prevDoc = R("DocumentId")
        Next
        ' This writes out the last code, which has no later row to trigger the write. With no
        ' rows, CodeCount stays 0 and the table stays empty.
        If CodeCount > 0 Then
            Dim newrow As DataRow = table.NewRow()
            newrow(0) = CodeId
            newrow(1) = curCode
            newrow(2) = CodeCount
            table.Rows.Add(newrow)
        End If
        'Add Category List column to the table(Category List is a semi colon separated list of categories)
        DB.AddCategoryListToTable(ProjectPath, CodeDS, "CodeCount")
        ResultDGV.Rows.Clear()
        For Each R In CodeDS.Tables("CodeCount").Rows
            ResultDGV.Rows.Add(R.ItemArray)
        Next
        ResultDGV.AutoResizeColumns()
        PrintPreviewToolStripButton.Enabled = True
        PrintToolStripButton.Enabled = True

    End Sub


    ''' <summary>
    ''' Cancelling the close and hiding the form keeps this instance, with its project and
    ''' selection, available to be shown again.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        Me.Visible = False
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Reloads in whichever scope is active, so the counts stay current when codes are changed
    ''' elsewhere.
    ''' </summary>
    Private Sub MainForm_CodeChange() Handles MainForm.CodeChange
        If ProjectRadioButton.Checked Then
            LoadCodeDataGrid(ProjectPath, "")
        ElseIf DocumentRadioButton.Checked Then
            LoadCodeDataGrid(ProjectPath, DocIdList)
        End If
    End Sub


    Private Sub ManageCategoriesForm_CategoryChange() Handles ManageCategoriesForm.CategoryChange
        If ProjectRadioButton.Checked Then
            LoadCodeDataGrid(ProjectPath, "")
        ElseIf DocumentRadioButton.Checked Then
            LoadCodeDataGrid(ProjectPath, DocIdList)
        End If
    End Sub

    Private Sub ProjectRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectRadioButton.CheckedChanged
        If ProjectRadioButton.Checked Then
            Me.ResultDGV.Rows.Clear()
            ' Pumps pending messages so that the cleared grid can repaint before the slower reload
            ' runs.
            Application.DoEvents()
            LoadCodeDataGrid(ProjectPath, "")
        End If
    End Sub

    Private Sub DocumentRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentRadioButton.CheckedChanged
        Me.ResultDGV.Rows.Clear()
        If DocumentRadioButton.Checked Then
            Application.DoEvents()

            ' The list is rebuilt from the current checks each time. If no document is checked,
            ' the grid is left empty and no query runs.
            DocIdList = ""
            For r As Integer = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then
                    DocIdList += ","
                End If
                DocIdList += CType(DocumentCheckedListBox.CheckedItems(r), DocumentIdentity).Id.ToString
            Next
            If DocIdList <> "" Then
                LoadCodeDataGrid(ProjectPath, DocIdList)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the document-scope rebuild whenever the list selection changes, so checking or
    ''' unchecking documents refreshes the counts.
    ''' </summary>
    Private Sub DocumentCheckedListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentCheckedListBox.SelectedIndexChanged
        If DocumentRadioButton.Checked Then
            Me.ResultDGV.Rows.Clear()
            Application.DoEvents()

            DocIdList = ""
            For r As Integer = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then
                    DocIdList += ","
                End If
                DocIdList += CType(DocumentCheckedListBox.CheckedItems(r), DocumentIdentity).Id.ToString
            Next
            If DocIdList <> "" Then
                LoadCodeDataGrid(ProjectPath, DocIdList)
            End If
        End If
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Dim frmPrintPreview As PrintPreviewDialog
        frmPrintPreview = New PrintPreviewDialog
        frmPrintPreview.PrintPreviewControl.AutoZoom = False
        ' A zoom of 1 shows the page at full size instead of fitting it to the window.
        frmPrintPreview.PrintPreviewControl.Zoom = 1
        frmPrintPreview.Height = 750
        frmPrintPreview.Width = 650
        Dim pd As TablePrintDocument = CreatePrintDocument()
        frmPrintPreview.Document = pd
        frmPrintPreview.Icon = Me.Icon
        Try
            frmPrintPreview.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' The dialog and the document are disposed after each preview, since a new print document
        ' is built on every click.
        frmPrintPreview.Dispose()
        pd.Dispose()

    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Dim frmPrint As PrintDialog
        frmPrint = New PrintDialog
        Dim pd As TablePrintDocument = CreatePrintDocument()
        frmPrint.Document = pd
        Try
            If frmPrint.ShowDialog() = DialogResult.OK Then
                ' Printing starts only when the user confirms the dialog. Any exception from the
                ' dialog or from printing is shown to the user instead of being raised.
                PrintingHelper.Print(pd)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        frmPrint.Dispose()
        pd.Dispose()
    End Sub

    Private Function CreatePrintDocument() As TablePrintDocument
        Dim pcs As New PrintColumns
        pcs.Clear()
        pcs.Add(New PrintColumn("Code"))
        pcs.Add(New PrintColumn("Count", "Count", PrintColumn.Alignment.Right))
        pcs.Add(New PrintColumn("Categories"))

        Dim docName As String
        docName = System.IO.Path.GetFileNameWithoutExtension(ProjectPath)
        Dim dispName As String = "Project: " & Path.GetFileNameWithoutExtension(ProjectPath)
        ' Tables(1) is meant to be the CodeCount table that LoadCodeDataGrid adds after the query
        ' result, which holds when the query returns a single table.
        Dim pd As New TablePrintDocument(docName, dispName, CodeDS.Tables(1), ResultDGV, pcs, 1.0)
        ' Margins are in hundredths of an inch, and CInt rounds, so the top and bottom are 20 (0.2
        ' inch) and the left and right are 40 (0.4 inch).
        pd.DefaultPageSettings.Margins.Top = CInt(19.85)
        pd.DefaultPageSettings.Margins.Bottom = CInt(19.85)
        pd.DefaultPageSettings.Margins.Left = CInt(39.7)
        pd.DefaultPageSettings.Margins.Right = CInt(39.7)
        Return pd
    End Function

End Class
