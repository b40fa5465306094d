' Prints DataTable rows as paginated columns, with a project, date and page-number line on each
' page and a wrapped title on page 1. A separate helper sends any print document to the printer
' through preview images. TablePrintDocument keeps a row cursor and a page counter across
' PrintPage events. Its OnPrintPage lays out range pages before FromPage with drawing clipped
' away. DrawPage sizes and places the columns, hides those past the right margin and fills the
' page with rows at the chosen line spacing. PrintColumn and PrintColumns describe the columns,
' and LineSpacing pairs a spacing factor with a display name.
Option Strict On
Imports System.Drawing.Printing
Imports System.Data

Public Class TablePrintDocument
  Inherits PrintDocument

  ''' <summary>
  ''' Index of the next table row, shared by skipped and drawn pages, so rows on pages before
  ''' FromPage are consumed.
  ''' </summary>
  Private PrintLine As Integer
  Private PrintPageNo As Integer
  Private PrintColumns As New PrintColumns
  ''' <summary>
  ''' Factor on the line height between rows; 1 gives single spacing.
  ''' </summary>
  Dim Linespacing As Single = 1.0!
  ''' <summary>
  ''' Captured when the document is created, so every page and every reprint shows the same date.
  ''' </summary>
  Dim datenow As DateTime = Now
  ''' <summary>
  ''' Top of the row area; DrawPage moves it down past the top line, the title and the headings.
  ''' </summary>
  Dim TextStartYpos As Single

  Private ProjectName As String
  Private Title As String
  Private DataTable As DataTable
  Private DataGrid As DataGridView

  Public Sub New(ByVal pname As String, ByVal title As String, ByVal dt As DataTable, ByVal dg As DataGridView, ByVal pc As PrintColumns, Optional ByVal Linespacing As Single = 1.0!)
    ProjectName = pname
    Me.Title = title
    Me.DataTable = dt
    Me.DataGrid = dg
    ' The caller's PrintColumn objects get their Width and Pos rewritten on each page.
    Me.PrintColumns = pc
    Me.Linespacing = Linespacing

    Me.PrinterSettings.MinimumPage = 1
    Me.PrinterSettings.MaximumPage = 200
  End Sub

  Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
    ' Resetting here lets a repeated Print start again at the first row and page 1.
    PrintLine = 0
    PrintPageNo = 0
  End Sub


  ''' <summary>
  ''' For a page range, the pages before FromPage are first laid out with nothing drawn, so that
  ''' their rows are consumed and the first page printed is FromPage.
  ''' </summary>
  Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
    ' Drawing for skipped pages goes into an empty clip, and restoring the saved state makes the
    ' following page visible. Example: FromPage 3 on the first call runs pages 1 and 2 unseen,
    ' then draws page 3 on this sheet.
    Dim State As Drawing2D.GraphicsState = e.Graphics.Save()
    e.Graphics.SetClip(RectangleF.Empty)
    While Me.PrinterSettings.PrintRange = PrintRange.SomePages AndAlso PrintPageNo + 1 < Me.PrinterSettings.FromPage AndAlso PrintLine <= Me.DataTable.Rows.Count - 1
      DrawPage(e)
    End While
    e.Graphics.Restore(State)
    DrawPage(e)
  End Sub

  Private Sub DrawPage(ByVal e As PrintPageEventArgs)
    Dim g As Graphics = e.Graphics

    Dim PrintLinesPerPage As Single = 0.0!
    Dim PrintLineNo As Integer
    Dim HeaderWidth As Single
    Dim TopYpos As Single
    Dim RowYpos As Single = 0.0!
    Dim PrintRectangle As RectangleF
    Dim sizeRect As SizeF
    Dim StrCharsFitted As Integer
    Dim strLinesFilled As Integer
    Dim font As Font

    PrintLineNo = 0
    PrintPageNo = PrintPageNo + 1

    HeaderWidth = e.MarginBounds.Left
    TopYpos = e.MarginBounds.Top

    Dim format1 As New StringFormat
    font = New Font("Arial", 10, GraphicsUnit.Point)

    Dim SingleUseBrush As New SolidBrush(Color.Black)
    Dim pendown As New Pen(Color.Black)
    Dim boldfont As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point)
    Dim headingfont As New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)

    ' Widths come from the whole table on every page, so all pages share one layout.
    CheckDocumentColumnWidths(e.Graphics, headingfont, font, Me.DataTable, Me.PrintColumns)

    Dim gapbetweencolumns As Single = g.MeasureString("i", font).Width

    Me.PrintColumns(0).Pos = HeaderWidth

    For i As Integer = 1 To Me.PrintColumns.Count - 1
      ' A column gets Pos -1 when the previous one is hidden or ends, with the gap, at or past the
      ' right margin. A placed column that would cross the margin has its Width cut to end there.
      ' Example: margin edge 750, Pos 700, Width 80 gives Width 50.
      If Me.PrintColumns(i - 1).Pos < 0 OrElse Me.PrintColumns(i - 1).Pos + Me.PrintColumns(i - 1).Width + gapbetweencolumns >= HeaderWidth + e.MarginBounds.Width Then
        Me.PrintColumns(i).Pos = -1
      Else
        Me.PrintColumns(i).Pos = Me.PrintColumns(i - 1).Pos + Me.PrintColumns(i - 1).Width + gapbetweencolumns
        If Me.PrintColumns(i).Pos + Me.PrintColumns(i).Width >= HeaderWidth + e.MarginBounds.Width Then
          Me.PrintColumns(i).Width -= Me.PrintColumns(i).Pos + Me.PrintColumns(i).Width - (HeaderWidth + e.MarginBounds.Width)
        End If
      End If
    Next

    Dim toplinefont As New Font(font, FontStyle.Italic)
    Dim AlignRightFormat As New StringFormat
    AlignRightFormat.Alignment = System.Drawing.StringAlignment.Far

    TextStartYpos = TopYpos
    ' The top line is drawn right-aligned against the right margin.
    g.DrawString(Topline, toplinefont, SingleUseBrush, e.MarginBounds.Right, TextStartYpos, AlignRightFormat)
    TextStartYpos = TopYpos + 3 * toplinefont.GetHeight(g)

    ' Only page 1 carries the title. It is measured in the space below the top line to learn how
    ' many lines it wraps to, and one blank line is left after it.
    If PrintPageNo = 1 Then
      sizeRect = New SizeF(e.MarginBounds.Width, e.MarginBounds.Height - (TextStartYpos - TopYpos))
      PrintRectangle = New RectangleF(HeaderWidth, TextStartYpos, e.MarginBounds.Width, e.MarginBounds.Height - (TextStartYpos - TopYpos))
      g.MeasureString(Me.Title, boldfont, sizeRect, format1, StrCharsFitted, strLinesFilled)
      e.Graphics.DrawString(Me.Title, boldfont, SingleUseBrush, PrintRectangle)
      TextStartYpos += (strLinesFilled + 1) * boldfont.GetHeight(g)
    End If

      Dim ColumnRightFormat As New StringFormat
      ColumnRightFormat.Alignment = System.Drawing.StringAlignment.Far

      RowYpos = TextStartYpos

      Dim lastpc As PrintColumn = Nothing
      For Each pc As PrintColumn In Me.PrintColumns
        ' Only columns with a positive Pos are drawn; lastpc ends as the rightmost placed column,
        ' which sets the length of the rule.
        If pc.Pos > 0 Then
          lastpc = pc
          If pc.Align = PrintColumn.Alignment.Right Then
            g.DrawString(pc.Heading, headingfont, SingleUseBrush, pc.Pos + pc.Width, RowYpos, ColumnRightFormat)
          Else
            g.DrawString(pc.Heading, headingfont, SingleUseBrush, pc.Pos, RowYpos)
          End If
        End If
      Next

      g.DrawLine(pendown, HeaderWidth, RowYpos + font.GetHeight(g), lastpc.Pos + lastpc.Width, RowYpos + font.GetHeight(g))

      ' Rows start two lines below the headings, plus one extra row gap when spacing exceeds 1.
      TextStartYpos += 2 * font.GetHeight(g) + (Linespacing - 1) * font.GetHeight(g)

      If Linespacing = 1.0 Then
        PrintLinesPerPage = CInt(Math.Floor((e.MarginBounds.Height - (TextStartYpos - TopYpos)) / font.GetHeight(g)))
      Else
        ' The last row needs no gap after it, because n rows take n × spacing × h − (spacing − 1)
        ' × h, hence the added term. Example: 600 left, h 15 and spacing 1.5 give (600 + 7.5) /
        ' 22.5 = 27 rows.
        PrintLinesPerPage = CInt(Math.Floor((e.MarginBounds.Height + (Linespacing - 1) * font.GetHeight(g) - (TextStartYpos - TopYpos)) / (Linespacing * font.GetHeight(g))))
      End If

      While PrintLineNo < PrintLinesPerPage AndAlso PrintLine <= Me.DataTable.Rows.Count - 1

        ' In selection mode, the grid row with the same index as the table row decides. Unselected
        ' rows are skipped forward, and if none remains, PrintLine ends at the row count and the
        ' page ends.
        If Me.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.Selection AndAlso _
           Not Me.DataGrid.Rows(PrintLine).Selected Then
          For PrintLine = PrintLine + 1 To Me.DataTable.Rows.Count - 1
            If Me.DataGrid.Rows(PrintLine).Selected Then
              Exit For
            End If
          Next
          If Me.PrintLine = Me.DataTable.Rows.Count Then
            Exit While
          End If
        End If

        RowYpos = TextStartYpos + PrintLineNo * font.GetHeight(g) * Linespacing

        ' Rows on pages before FromPage are consumed without their cells being drawn.
        If Me.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages Or _
           Me.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.Selection Or _
           (Me.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages AndAlso PrintPageNo >= Me.PrinterSettings.FromPage) Then

          For Each pc As PrintColumn In Me.PrintColumns
            ' Left-aligned cells go in a one-line rectangle of the column width, so long text is
            ' cut at the column edge. Right-aligned ones are drawn from the right edge with far
            ' alignment.
            PrintRectangle = New RectangleF(pc.Pos, RowYpos, pc.Width, font.GetHeight(g))
            If pc.Pos > 0 Then
              If pc.Align = PrintColumn.Alignment.Right Then
                g.DrawString(Convert.ToString(Me.DataTable.Rows(Me.PrintLine).Item(pc.Name)), font, SingleUseBrush, pc.Pos + pc.Width, RowYpos, ColumnRightFormat)
              Else
                g.DrawString(Convert.ToString(Me.DataTable.Rows(Me.PrintLine).Item(pc.Name)), font, SingleUseBrush, PrintRectangle)
              End If
            End If
          Next

        End If

        PrintLineNo = PrintLineNo + 1
        PrintLine += 1

      End While

    ' A page range ends at ToPage or at the last row, whichever comes first.
    If Me.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
      e.HasMorePages = PrintPageNo + 1 <= Me.PrinterSettings.ToPage AndAlso PrintLine <= (Me.DataTable.Rows.Count - 1)
    Else
      e.HasMorePages = PrintLine <= (Me.DataTable.Rows.Count - 1)
    End If

    SingleUseBrush.Dispose()
    pendown.Dispose()
  End Sub

  Private Function Topline() As String
    ' Reads PrintPageNo, which DrawPage has already advanced, so it shows the current page number.
    Return "Project: " & ProjectName & "  --  " & datenow.ToLongDateString & "  --  " & CStr(PrintPageNo)
  End Function

#Region "CheckDocumentColumnWidths"
  ''' <summary>
  ''' Sets each column's Width to the widest of its heading in the heading font and every cell value
  ''' in the body font.
  ''' </summary>
  Private Sub CheckDocumentColumnWidths(ByVal g As Graphics, ByVal hp As Font, ByVal p As Font, ByVal table As DataTable, ByVal PrintColumns As PrintColumns)
    Dim PrintColumn As PrintColumn
    Dim dr As DataRow
    Dim pc As PrintColumn
    For Each PrintColumn In PrintColumns
      PrintColumn.Width = g.MeasureString(PrintColumn.Heading, hp).Width
    Next
    For Each dr In table.Rows
      For Each pc In PrintColumns
        pc.Width = Math.Max(pc.Width, g.MeasureString(Convert.ToString(dr.Item(pc.Name)), p).Width)
      Next

    Next

  End Sub
#End Region

End Class

''' <summary>
''' Prints a print document as pictures of the pages it draws for a preview. On a printer page,
''' Mono places text in points while lines and pictures follow the page unit; a preview draws both
''' right. The document itself still decides which pages a range or selection gives.
''' </summary>
Public Class PrintingHelper

  ''' <summary>
  ''' The document runs once under a PreviewPrintController, which records each page as an image;
  ''' the Finally restores its own controller even if Print throws.
  ''' </summary>
  Public Shared Sub Print(ByVal Document As PrintDocument)
    Dim Controller As PrintController = Document.PrintController
    Dim Preview As New PreviewPrintController
    Document.PrintController = Preview
    Try
      Document.Print()
    Finally
      Document.PrintController = Controller
    End Try
    Dim Pages As PreviewPageInfo() = Preview.GetPreviewPageInfo()
    Dim PageIndex As Integer = 0
    Using Printer As New PrintDocument
      Printer.DocumentName = Document.DocumentName
      ' Settings are cloned, so switching the copy to AllPages leaves the document's range
      ' untouched. The images already hold only the pages the document drew, so all of them are
      ' printed.
      Printer.PrinterSettings = CType(Document.PrinterSettings.Clone(), PrinterSettings)
      Printer.PrinterSettings.PrintRange = PrintRange.AllPages
      Printer.DefaultPageSettings = CType(Document.DefaultPageSettings.Clone(), PageSettings)
      AddHandler Printer.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                      ' Each image covers a whole page and is stretched to the
                                      ' page bounds. PageIndex, captured by the handler, walks the
                                      ' images in order, and printing stops after the last one.
                                      e.Graphics.DrawImage(Pages(PageIndex).Image, e.PageBounds)
                                      PageIndex += 1
                                      e.HasMorePages = PageIndex < Pages.Length
                                    End Sub
      Printer.Print()
    End Using
  End Sub

End Class

''' <summary>
''' Pairs a spacing factor with the name shown for it; ToString returns the name, so list controls
''' display it.
''' </summary>
Public Class LineSpacing
  Private _linesp As Single
  Private _name As String

  Public Sub New(ByVal linesp As Single, ByVal name As String)
    _linesp = linesp
    _name = name
  End Sub

  Public ReadOnly Property Spacing() As Single
    Get
      Return _linesp
    End Get
  End Property

  Public ReadOnly Property Name() As String
    Get
      Return _name
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return Name
  End Function
End Class

''' <summary>
''' Describes one printed column. Name is the DataTable column whose values are printed, Heading
''' defaults to Name and Align defaults to Left. The print documents fill in Pos and Width on each
''' page, and TablePrintDocument sets Pos to -1 for a column that does not fit.
''' </summary>
Public Class PrintColumn
  Public Name As String
  Public Heading As String
  Public Pos As Single
  Public Width As Single
  Public Align As PrintColumn.Alignment

  Public Sub New(ByVal Name As String)
    Me.Name = Name
    Heading = Name
    Align = PrintColumn.Alignment.Left
  End Sub

  Public Sub New(ByVal Name As String, ByVal Heading As String)
    Me.Name = Name
    Me.Heading = Heading
    Align = PrintColumn.Alignment.Left
  End Sub

  Public Sub New(ByVal Name As String, ByVal Heading As String, ByVal Align As PrintColumn.Alignment)
    Me.Name = Name
    Me.Heading = Heading
    Me.Align = Align
  End Sub

  Public Enum Alignment As Integer
    Left = 0
    Right = 1
  End Enum
End Class

''' <summary>
''' ArrayList whose typed indexer casts each stored item back to PrintColumn, so callers reach Pos,
''' Width and the other fields directly.
''' </summary>
Public Class PrintColumns
  Inherits ArrayList

  Default Public Shadows Property Item(ByVal index As Integer) As PrintColumn
    Get
      Return CType(MyBase.Item(index), PrintColumn)
    End Get
    Set(ByVal value As PrintColumn)
      MyBase.Item(index) = value
    End Set
  End Property

  Public Overloads Function Add(ByVal value As PrintColumn) As Integer
    Return MyBase.Add(value)
  End Function
End Class
