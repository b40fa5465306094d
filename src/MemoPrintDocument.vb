''' <summary>
''' Prints each memo's name under a rule, followed by its text, flowing across pages.
''' CurrentMemoIndex and CurrentMemoCharPos mark where the next page resumes.
''' </summary>
Public Class MemoPrintDocument
  Inherits System.Drawing.Printing.PrintDocument

  Private ProjectName As String
  Private Title As String
  Private Memolist As MemoList
  Private CurrentMemoIndex As Integer
  Private CurrentMemoCharPos As Integer
  Private myPrintPage As Integer

  Public Sub New(ByVal pname As String, ByVal title As String, ByVal memos As MemoList)
    ProjectName = pname
    Me.Title = title
    Me.Memolist = memos

    Me.PrinterSettings.MinimumPage = 1
    Me.PrinterSettings.MaximumPage = 200
  End Sub

  Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)

    CurrentMemoIndex = 0

    CurrentMemoCharPos = 0

    myPrintPage = 0

  End Sub

  Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

    Dim g As System.Drawing.Graphics = e.Graphics

    Dim PrintLinesPerPage As Integer = 0
    Dim PrintLineNo As Integer = 0
    Dim font As Font
    Dim HeaderWidth As Single

    Dim TopYpos As Single
    Dim TextStartYpos As Single = 0.0!

    Dim PrintRectangle As RectangleF

    HeaderWidth = e.MarginBounds.Left
    TopYpos = e.MarginBounds.Top

    font = New Font("Arial", 10, GraphicsUnit.Point)

    Dim SingleUseBrush As New SolidBrush(Color.Black)
    Dim boldfont As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point)

    ' The quotient is floored, so a partial line is never started. Example: 900 / 15.3 = 58.8
    ' gives 58.
    PrintLinesPerPage = Math.Floor((e.MarginBounds.Height) / font.GetHeight(g))

    TextStartYpos = TopYpos
    PrintLineNo = 0
    myPrintPage = myPrintPage + 1
    ' A page before FromPage is laid out with nothing drawn, and the next page follows on the same
    ' sheet, so the first page printed is FromPage.
    Dim Skip As Boolean = Me.PrinterSettings.PrintRange = Printing.PrintRange.SomePages AndAlso myPrintPage < Me.PrinterSettings.FromPage
    If Skip Then g.SetClip(RectangleF.Empty)

    PrintRectangle = New RectangleF(HeaderWidth, TopYpos, e.MarginBounds.Width, e.MarginBounds.Height)

    Dim pendown As New Pen(Color.Black)

    g.DrawString(Me.Title, boldfont, SingleUseBrush, HeaderWidth, TextStartYpos)
    PrintLineNo = 2

    Dim sizeRect As SizeF

    Dim StrCharsFitted As Integer
    Dim TextLeft As String

    Dim strLinesFilled As Integer
    Dim LineLimitFormat As New StringFormat
    ' Only whole lines count as fitted and are drawn, so a line cut at the foot of the page is
    ' printed on the next one.
    LineLimitFormat.FormatFlags = StringFormatFlags.LineLimit


    For index As Integer = Me.CurrentMemoIndex To Me.Memolist.Count - 1
      Dim memo As Memo = Me.Memolist(index)
      ' This is the part of the current memo not yet printed, or the whole text for a memo not yet
      ' started.
      TextLeft = Me.Memolist(index).Text.Substring(Me.CurrentMemoCharPos, Me.Memolist(index).Text.Length - Me.CurrentMemoCharPos)
      ' The name and rule print only where a memo starts, not on its continuation pages.
      If Me.CurrentMemoCharPos = 0 Then
        TextStartYpos = TopYpos + PrintLineNo * font.GetHeight(g)
        g.DrawString(memo.Name, boldfont, SingleUseBrush, HeaderWidth, TextStartYpos)
        g.DrawLine(pendown, HeaderWidth, TextStartYpos + font.GetHeight(g), HeaderWidth + e.MarginBounds.Width, TextStartYpos + font.GetHeight(g))

        PrintLineNo = PrintLineNo + 2
      End If
      TextStartYpos = TopYpos + PrintLineNo * font.GetHeight(g)

      sizeRect = New SizeF(e.MarginBounds.Width, (PrintLinesPerPage - PrintLineNo) * font.GetHeight(g))

      PrintRectangle.Height = (PrintLinesPerPage - PrintLineNo) * font.GetHeight(g)

      Dim myLocation As PointF = New PointF(HeaderWidth, TextStartYpos)

      PrintRectangle.Location = myLocation

      ' StrCharsFitted receives the number of characters that fit, and the last argument receives
      ' the number of lines filled.
      g.MeasureString(TextLeft, font, sizeRect, LineLimitFormat, StrCharsFitted, strLinesFilled)

      If StrCharsFitted < TextLeft.Length Then
        ' A cut between two letters moves back to just after the last space. Example: "the cat"
        ' with six characters fitting prints "the " and resumes at "cat". With no space before the
        ' cut, the word is split.
        If StrCharsFitted > 0 AndAlso Char.IsLetter(TextLeft, StrCharsFitted - 1) AndAlso Char.IsLetter(TextLeft, StrCharsFitted) Then
          For backup As Integer = StrCharsFitted - 1 To 0 Step -1
            If TextLeft.Substring(backup, 1) = Chr(32) Then
              StrCharsFitted = backup + 1
              Exit For
            End If
          Next
        End If
        Me.CurrentMemoCharPos += StrCharsFitted
        TextLeft = TextLeft.Substring(0, StrCharsFitted)
      Else
        ' the entire memo is printed.
        Me.CurrentMemoCharPos = 0
      End If

      ' One blank line separates this memo from the next.
      PrintLineNo += strLinesFilled + 1

      e.Graphics.DrawString(TextLeft, font, SingleUseBrush, PrintRectangle, LineLimitFormat)


      ' A memo left unfinished ends the page, as does one with no room left to start on it. With a
      ' page range, printing stops after ToPage.
      If Me.CurrentMemoCharPos > 0 OrElse (StrCharsFitted = 0 AndAlso memo.Text.Length > 0) Then

        If Me.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
          e.HasMorePages = myPrintPage < Me.PrinterSettings.ToPage
        Else
          e.HasMorePages = True
        End If

        SingleUseBrush.Dispose()
        pendown.Dispose()
        If Skip Then
          g.ResetClip()
          OnPrintPage(e)
        End If
        Exit Sub
      Else
        ' The memo is done, so the next one continues on this page.
        Me.CurrentMemoIndex += 1
      End If

    Next
    e.HasMorePages = False

    SingleUseBrush.Dispose()
    pendown.Dispose()
  End Sub
End Class
