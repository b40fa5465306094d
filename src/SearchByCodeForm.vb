''' <summary>
''' Lets the user pick codes one at a time and lists the document lines that carry them, with the
''' picks joined by OR, AND or AND NOT. The search covers either the whole project or only the
''' checked documents. SetProject fills the document list and then the code list, and resets the
''' selection. Each pick adds an exists clause to CodeSelection and queries DB. The rows that come
''' back are turned into a CodeLines table with document headers and blank separator rows, bound to
''' the grid, and the picked codes are dropped from the list. Clear resets the shared selection
''' state, so callers follow it with ShowCodes. The print buttons render CodeLinesDS through a
''' TablePrintDocument.
''' </summary>
Public Class SearchByCodeForm

    Dim ProjectPath As String = ""
    Dim CodesDS As DataSet
    Dim CodeLinesDS As DataSet
    ''' <summary>
    ''' Ids already picked in the current selection. ShowCodes leaves these codes out of the list,
    ''' so the same code cannot be added twice.
    ''' </summary>
    Dim SelectedCodeId As New ArrayList
    ''' <summary>
    ''' SQL condition that grows by one exists clause per pick, joined by the chosen operator text.
    ''' While it is empty, no code has been picked yet.
    ''' </summary>
    Dim CodeSelection As String
    ''' <summary>
    ''' Readable form of CodeSelection, built in step with it and shown in SelectionLabel.
    ''' </summary>
    Dim Caption As String
    ''' <summary>
    ''' Makes the operator combo box fill only once per selection. Clear sets it back to False.
    ''' </summary>
    Dim CodeSelected As Boolean = False
    Dim ResultDGV As New ResultDGV
    ''' <summary>
    ''' Comma-separated document ids built by ShowCodes in documents mode. The selection handler
    ''' reuses it, so the two must stay in step.
    ''' </summary>
    Dim DocIdList As String

    Private Sub SearchByCodeForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The grid is added to the panel before it is initialized and given its columns.
        ResultPanel.Controls.Add(Me.ResultDGV)
        Me.ResultDGV.Initialize()
        Call SetUpColumns()
    End Sub

    ''' <summary>
    ''' Each DataPropertyName matches a column of the CodeLines table, so binding fills the grid.
    ''' Sorting is off because row order carries the document headers and blank separators. The last
    ''' column fills the remaining width.
    ''' </summary>
    Public Sub SetUpColumns()
        Me.ResultDGV.ColumnCount = 4
        Me.ResultDGV.Columns(0).Name = "Text"
        Me.ResultDGV.Columns(0).DataPropertyName = "Text"
        Me.ResultDGV.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.ResultDGV.Columns(1).Name = "LineNo"
        Me.ResultDGV.Columns(1).DataPropertyName = "LineNo"
        Me.ResultDGV.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.ResultDGV.Columns(2).Name = "Codes"
        Me.ResultDGV.Columns(2).DataPropertyName = "Codes"
        Me.ResultDGV.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.ResultDGV.Columns(3).Name = "Categories"
        Me.ResultDGV.Columns(3).DataPropertyName = "Categories"
        Me.ResultDGV.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.ResultDGV.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' Documents are loaded before ShowCodes, because documents mode reads the checked items of
    ''' that list.
    ''' </summary>
    Public Sub SetProject(ByVal ProjectPath As String)
        Me.ProjectPath = ProjectPath
        LoadDocuments()
        ShowCodes()
        Clear()
    End Sub

    ''' <summary>
    ''' Resets the selection and disables the print buttons but does not refill CodesListBox, so
    ''' callers run ShowCodes afterwards.
    ''' </summary>
    Private Sub Clear()
        SelectionLabel.Text = "No Code Selected"
        Me.ResultDGV.DataSource = Nothing
        CodesListBox.ClearSelected()
        OperatorComboBox.Items.Clear()
        OperatorComboBox.Enabled = False
        ClearButton.Enabled = False
        SelectedCodeId.Clear()
        CodeSelection = ""
        Caption = ""
        CodeSelected = False
        PrintPreviewToolStripButton.Enabled = False
        PrintToolStripButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Adds one DocumentIdentity per document row as a checked-list item, so ShowCodes can cast the
    ''' checked items back to read their Id.
    ''' </summary>
    Private Sub LoadDocuments()
        Dim Document As DocumentIdentity
        Dim DocDS As DataSet
        Dim Index As Integer

        DocumentCheckedListBox.Items.Clear()
        DocumentCheckedListBox.SelectedIndex = -1
        DocDS = DB.GetDocuments(ProjectPath)
        For Index = 0 To DocDS.Tables(0).Rows.Count - 1
            Document = New DocumentIdentity(CInt(DocDS.Tables(0).Rows(Index).Item("DocumentId")), CStr(DocDS.Tables(0).Rows(Index).Item("DocumentName")))
            DocumentCheckedListBox.Items.Add(Document)
        Next
    End Sub

    ''' <summary>
    ''' Chooses the code source by scope. With documents 3 and 7 checked, DocIdList becomes "3,7".
    ''' With nothing checked it becomes "-1", so the list passed to DB is never empty.
    ''' </summary>
    Private Sub ShowCodes()
        Dim Index1 As Integer
        Dim Code As Code

        If ProjectRadioButton.Checked = True Then
            CodesDS = DB.GetCodes(Me.ProjectPath)
        ElseIf DocumentsRadioButton.Checked = True Then
            DocIdList = ""
            For Index1 = 0 To DocumentCheckedListBox.CheckedItems.Count - 1
                If DocIdList <> "" Then
                    DocIdList = DocIdList & ","
                End If
                DocIdList = DocIdList & CStr(CType(DocumentCheckedListBox.CheckedItems(Index1), DocumentIdentity).Id)
            Next
            If DocIdList.Length = 0 Then
                DocIdList = "-1"
            End If

            CodesDS = DB.GetDomainCodes(Me.ProjectPath, DocIdList)
        End If
        CodesListBox.Items.Clear()
        CodesListBox.SelectedIndex = -1
        For Index1 = 0 To CodesDS.Tables(0).Rows.Count - 1
            Code = New Code(CInt(CodesDS.Tables(0).Rows(Index1).Item("CodeId")), CStr(CodesDS.Tables(0).Rows(Index1).Item("Code")))
            ' Codes picked earlier in this selection are not offered again.
            If SelectedCodeId.Contains(Code.Id) = False Then
                CodesListBox.Items.Add(Code)
            End If
        Next
        CodesListBox.Focus()
    End Sub

    Private Sub ClearButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        Clear()
        ShowCodes()
    End Sub

    ''' <summary>
    ''' Adds the picked code to the running condition, reruns the search, rebuilds the result table
    ''' and refreshes the code list.
    ''' </summary>
    Private Sub CodeListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodesListBox.SelectedIndexChanged
        Dim Code As Code
        Dim DL As String
        Dim ResultDT As DataTable
        Dim ResultRow As DataRow
        Dim LastDocName As String
        Dim LastLineNo As Integer

        ' Clearing or refilling the list can raise this event with nothing selected.
        If CodesListBox.SelectedItem Is Nothing Then Exit Sub
        ClearButton.Enabled = True
        DL = " exists ( Select * from DocLineCode where DocLineCode.DocLineID=DocLine.DocLineId AND "

        'Set global variables
        Code = CType(CodesListBox.SelectedItem, Code)
        ' Recorded so that the ShowCodes call at the end removes this code from the list.
        SelectedCodeId.Add(Code.Id)
        ' The first pick gets no operator. Later picks are prefixed with the combo's operator. For
        ' example, picking A (id 5) and then B (id 9) with AND gives "…CodeID= 5) AND …CodeID= 9)"
        ' and the caption "A AND B". Operators are joined as raw SQL with no parentheses, so SQL's
        ' usual precedence decides how they group.
        If CodeSelection = "" Then
            Caption = ""
        Else
            CodeSelection = CodeSelection & " " & OperatorComboBox.SelectedItem.ToString & " "
            Caption = Caption + " " + OperatorComboBox.SelectedItem.ToString & " "
        End If
        CodeSelection = CodeSelection & DL
        CodeSelection = CodeSelection & "CodeID= " & CStr(Code.Id) & ")"
        Caption = Caption & Code.Name

        'Get Text with codes and categories
        Dim DS As DataSet
        ' Documents mode reuses the DocIdList from the last ShowCodes call.
        If ProjectRadioButton.Checked = True Then
            DS = DB.GetDocumentLinesWithCode(Me.ProjectPath, CodeSelection)
        Else
            DS = DB.GetDomainLinesWithCode(Me.ProjectPath, DocIdList, CodeSelection)
        End If
        'Create Datatable
        CodeLinesDS = New DataSet
        ResultDT = New DataTable()
        ResultDT.Columns.Add(New DataColumn("Text"))
        ResultDT.Columns.Add(New DataColumn("LineNo"))
        ResultDT.Columns.Add(New DataColumn("Codes"))
        ResultDT.Columns.Add(New DataColumn("Categories"))
        CodeLinesDS.Tables.Add(ResultDT)
        CodeLinesDS.Tables(0).TableName = "CodeLines"

        LastDocName = ""
        LastLineNo = -1
        For Each ResultRow In DS.Tables(0).Rows
            If CStr(ResultRow.Item("DocumentName")) <> LastDocName Then
                If LastDocName <> "" Then
                    Call NewResultRow(ResultDT, "", "", "", "")
                End If
                NewResultRow(ResultDT, "Document: " & CStr(ResultRow.Item("DocumentName")), "", "", "")
                LastLineNo = -1
                LastDocName = CStr(ResultRow.Item("DocumentName"))
            End If
            If CInt(ResultRow.Item("LineNo")) <> LastLineNo + 1 Then
                Call NewResultRow(ResultDT, "", "", "", "")
            End If
            Call NewResultRow(ResultDT, CStr(ResultRow.Item("Text")), CStr(ResultRow.Item("LineNo")), CStr(ResultRow.Item("Codes")), CStr(ResultRow.Item("Categories")))
            LastLineNo = CInt(ResultRow.Item("LineNo"))
        Next

        'Show results
        SelectionLabel.Text = "Code= " & Caption
        ' The grid binds by column name to the CodeLines table.
        Me.ResultDGV.DataSource = CodeLinesDS.Tables("CodeLines")
        Me.ResultDGV.AutoResizeColumns()
        PrintPreviewToolStripButton.Enabled = True
        PrintToolStripButton.Enabled = True

        'Fill operator combobox
        If CodeSelected = False Then
            OperatorComboBox.Items.Add("OR")
            OperatorComboBox.Items.Add("AND")
            OperatorComboBox.Items.Add("AND NOT")
            OperatorComboBox.SelectedIndex = 0
            OperatorComboBox.Enabled = True
            CodeSelected = True
        End If

        'Update list of available codes
        Call ShowCodes()
    End Sub

    ''' <summary>
    ''' Fills the four values by position, in the order Text, LineNo, Codes, Categories. Separator
    ''' rows pass empty strings.
    ''' </summary>
    Private Sub NewResultRow(ByVal DT As DataTable, ByVal Text As String, ByVal LineNo As String, ByVal Codes As String, ByVal Categories As String)
        Dim DR As DataRow

        DR = DT.NewRow
        DR.Item(0) = Text
        DR.Item(1) = LineNo
        DR.Item(2) = Codes
        DR.Item(3) = Categories
        DT.Rows.Add(DR)
    End Sub

    ''' <summary>
    ''' Changing scope invalidates DocIdList and the running condition, so the selection is reset
    ''' and the code list is rebuilt.
    ''' </summary>
    Private Sub DocumentRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocumentsRadioButton.CheckedChanged
        Clear()
        ShowCodes()
    End Sub

    Private Sub DocumentCheckedListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocumentCheckedListBox.SelectedIndexChanged
        ' In project scope the checked documents do not affect the codes, so nothing is reset.
        If DocumentsRadioButton.Checked = True Then
            Clear()
            ShowCodes()
        End If
    End Sub

    ''' <summary>
    ''' A check changes only after this event, so the codes are read again once it has.
    ''' </summary>
    Private Sub DocumentCheckedListBox_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles DocumentCheckedListBox.ItemCheck
        ' Reuses the SelectedIndexChanged handler, passing the ItemCheckEventArgs as its
        ' EventArgs.
        BeginInvoke(New EventHandler(AddressOf DocumentCheckedListBox_SelectedIndexChanged), sender, e)
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows a landscape preview at a fixed 100% zoom. Errors go to a message box, and both the
    ''' dialog and the document are disposed once it closes.
    ''' </summary>
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Dim PD As TablePrintDocument
        Dim PPD As New PrintPreviewDialog

        PPD.PrintPreviewControl.AutoZoom = False
        PPD.PrintPreviewControl.Zoom = 1.0
        PPD.Height = 600
        PPD.Width = 800
        PD = CreatePrintDocument()
        PD.DefaultPageSettings.Landscape = True
        PPD.Document = PD
        PPD.Icon = Me.Icon
        Try
            PPD.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        PPD.Dispose()
        PD.Dispose()
    End Sub

    ''' <summary>
    ''' Prints only when the user confirms the dialog with OK. Errors are reported in a message box.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Dim PD As TablePrintDocument
        Dim PrintDialog As New System.Windows.Forms.PrintDialog()

        PD = CreatePrintDocument()
        PrintDialog.Document = PD
        Try
            If PrintDialog.ShowDialog = DialogResult.OK Then
                PrintingHelper.Print(PD)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The print columns match the CodeLines table. The title comes from the project file name
    ''' without its extension, so "C:\data\Study.db" gives "Study". CodeLinesDS must already exist;
    ''' the print buttons are enabled only after a pick. The margins are in hundredths of an inch,
    ''' and CInt rounds them to 20 and 40.
    ''' </summary>
    Private Function CreatePrintDocument() As TablePrintDocument
        Dim PC As PrintColumns
        Dim DocumentName As String
        Dim Caption As String
        Dim PD As TablePrintDocument

        PC = New PrintColumns
        PC.Clear()
        PC.Add(New PrintColumn("Text"))
        PC.Add(New PrintColumn("LineNo"))
        PC.Add(New PrintColumn("Codes"))
        PC.Add(New PrintColumn("Categories"))
        DocumentName = System.IO.Path.GetFileNameWithoutExtension(Me.ProjectPath)
        Caption = Me.SelectionLabel.Text
        PD = New TablePrintDocument(DocumentName, Caption, Me.CodeLinesDS.Tables(0), ResultDGV, PC, 1.0F)
        PD.DefaultPageSettings.Landscape = True
        PD.DefaultPageSettings.Margins.Top = CInt(19.85)
        PD.DefaultPageSettings.Margins.Bottom = CInt(19.85)
        PD.DefaultPageSettings.Margins.Left = CInt(39.7)
        PD.DefaultPageSettings.Margins.Right = CInt(39.7)
        Return PD
    End Function

End Class
