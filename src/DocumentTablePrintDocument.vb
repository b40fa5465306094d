' Prints the rows of a DataTable as a table of columns under a heading that names the project's
' current document. OnBeginPrint resets the row cursor and the page counter. OnPrintPage advances
' both across calls, so each page resumes at the first row not yet printed. Each page sizes and
' places the columns, then draws the headings, a rule and as many rows as fit. Page ranges and
' grid selections decide which rows are drawn and when printing stops.
Option Strict On
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Data

Public Class DocumentTablePrintDocument
  Inherits PrintDocument

  ''' <summary>
  ''' Index of the next row to print; it carries over between pages and ends at the row count once
  ''' all rows are done.
  ''' </summary>
  Private PrintLine As Integer
  ''' <summary>
  ''' Pages laid out so far, including pages before FromPage whose rows are consumed without
  ''' drawing.
  ''' </summary>
  Private PrintPageNo As Integer
  ''' <summary>
  ''' The constructor replaces this with the caller's list, so the caller's PrintColumn objects get
  ''' their Width and Pos rewritten on every page.
  ''' </summary>
  Private PrintColumns As New PrintColumns
  Private CurrentProject As Project

  Private DataTable As DataTable
  Private DataGrid As DataGrid

  Public Sub New(ByVal p As Project, ByVal dt As DataTable, ByVal dg As DataGrid, ByVal pc As PrintColumns)
    CurrentProject = p
    Me.DataTable = dt
    Me.DataGrid = dg
    Me.PrintColumns = pc

    Me.PrinterSettings.MinimumPage = 1
    Me.PrinterSettings.MaximumPage = 200
  End Sub

  Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
    ' Resetting here lets a second Print call on the same document start again at the first row
    ' and page 1.
    PrintLine = 0
    PrintPageNo = 0
  End Sub

  Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
    Dim g As Graphics = e.Graphics

    Dim PrintLineNo As Integer = 0

    Dim font As Font

    Dim HeaderWidth As Single

    Dim TopYpos As Single
    Dim TextStartYpos As Single = 0.0!


    Dim LinesPerPage As Single = 0.0!

    HeaderWidth = e.MarginBounds.Left
    TopYpos = e.MarginBounds.Top

    font = New Font("Arial", 10, GraphicsUnit.Point)

    Dim SingleUseBrush As New SolidBrush(Color.Black)
    Dim boldfont As New Font(font, FontStyle.Bold)


    ' Widths are measured from the whole table on every page, so all pages share one layout.
    CheckDocumentColumnWidths(e.Graphics, boldfont, font, Me.DataTable, Me.PrintColumns)

    ' The gap between columns is the width of one narrow character in the body font.
    Dim gapbetweencolumns As Single = g.MeasureString("i", font).Width

    ' At least one column is needed; column 0 starts at the left margin and each later one follows
    ' after the previous width plus the gap.
    Me.PrintColumns(0).Pos = HeaderWidth
    For i As Integer = 1 To Me.PrintColumns.Count - 1
      Me.PrintColumns(i).Pos = Me.PrintColumns(i - 1).Pos + Me.PrintColumns(i - 1).Width + gapbetweencolumns
    Next


    LinesPerPage = e.MarginBounds.Height / font.GetHeight(g)

    Dim fromPageNo As Integer


    ' With a range whose start lies ahead, the loop below lays out the earlier pages in this same
    ' call. Example: FromPage 3 on the first call gives fromPageNo 2, so pages 1 and 2 consume
    ' rows and page 3 draws them.
    If Me.PrinterSettings.PrintRange = PrintRange.SomePages AndAlso (PrintPageNo + 1) < Me.PrinterSettings.FromPage Then
      fromPageNo = Me.PrinterSettings.FromPage - 1
    Else
      fromPageNo = PrintPageNo
    End If

    For PageNo As Integer = PrintPageNo To fromPageNo

      TextStartYpos = TopYpos

      PrintLineNo = 0

      PrintPageNo = PrintPageNo + 1

      '---------------------------- Document Table --------------------------------------------
      Dim str As String = "Document: " & Me.CurrentProject.CurrentDocument.Name

        g.DrawString(str, boldfont, SingleUseBrush, HeaderWidth, TextStartYpos)


        PrintLineNo = 2

        TextStartYpos = TopYpos + PrintLineNo * font.GetHeight(g)

        Dim pc As PrintColumn
        For i As Integer = 0 To Me.PrintColumns.Count - 1
          pc = Me.PrintColumns(i)
          g.DrawString(pc.Heading, boldfont, SingleUseBrush, pc.Pos, TextStartYpos)

        Next

        pc = Me.PrintColumns(Me.PrintColumns.Count - 1)

        g.DrawLine(New Pen(Color.Black), HeaderWidth, TextStartYpos + font.GetHeight(g), pc.Pos + pc.Width, TextStartYpos + font.GetHeight(g))

        PrintLineNo = PrintLineNo + 2

        Dim AlignRightFormat As New StringFormat
        AlignRightFormat.Alignment = System.Drawing.StringAlignment.Far

        While PrintLineNo < LinesPerPage AndAlso PrintLine <= Me.CurrentProject.CurrentDocument.NumberOfRows - 1


          ' In selection mode an unselected row is passed over by scanning forward to the next
          ' selected one. If none is found, the For leaves PrintLine at the row count and the page
          ' ends.
          If Me.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.Selection AndAlso _
             Not Me.DataGrid.IsSelected(PrintLine) Then
            For PrintLine = PrintLine + 1 To Me.CurrentProject.CurrentDocument.NumberOfRows - 1
              If Me.DataGrid.IsSelected(PrintLine) Then
                Exit For
              End If
            Next
            If Me.PrintLine = Me.CurrentProject.CurrentDocument.NumberOfRows Then
              Exit While
            End If
          End If


          TextStartYpos = TopYpos + PrintLineNo * font.GetHeight(g)

          ' Rows on pages before FromPage are still counted and consumed, but their cells are not
          ' drawn.
          If Me.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages Or _
               Me.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.Selection Or _
             (Me.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages AndAlso PrintPageNo >= Me.PrinterSettings.FromPage) Then

            For track As Integer = 0 To Me.PrintColumns.Count - 1

              pc = Me.PrintColumns(track)
              If pc.Align = PrintColumn.Alignment.Right Then

                ' With far alignment the point is the column's right edge, so right-aligned values
                ' end flush with it.
                g.DrawString(Convert.ToString(Me.DataTable.Rows(Me.PrintLine).Item(pc.Name)), font, SingleUseBrush, pc.Pos + pc.Width, TextStartYpos, AlignRightFormat)
              Else
                g.DrawString(Convert.ToString(Me.DataTable.Rows(Me.PrintLine).Item(pc.Name)), font, SingleUseBrush, pc.Pos, TextStartYpos, New StringFormat)
              End If

            Next
          End If

          PrintLineNo = PrintLineNo + 1


          PrintLine += 1

        End While

      Next

    ' A page range ends at ToPage or at the last row, whichever comes first.
    If Me.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
      e.HasMorePages = PrintPageNo + 1 <= Me.PrinterSettings.ToPage AndAlso PrintLine <= (Me.CurrentProject.CurrentDocument.NumberOfRows - 1)
    Else
      e.HasMorePages = PrintLine <= (Me.CurrentProject.CurrentDocument.NumberOfRows - 1)
    End If

    SingleUseBrush.Dispose()

  End Sub

#Region "CheckDocumentColumnWidths"
  ''' <summary>
  ''' Sets each column's Width to the widest of its heading in the heading font and every cell of
  ''' the table in the body font, so no value overruns its column.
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
