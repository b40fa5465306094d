' Holds one project document as a DataSet whose first four tables are read by position as lines,
' codes, categories and comments. LoadDocument or LoadEmptyDocument must run before any table
' property is read, because _ds is set only there. After a load, and after each Update call passes
' the DataSet to DB, the matching Set method folds that table's rows into a comma-separated text
' column on each line row. GetDocumentMemos and Description query DB on every call rather than
' reading the loaded tables.
Option Explicit On
Option Strict On

Imports System.Data
''' <summary>
'''     Holds document data
''' </summary>
Public Class Document

    Private _project As Project
    Private _id As Integer
    Private _name As String
    ''' <summary>
    ''' Stays Nothing until a Load method runs, and every table property below dereferences it.
    ''' </summary>
    Private _ds As DataSet

    Public Sub New(Project As Project)
        _project = Project
    End Sub

    Public ReadOnly Property Id() As Integer
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Project() As Project
        Get
            Return _project
        End Get
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Public ReadOnly Property Lines() As DataTable
        Get
            Return _ds.Tables(0)
        End Get
    End Property

    Public ReadOnly Property Codes() As DataTable
        Get
            Return _ds.Tables(1)
        End Get
    End Property

    Public ReadOnly Property Categories() As DataTable
        Get
            Return _ds.Tables(2)
        End Get
    End Property

    Public ReadOnly Property Comments() As DataTable
        Get
            Return _ds.Tables(3)
        End Get
    End Property

    Public ReadOnly Property DS() As DataSet
        Get
            Return _ds
        End Get
    End Property

    Public ReadOnly Property NumberOfRows() As Integer
        Get
            Return _ds.Tables(0).Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' The counts look tables up by the names "comm", "code" and "cat", not by position like the
    ''' properties above.
    ''' </summary>
    Public ReadOnly Property NumberOfMemos() As Integer
        Get
            Return _ds.Tables("comm").Rows.Count
        End Get
    End Property

    Public ReadOnly Property NumberOfCodes() As Integer
        Get
            Return _ds.Tables("code").Rows.Count
        End Get
    End Property

    Public ReadOnly Property NumberOfCategories() As Integer
        Get
            Return _ds.Tables("cat").Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Queried from DB on each read, so repeated reads repeat the query.
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Return DB.GetDocumentDescription(Me.Project.ProjectPath, Id)
        End Get

    End Property

    ''' <summary>
    ''' Id 0 and an empty name stand for no document; no Set method runs on this DataSet.
    ''' </summary>
    Public Sub LoadEmptyDocument()
        _id = 0
        _name = ""
        _ds = DB.GetEmptyDocument()
    End Sub

    Public Sub LoadDocument(DocId As Integer, DocName As String)
        _id = DocId
        _name = DocName
        _ds = DB.GetDocument(_project.ProjectPath, Id)
        ' Each Set method first clears its own column on every line and touches no other column,
        ' so the order of these three calls does not matter.
        SetDocumentComments()
        SetDocumentCodes()
        SetDocumentCategories()


    End Sub

    ''' <summary>
    ''' Passes the current DataSet to DB, then rebuilds the Codes column so the line text matches
    ''' the Codes table.
    ''' </summary>
    Public Sub UpdateDocumentCodes()
        DB.GetDocumentCodes(Me.Project.ProjectPath, Id, Me.DS)
        SetDocumentCodes()
    End Sub

    Public Sub UpdateDocumentCategories()
        DB.GetDocumentCategories(Me.Project.ProjectPath, Id, Me.DS)
        SetDocumentCategories()
    End Sub

    Public Sub UpdateDocumentComments()
        DB.GetDocumentComments(Me.Project.ProjectPath, Id, Me.DS)
        SetDocumentComments()
    End Sub

    ''' <summary>
    ''' Joins consecutive code rows with the same LineNo into one string and stores it in line row
    ''' LineNo - 1, so LineNo counts from 1 against Lines. For codes (1,A),(1,B),(3,C), row 0 gets
    ''' "A, B", row 2 gets "C", and row 1 keeps the empty string. Rows must be ordered by LineNo,
    ''' because a line number that reappears after another would overwrite its earlier text.
    ''' </summary>
    Private Sub SetDocumentCodes()
        Dim r As DataRow
        Dim s As String = ""
        Dim prevLineNo As Integer

        For i As Integer = 0 To Lines.Rows.Count - 1
            Lines.Rows(i)("Codes") = ""
        Next

        For i As Integer = 0 To Codes.Rows.Count - 1
            r = Codes.Rows(i)
            ' The first row only opens a group; each later change of LineNo writes out the
            ' finished group before starting the next.
            If i = 0 Then
                s = CStr(r("Code"))
                prevLineNo = CInt(r("LineNo"))
            ElseIf CInt(r("LineNo")) = prevLineNo Then
                s += ", " & CStr(r("Code"))
            Else
                Lines.Rows(prevLineNo - 1)("Codes") = s
                prevLineNo = CInt(r("LineNo"))
                s = CStr(r("Code"))
            End If
        Next

        ' The last group is never written inside the loop, so it is written here. The guard skips
        ' this when there are no rows, where prevLineNo would still be 0.
        If Codes.Rows.Count > 0 Then
            Lines.Rows(prevLineNo - 1)("Codes") = s
        End If

    End Sub

    ''' <summary>
    ''' Uses the same grouping as SetDocumentCodes, over Categories into the Categories column.
    ''' </summary>
    Private Sub SetDocumentCategories()
        Dim r As DataRow
        Dim s As String = ""
        Dim prevLineNo As Integer

        For i As Integer = 0 To Lines.Rows.Count - 1
            Lines.Rows(i)("Categories") = ""
        Next

        For i As Integer = 0 To Categories.Rows.Count - 1
            r = Categories.Rows(i)
            If i = 0 Then
                s = CStr(r("Category"))
                prevLineNo = CInt(r("LineNo"))
            ElseIf CInt(r("LineNo")) = prevLineNo Then
                s += ", " & CStr(r("Category"))
            Else
                Lines.Rows(prevLineNo - 1)("Categories") = s
                prevLineNo = CInt(r("LineNo"))
                s = CStr(r("Category"))
            End If
        Next

        If Categories.Rows.Count > 0 Then
            Lines.Rows(prevLineNo - 1)("Categories") = s
        End If

    End Sub

    ''' <summary>
    ''' Uses the same grouping over Comments, joining CommentName values into the Comments column.
    ''' </summary>
    Private Sub SetDocumentComments()
        Dim r As DataRow
        Dim s As String = ""
        Dim prevLineNo As Integer

        For i As Integer = 0 To Lines.Rows.Count - 1
            Lines.Rows(i)("Comments") = ""
        Next

        For i As Integer = 0 To Comments.Rows.Count - 1
            r = Comments.Rows(i)
            If i = 0 Then
                s = CStr(r("CommentName"))
                prevLineNo = CInt(r("LineNo"))
            ElseIf CInt(r("LineNo")) = prevLineNo Then
                s += ", " & CStr(r("CommentName"))
            Else
                Lines.Rows(prevLineNo - 1)("Comments") = s
                prevLineNo = CInt(r("LineNo"))
                s = CStr(r("CommentName"))
            End If
        Next

        If Comments.Rows.Count > 0 Then
            Lines.Rows(prevLineNo - 1)("Comments") = s
        End If
    End Sub

    ''' <summary>
    ''' Returns memos in ascending MinId order, whatever order DB returns the rows in; each row
    ''' becomes a Memo built from its CommentId, CommentName and Comment.
    ''' </summary>
    Public Function GetDocumentMemos() As MemoList
        Dim ds As DataSet

        ds = DB.GetDocumentMemos(Project.ProjectPath, Id)

        Dim cl As New MemoList()

        Dim dv As DataView

        dv = New DataView(ds.Tables(0))

        dv.Sort = "MinId"

        For i As Integer = 0 To dv.Count - 1
            cl.Add(New Memo(CInt(dv(i)("CommentId")), CStr(dv(i)("CommentName")), CStr(dv(i)("Comment"))))
        Next

        Return cl

    End Function


End Class
