Option Explicit On
''' <summary>
''' StartPos/EndPos hold line numbers from grid cell 1. StartId/EndId hold DocLineId values from
''' cell 0. Both ranges are inclusive.
''' </summary>
Public Class BlockSelection
    Private _startLineNo As Integer
    Private _endLineNo As Integer
    Private _startId As Integer
    Private _endId As Integer

    Public Sub New(StartLineNo As Integer, EndLineNo As Integer, StartId As Integer, EndId As Integer)
        _startLineNo = StartLineNo
        _endLineNo = EndLineNo
        _startId = StartId
        _endId = EndId
    End Sub

    Public Property StartPos() As Integer
        Get
            Return _startLineNo
        End Get
        Set(v As Integer)
            _startLineNo = v
        End Set
    End Property

    Public Property EndPos() As Integer
        Get
            Return _endLineNo
        End Get
        Set(v As Integer)
            _endLineNo = v
        End Set
    End Property

    Public ReadOnly Property StartId() As Integer
        Get
            Return _startId
        End Get

    End Property

    Public ReadOnly Property EndId() As Integer
        Get
            Return _endId
        End Get

    End Property

End Class

''' <summary>
''' Selection class represents selection in document grid in DocumentForm. Selection has methods for creating SQL string that
''' is passed to data adapter for cooding, categorizing and commenting. COmments
''' and all coding and cateogrizing DataTables are filtered by this selection average 
''' performance.
''' </summary>
''' <remarks>Important methods in this clas are SetSelection which sets selection from 
''' grid and GetSQLString which returns string used in query criteria in code operations.
''' There are also methods for sorting out document grid update from comment, coding or categorizing.</remarks>
Public Class Selection

    'Selection is represented as collection of BlockSelections
    Private _selectionList As New ArrayList()

    Private _AllRowsSelected As Boolean

    ''' <summary>
    ''' Returns block-selection at index i
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal i As Integer) As BlockSelection
        Get
            Return CType(_selectionList(i), BlockSelection)
        End Get
    End Property

    ''' <summary>
    ''' number of block-selection in selection collection
    ''' </summary>
    Public ReadOnly Property Count() As Integer

        Get
            Return _selectionList.Count
        End Get

    End Property

    Public Sub Clear()
        _selectionList.Clear()
    End Sub

    ''' <summary>
    ''' Sets selection from grid
    ''' </summary>
    ''' <param name="dg">Datagrid, Indeces are coming from Datagrid</param>
    ''' <remarks>Indexes from grid start from 0 and start and end line of block selection starts from 0</remarks>
    Public Sub SetSelection(dg As DocumentDGV)
        Dim startIndex As Integer
        Dim endIndex As Integer
        Dim startId As Integer
        Dim endId As Integer
        Dim blockSelection As BlockSelection
        Dim blockEndSelection As BlockSelection

        startIndex = -1
        endIndex = -1
        startId = -1
        endId = -1

        _selectionList.Clear()
        ' Recorded before the loop below deselects any rows.
        _AllRowsSelected = dg.AreAllCellsSelected(False)

        ' The loop changes row selection itself, so the flag stays set until the loop ends.
        dg.SelectionChangeByCode = True
        For i As Integer = 0 To dg.Rows.Count - 1

            ' Rows with empty text are deselected, so they never join a block and they split a run
            ' into two blocks.
            If dg.Rows(i).Selected AndAlso dg.Rows(i).Cells(DocumentDGV.TextColIndex).Value = "" Then
                dg.Rows(i).Selected = False
            End If

            ' Consecutive selected rows form one block. Example: rows with line numbers 3, 4, 5
            ' and 8 give blocks 3-5 and 8-8.
            If dg.Rows(i).Selected Then
                If startIndex = -1 Then
                    startIndex = CInt(dg.Rows(i).Cells(DocumentDGV.LineNoColIndex).Value)
                    startId = CInt(dg.Rows(i).Cells(DocumentDGV.IdColIndex).Value)
                    endIndex = startIndex
                    endId = startId
                Else
                    endIndex = CInt(dg.Rows(i).Cells(DocumentDGV.LineNoColIndex).Value)
                    endId = CInt(dg.Rows(i).Cells(DocumentDGV.IdColIndex).Value)
                End If
            Else
                ' there was selection and row is not selected create block selection
                If startIndex <> -1 Then
                    blockSelection = New BlockSelection(startIndex, endIndex, startId, endId)
                    _selectionList.Add(blockSelection)
                    startIndex = -1
                    endIndex = -1
                End If
            End If
        Next

        ' Closes a block that runs to the last row.
        If startIndex <> -1 Then
            blockEndSelection = New BlockSelection(startIndex, endIndex, startId, endId)
            _selectionList.Add(blockEndSelection)
        End If

        dg.SelectionChangeByCode = False

    End Sub

    ''' <summary>
    ''' Checks if selection of current selection and datagrid do not match. 
    ''' </summary>
    ''' <param name="dg"></param>
    ''' <returns>True if selection and grid select do not match</returns>
    Public Function CheckSelection(dg As DataGridView) As Boolean
        Dim s As New Selection

        'Set new selection from grid and compare to current selection
        s.SetSelection(DirectCast(dg, DocumentDGV))
        CheckSelection = False
        ' When this returns True it also adopts the new selection, so calling it changes state.
        ' Only StartPos/EndPos are compared, not the ids.
        If s._AllRowsSelected And Not _AllRowsSelected Then
            CheckSelection = True
        Else
            If s.Count <> _selectionList.Count Then
                CheckSelection = True
            Else
                For i As Integer = 0 To s.Count - 1
                    ' Late-bound access on an ArrayList item; it compiles because this file does
                    ' not set Option Strict On.
                    If s(i).StartPos <> _selectionList(i).Startpos Or s(i).EndPos <> _selectionList(i).EndPos Then
                        CheckSelection = True
                        Exit For
                    End If
                Next
            End If
        End If
        If CheckSelection = True Then
            _selectionList = s._selectionList
            _AllRowsSelected = s._AllRowsSelected
        End If
        Return CheckSelection

    End Function

    ''' <summary>
    ''' Create SQL string that is passed to data adapters. For example
    ''' " (DocLineId between 1 AND 50) OR (DocLineId between 75, 100)"
    ''' </summary>
    ''' <returns>SQlString used in SQl query criteria statements</returns>
    Public Function GetSQLString() As String
        Dim _sql As String
        Dim i As Integer

        ' Throws when there are no blocks. The single range also spans any rows deselected for
        ' empty text.
        If _AllRowsSelected Then
            Return " (DocLineId between " & Me.Item(0).StartId.ToString & " AND " & Me.Item(_selectionList.Count - 1).EndId.ToString & ")"

        End If

        ' With no blocks this returns an empty string. Example: id blocks 10-10 and 20-25 give "
        ' (DocLineId = 10) OR (DocLineId between 20 AND 25)".
        _sql = ""

        For i = 0 To _selectionList.Count - 1
            If i > 0 Then _sql += " OR "
            If Me.Item(i).StartId = Me.Item(i).EndId Then
                _sql += " (DocLineId = " & Me.Item(i).StartId.ToString & ")"
            Else
                _sql += " (DocLineId between " & Me.Item(i).StartId.ToString & " AND " & Me.Item(i).EndId.ToString & ")"
            End If
        Next

        Return _sql
    End Function

    '''<summary>
    '''Last selected row in document. Used when comment is added and selection changes within DataSet not from grid (positions in grids are located from 0 ... n and endpos in grid =n endpos in 
    ''' selection = n+1
    '''</summary>
    Public Function LastSelectedRow() As Integer
        ' Returns -1 when nothing is selected. Otherwise EndPos - 1 turns the line number into a
        ' grid row index.
        If Me.Count = 0 Then
            Return -1
        Else
            Return Me.Item(Count() - 1).EndPos - 1
        End If

    End Function

    Public Overrides Function ToString() As String
        Dim s As String

        s = ""

        If Count() = 0 Then
            Return "No lines selected."
        End If

        ' Example: blocks 2-2 and 5-7 give "Selected lines: 2, 5-7"; a single block 4-4 gives
        ' "Selected line: 4".
        If Count() = 1 AndAlso Me.Item(0).StartPos = Me.Item(0).EndPos Then
            s = "Selected line: "
        Else
            s = "Selected lines: "
        End If


        'collection of block lines
        For i As Integer = 0 To _selectionList.Count - 1
            If i > 0 Then s += ", "
            If Me.Item(i).StartPos = Me.Item(i).EndPos Then
                s &= Me.Item(i).StartPos
            Else
                s += Me.Item(i).StartPos & "-" & Me.Item(i).EndPos
            End If
        Next

        Return s
    End Function

    Public Function Contains(ByVal LineNo As Integer) As Boolean
        For i As Integer = 0 To _selectionList.Count - 1
            ' Compares line numbers, not DocLineIds, with both ends inclusive.
            If LineNo >= Me.Item(i).StartPos And LineNo <= Me.Item(i).EndPos Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Shallow copy: the new selection shares the same BlockSelection objects, and _AllRowsSelected
    ''' is left False.
    ''' </summary>
    Public Function CopySelection() As Selection

        Dim blockSelection As BlockSelection

        Dim newSelection As New Selection

        For Each blockSelection In _selectionList
            newSelection._selectionList.Add(blockSelection)
        Next

        Return newSelection

    End Function

    Public Function NumberOfRows() As Integer
        Dim number As Integer
        Dim blockSelection As BlockSelection

        number = 0
        For Each blockSelection In _selectionList
            ' Inclusive count; block 5-7 counts 3.
            number += blockSelection.EndPos - blockSelection.StartPos + 1
        Next

        Return number
    End Function


End Class
