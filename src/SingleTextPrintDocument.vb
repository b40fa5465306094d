' Prints one block of text over as many pages as it needs, with a project, date and page-number
' line on every page and a title on page 1. TextCharPos, reset by OnBeginPrint, marks where the
' next page resumes. Each OnPrintPage measures how much of the rest fits below the headings and
' moves a cut that falls inside a word back to the word's start. It then draws that part and
' advances the position.
Option Strict On
Imports System.Drawing.Printing

Public Class SingleTextPrintDocument
  Inherits PrintDocument

  Public ProjectName As String
  Public Title As String
  Public TextToPrint As String

  ''' <summary>
  ''' Offset in TextToPrint where the next page starts; it returns to 0 once the whole text has been
  ''' drawn.
  ''' </summary>
  Private TextCharPos As Integer
  Private PrintPageNo As Integer
  Private TextStartYpos As Single
  ''' <summary>
  ''' Fixed at construction, so all pages show the same date.
  ''' </summary>
  Dim datenow As DateTime = Now

  Public Sub New(ByVal pname As String, ByVal title As String, ByVal text As String)
    ProjectName = pname
    Me.Title = title
    Me.TextToPrint = text

    Me.PrinterSettings.MinimumPage = 1
    Me.PrinterSettings.MaximumPage = 200
  End Sub

  Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
    PrintPageNo = 0
    TextCharPos = 0
  End Sub

  Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
    Dim g As Graphics = e.Graphics

    Dim PrintLinesPerPage As Integer = 0
    Dim PrintLineNo As Integer = 0
    Dim HeaderWidth As Single

    Dim TopYpos As Single
    Dim TextYpos As Single = 0.0!
    Dim PrintRectangle As RectangleF
    Dim sizeRect As SizeF

    Dim font As Font

    Dim StrCharsFitted As Integer
    Dim TextLeft As String
    Dim strLinesFilled As Integer

    HeaderWidth = e.MarginBounds.Left
    TopYpos = e.MarginBounds.Top

    font = New Font("Arial", 10, GraphicsUnit.Point)

    Dim SingleUseBrush As New SolidBrush(Color.Black)
    Dim boldfont1 As New Font("Arial", 12, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)

    Dim format1 As New System.Drawing.StringFormat

    PrintLineNo = 0
    PrintPageNo += 1
    ' A page before FromPage is laid out with nothing drawn, and the next page follows on the same
    ' sheet, so the first page printed is FromPage.
    Dim Skip As Boolean = Me.PrinterSettings.PrintRange = Printing.PrintRange.SomePages AndAlso PrintPageNo < Me.PrinterSettings.FromPage
    If Skip Then g.SetClip(RectangleF.Empty)
    TextYpos = TopYpos

    Dim HeadingFont As New System.Drawing.Font(font, System.Drawing.FontStyle.Italic)
    Dim AlignRightFormat As New StringFormat
    AlignRightFormat.Alignment = StringAlignment.Far
    g.DrawString(Topline, HeadingFont, SingleUseBrush, e.MarginBounds.Right, TextYpos, AlignRightFormat)

    TextStartYpos = TopYpos + 3 * HeadingFont.GetHeight(g)

    ' Only page 1 has the title, which takes its own line plus two blank ones.
    If PrintPageNo = 1 Then
      TextYpos = TextStartYpos
      g.DrawString(Title, boldfont1, SingleUseBrush, HeaderWidth, TextYpos)

      TextStartYpos += 3 * boldfont1.GetHeight(g)

    End If

    ' Counts whole lines that fit under the headings; the text area is made this many lines high.
    PrintLinesPerPage = CInt(Math.Floor((e.MarginBounds.Height - (TextStartYpos - TopYpos)) / font.GetHeight(g)))

    PrintRectangle = New RectangleF(HeaderWidth, TextStartYpos, e.MarginBounds.Width, e.MarginBounds.Height - (TextStartYpos - TopYpos))


    TextLeft = Me.TextToPrint.Substring(TextCharPos, Me.TextToPrint.Length - TextCharPos)

    TextYpos = TextStartYpos + PrintLineNo * font.GetHeight(g)
    sizeRect = New SizeF(e.MarginBounds.Width, (PrintLinesPerPage - PrintLineNo) * font.GetHeight(g))

    PrintRectangle.Height = (PrintLinesPerPage - PrintLineNo) * font.GetHeight(g)
    Dim myLocation As PointF = New PointF(HeaderWidth, TextYpos)
    PrintRectangle.Location = myLocation

    ' Reports how many characters and lines of the remaining text fit in the area.
    g.MeasureString(TextLeft, font, sizeRect, format1, StrCharsFitted, strLinesFilled)

    If StrCharsFitted < TextLeft.Length Then
      ' When the cut splits a word, it moves back to just after the last space, so the word starts
      ' the next page. Example: 120 fitted, with letters on both sides and the last space at 112,
      ' gives 113; with no space the cut stays.
      If Char.IsLetter(TextLeft, StrCharsFitted - 1) AndAlso Char.IsLetter(TextLeft, StrCharsFitted) Then
        For backup As Integer = StrCharsFitted - 1 To 0 Step -1
          If TextLeft.Substring(backup, 1) = Chr(32) Then
            StrCharsFitted = backup + 1
            Exit For
          End If
        Next
      End If

      TextCharPos += StrCharsFitted
      TextLeft = TextLeft.Substring(0, StrCharsFitted)
    Else
      ' All the rest fitted, so the position resets and no page follows.
      TextCharPos = 0
    End If
    PrintLineNo += strLinesFilled + 1


    e.Graphics.DrawString(TextLeft, font, SingleUseBrush, PrintRectangle)


    If TextCharPos > 0 Then

      If Me.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
        ' With a range, pages stop after ToPage even if text remains.
        e.HasMorePages = PrintPageNo < Me.PrinterSettings.ToPage
      Else
        e.HasMorePages = True
      End If

      SingleUseBrush.Dispose()
      If Skip Then
        g.ResetClip()
        OnPrintPage(e)
      End If
      Return
    End If
    e.HasMorePages = False
    SingleUseBrush.Dispose()

  End Sub
  Private Function Topline() As String
    ' Reads PrintPageNo after OnPrintPage has advanced it, so it shows the current page.
    Return "Project: " & ProjectName & "  --  " & datenow.ToLongDateString & "  --  " & CStr(PrintPageNo)
  End Function
End Class
