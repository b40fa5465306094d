Imports System.Drawing.Printing

Public Class PrintTests

    ''' <summary>Lays the document out as a preview does and counts its pages.</summary>
    Private Shared Function Pages(ByVal Document As PrintDocument) As Integer
        ' Printing through a PreviewPrintController draws every page into an in-memory image
        ' rather than sending it to a printer, so the length of the page info array is the number
        ' of pages the document produces with its current settings.
        Dim Controller As New PreviewPrintController
        Document.PrintController = Controller
        Document.Print()
        Return Controller.GetPreviewPageInfo().Length
    End Function

    ''' <summary>The picture of one page that a preview draws, as PNG.</summary>
    Private Shared Function Picture(ByVal Document As PrintDocument, ByVal Page As Integer) As Byte()
        ' Each call prints afresh, like Pages, so the image reflects the document's settings at
        ' the moment of the call; PNG bytes let two renderings be compared exactly.
        Dim Controller As New PreviewPrintController
        Document.PrintController = Controller
        Document.Print()
        Using Stream As New MemoryStream
            Controller.GetPreviewPageInfo()(Page).Image.Save(Stream, Imaging.ImageFormat.Png)
            Return Stream.ToArray()
        End Using
    End Function

    ''' <summary>The opened project with a second document "Long" of 150 lines, some coded and with a memo, shown.</summary>
    Private Shared Function Long150(ByVal Project As Opened) As MainForm
        Dim Path As String = Project.Path
        DB.NewDocument(Path, "Long", "long.txt", "A long talk")
        Dim Id As Integer = DB.GetDocumentIdByName(Path, "Long")
        Dim Lines As New ArrayList
        ' 150 lines are enough for the table preview to need at least three pages, as the preview
        ' test expects.
        For i As Integer = 1 To 150
            Lines.Add("Line number " & i & " of the long talk")
        Next
        ' The bulk insert takes a progress window; it is disposed as soon as the lines are
        ' written.
        Using Progress As New ProgressBarForm
            DB.NewDocumentLines(Path, Id, Lines, Progress)
        End Using
        Dim First As Integer = DB.GetDocLineIdByDocIdAndLineNo(Path, Id, 1)
        DB.NewCode(Path, "Talk")
        ' The code "Talk" in the category "Speech" gives the code list, category list and both
        ' searches one entry each to show and select.
        DB.AddcodeToDocLine(Path, First, DB.GetCodeIdByName(Path, "Talk"))
        DB.NewCategory(Path, "Speech")
        DB.AddCodeToCategory(Path, DB.GetCodeIdByName(Path, "Talk"), DB.GetCategoryIdByName(Path, "Speech"))
        ' The memo repeats one sentence 600 times, long enough to fill more than one printed page.
        DB.AddCommentToDocLine(Path, First, DB.NewComment(Path, "Long memo", String.Join(" ", Enumerable.Repeat("A memo that goes on and on.", 600))))
        Dim Main As MainForm = Project.Main
        ' Reopening the project makes the main window reload it so "Long" appears in the document
        ' combo box; selecting it there makes it the current document.
        Projects.Run(Main, "OpenProject", Path)
        Main.DocumentToolStripComboBox.ComboBox.SelectedIndex = Main.DocumentToolStripComboBox.Items.IndexOf("Long")
        Return Main
    End Function

    ''' <summary>Answers the print choice dialog with this radio button.</summary>
    Private Shared Sub Choose(ByVal Radio As String)
        ' The answer is queued before the dialog opens: Modal.Answer polls for it from inside the
        ' modal loop that the button click starts.
        Modal.Answer(Function(f) TypeOf f Is PrintDocumentDialog,
                     Sub(f)
                         ' The radio button is found by its control name, searching nested
                         ' containers too.
                         CType(f.Controls.Find(Radio, True)(0), RadioButton).Checked = True
                         CType(f, PrintDocumentDialog).OK_Button.PerformClick()
                     End Sub)
    End Sub

    Private Shared Function Preview(ByVal Main As MainForm, ByVal Radio As String) As PrintDocument
        ' Both answers must be queued before the click, because the choice dialog and then the
        ' preview dialog each keep PerformClick from returning until they close; the preview is
        ' closed at once and its Document is read afterwards.
        Choose(Radio)
        Modal.Answer(Function(f) TypeOf f Is PrintPreviewDialog, Sub(f) f.Close())
        Main.PrintPreviewToolStripButton.PerformClick()
        Return Main.PrintPreviewDialog1.Document
    End Function

    <Fact>
    Public Sub PrintSettingsMarginsServeLaterPreviews()
        Using Project As New Opened
            Dim Main As MainForm = Long150(Project)
            ' The print settings window is recognised by holding a control named textbox_left.
            Modal.Answer(Function(f) f.Controls.Find("textbox_left", True).Length > 0,
                         Sub(f)
                             f.Controls.Find("textbox_left", True)(0).Text = "40"
                             Modal.FindButton(f, "OK").PerformClick()
                         End Sub)
            Main.PrintSettingsToolStripMenuItem.PerformClick()
            Dim Document As PrintDocument = Preview(Main, "DocumentRadioButton")
            ' The margin is checked on a later preview, showing the settings outlive the settings
            ' window; a small band is accepted rather than one value.
            Assert.InRange(Document.DefaultPageSettings.Margins.Left, 155, 159)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewShowsTheDocumentTheMemosOrTheDescription()
        Using Project As New Opened
            Dim Main As MainForm = Long150(Project)
            Dim Document As PrintDocument = Preview(Main, "DocumentRadioButton")
            Assert.IsType(Of TablePrintDocument)(Document)
            ' The 150-line table needs at least three pages.
            Assert.True(Pages(Document) >= 3)
            Assert.IsType(Of MemoPrintDocument)(Preview(Main, "MemosRadioButton"))
            Assert.IsType(Of SingleTextPrintDocument)(Preview(Main, "DescriptionRadioButton"))
            ' The description is only "A long talk", so it fits on a single page.
            Assert.Equal(1, Pages(Main.PrintPreviewDialog1.Document))
        End Using
    End Sub

    <Fact>
    Public Sub PrintDocumentDialogWantsAColumn()
        Using Dialog As New PrintDocumentDialog
            Dim Message As String = Nothing
            ' The dialog is shown modelessly here, so clicking OK runs directly and the message
            ' box it raises is answered by the queued handler.
            Dialog.Show()
            ' Excluding the dialog itself leaves only the message box it raises to match this
            ' title.
            Modal.Answer(Function(f) f.Text = "Print Document" AndAlso Not TypeOf f Is PrintDocumentDialog,
                         Sub(f)
                             Message = Modal.AllText(f)
                             Modal.FindButton(f, "OK").PerformClick()
                         End Sub)
            Dialog.OK_Button.PerformClick()
            Assert.Contains("You have not selected any column to print.", Message)
            ' With no column chosen the dialog stays open instead of closing.
            Assert.True(Dialog.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PrintOffersTheSelectionAndMakesPrintedPages()
        Using Project As New Opened
            Dim Main As MainForm = Long150(Project)
            Dim Folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
            ' Counting the files first tells a new file apart from ones left there by earlier
            ' runs.
            Dim Before As Integer = If(Directory.Exists(Folder), Directory.GetFiles(Folder, "*.pdf").Length, 0)
            ' Selecting two rows makes the print dialog offer the Selection range, which is
            ' checked below.
            Projects.SelectRows(Main, 0, 1)
            Choose("DocumentRadioButton")
            Dim SelectionOffered As Boolean
            Modal.Answer(Function(f) f.Controls.OfType(Of GroupBox).Any(Function(g) g.Text = "Print range"),
                         Sub(f)
                             Dim Groups = f.Controls.OfType(Of GroupBox)()
                             ' The text carries "&" as the accelerator mark, so it is compared
                             ' with it.
                             SelectionOffered = Groups.SelectMany(Function(g) g.Controls.OfType(Of RadioButton)).Any(Function(r) r.Text = "&Selection" AndAlso r.Enabled)
                             Dim Printers As ComboBox = Groups.SelectMany(Function(g) g.Controls.OfType(Of ComboBox)).First()
                             Printers.SelectedIndex = Printers.Items.IndexOf("PDF")
                             Modal.FindButton(f, "OK").PerformClick()
                         End Sub)
            Main.PrintToolStripButton.PerformClick()
            Assert.True(SelectionOffered)
            Dim Printed As String = ""
            ' Waits up to 60 times half a second for a new file whose content already holds the
            ' end-of-file marker, since the newest file may still be being written.
            For Wait As Integer = 1 To 60
                If Directory.Exists(Folder) AndAlso Directory.GetFiles(Folder, "*.pdf").Length > Before Then
                    Printed = File.ReadAllText(Directory.GetFiles(Folder, "*.pdf").OrderBy(Function(f) File.GetLastWriteTime(f)).Last(), Text.Encoding.GetEncoding(28591))
                    If Printed.Contains("%%EOF") Then Exit For
                End If
                Threading.Thread.Sleep(500)
            Next
            ' Every page the preview draws is a printed page, as a picture.
            Assert.Equal(Pages(Main.PrintDialog1.Document), Text.RegularExpressions.Regex.Matches(Printed, "/Type\s*/Page[^s]").Count)
            Assert.Contains("/Image", Printed)
        End Using
    End Sub

    <Fact>
    Public Sub TheListsAndSearchesPreviewTheirTables()
        Using Project As New Opened
            Dim Main As MainForm = Long150(Project)
            Dim Previewed As New List(Of Integer)
            ' Runs the optional pick first so the window has a selection, queues the handler that
            ' records the preview's page count and closes it, and then clicks the window's own
            ' toolbar preview button.
            Dim PreviewIn = Sub(Window As Form, Pick As Action)
                                If Pick IsNot Nothing Then Pick()
                                Modal.Answer(Function(f) TypeOf f Is PrintPreviewDialog,
                                             Sub(f)
                                                 Previewed.Add(Pages(CType(f, PrintPreviewDialog).Document))
                                                 f.Close()
                                             End Sub)
                                CType(Window.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("PrintPreviewToolStripButton").PerformClick()
                            End Sub
            Main.CodeListToolStripMenuItem.PerformClick()
            ' The code list opens without blocking and is kept in a main-window field, so it is
            ' fetched by reflection and disposed here.
            Using List As CodeListForm = CType(Projects.Field(Main, "CodeListForm"), CodeListForm)
                PreviewIn(List, Nothing)
            End Using
            ' The other three windows block their menu click: each tuple gives the menu item, how
            ' to recognise the window and what to select in it, and the handler closes the window
            ' after its preview so the click returns.
            For Each Search As Tuple(Of ToolStripMenuItem, Func(Of Form, Boolean), Action(Of Form)) In {
                    Tuple.Create(Main.CategoryListToolStripMenuItem, CType(Function(f) TypeOf f Is CategoryListForm, Func(Of Form, Boolean)), CType(Nothing, Action(Of Form))),
                    Tuple.Create(Main.SearchByCodeToolStripMenuItem, CType(Function(f) TypeOf f Is SearchByCodeForm, Func(Of Form, Boolean)), CType(Sub(f) CType(f, SearchByCodeForm).CodesListBox.SelectedIndex = 0, Action(Of Form))),
                    Tuple.Create(Main.SearchByCategoryToolStripMenuItem, CType(Function(f) TypeOf f Is SeachByCategoryForm, Func(Of Form, Boolean)), CType(Sub(f) CType(f, SeachByCategoryForm).CategoriesListBox.SelectedIndex = 0, Action(Of Form)))}
                Modal.Answer(Search.Item2, Sub(f)
                                               ' The pick is wrapped in a closure so it receives
                                               ' the form that was found.
                                               PreviewIn(f, If(Search.Item3 Is Nothing, Nothing, Sub() Search.Item3.Invoke(f)))
                                               f.Close()
                                           End Sub)
                Search.Item1.PerformClick()
            Next
            ' Four previews, the code list and the three other windows, each of one page.
            Assert.Equal({1, 1, 1, 1}, Previewed)
        End Using
    End Sub

    <Fact>
    Public Sub LinesPerPageFollowTheLineSpacing()
        Using Project As New Opened
            Dim Main As MainForm = Long150(Project)
            Dim Lines As DataTable = Main.CurrentProject.CurrentDocument.Lines
            Dim Columns As New PrintColumns
            Columns.Add(New PrintColumn("Text"))
            ' Both documents use the same lines and the one column "Text", differing only in the
            ' line spacing passed last.
            Dim SinglePages As Integer = Pages(New TablePrintDocument("P", "T", Lines, Projects.Grid(Main), Columns, 1.0!))
            Dim DoublePages As Integer = Pages(New TablePrintDocument("P", "T", Lines, Projects.Grid(Main), Columns, 2.0!))
            ' Doubling the spacing halves the lines per page, so the page count about doubles; one
            ' page either way allows for a partly filled last page.
            Assert.InRange(DoublePages, 2 * SinglePages - 1, 2 * SinglePages + 1)
        End Using
    End Sub

    <Fact>
    Public Sub APageRangeOrTheSelectionPrintsOnlyThosePages()
        Using Project As New Opened
            Dim Main As MainForm = Long150(Project)
            Dim Columns As New PrintColumns
            Columns.Add(New PrintColumn("Text"))
            Dim Document As New TablePrintDocument("P", "T", Main.CurrentProject.CurrentDocument.Lines, Projects.Grid(Main), Columns)
            ' AllPages is measured with the default range, before any page range is set.
            Dim AllPages As Integer = Pages(Document)
            ' Index 1 is the second page of the full print.
            Dim Page2 As Byte() = Picture(Document, 1)
            Document.PrinterSettings.PrintRange = PrintRange.SomePages
            Document.PrinterSettings.FromPage = 1
            Document.PrinterSettings.ToPage = 2
            Assert.Equal(2, Pages(Document))
            Document.PrinterSettings.FromPage = 2
            Document.PrinterSettings.ToPage = 2
            ' Printing only page 2 makes it the first image, and it must match the second page of
            ' the full print byte for byte.
            Assert.Equal(Page2, Picture(Document, 0))
            Assert.Equal(1, Pages(Document))
            Document.PrinterSettings.FromPage = 1
            ' A To page past the end is no error: printing stops after the last page.
            Document.PrinterSettings.ToPage = AllPages + 3
            Assert.Equal(AllPages, Pages(Document))
            Projects.SelectRows(Main, 0, 1, 149)
            Document.PrinterSettings.PrintRange = PrintRange.Selection
            ' With the Selection range only the three selected rows are printed, and they fit on
            ' one page.
            Assert.Equal(1, Pages(Document))
            ' Memos and a description also start at the From page.
            Dim LongText As String = String.Join(" ", Enumerable.Repeat("A memo that goes on and on.", 600))
            Dim Memos As New MemoList
            Memos.Add(New Memo(1, "Long memo", LongText))
            For Each Other As PrintDocument In {New MemoPrintDocument("P", "M", Memos), New SingleTextPrintDocument("P", "D", LongText)}
                Page2 = Picture(Other, 1)
                Other.PrinterSettings.PrintRange = PrintRange.SomePages
                Other.PrinterSettings.FromPage = 2
                Other.PrinterSettings.ToPage = 2
                Assert.Equal(1, Pages(Other))
                Assert.Equal(Page2, Picture(Other, 0))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AMemoLongerThanAPageRunsOntoTheNext()
        Dim Memos As New MemoList
        Memos.Add(New Memo(1, "Long memo", String.Join(" ", Enumerable.Repeat("A memo that goes on and on.", 600))))
        Memos.Add(New Memo(2, "Short memo", "Short."))
        ' 600 sentences overflow a page, so the long memo with the short one needs at least two
        ' pages; the short memo alone needs one.
        Assert.True(Pages(New MemoPrintDocument("P", "Memos", Memos)) >= 2)
        Memos.RemoveAt(0)
        Assert.Equal(1, Pages(New MemoPrintDocument("P", "Memos", Memos)))
        ' A memo that finds the page full starts on the next one.
        Memos.Insert(0, New Memo(3, "Lines", String.Join(vbCrLf, Enumerable.Repeat("x", 60))))
        ' Sixty lines of "x" leave too little room on the first page for the short memo after
        ' them, which gives exactly two pages.
        Assert.Equal(2, Pages(New MemoPrintDocument("P", "Memos", Memos)))
    End Sub

End Class
