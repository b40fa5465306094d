' Keeps the open project's path, its document table and the one document currently shown.
' NewProject must come first: it stores the path, then loads the document list and an empty
' current document, and both of these read ProjectPath. Each SetCurrentDocument call builds a new
' Document linked back to this project instead of reusing the previous one.
Option Explicit On
Option Strict On
Imports System.Data
Imports System.IO

''' <summary>
'''     Active project with current document
''' </summary>
Public Class Project

    Private _projectPath As String = ""
    Private _documents As DataSet
    Private _currentDocument As Document


    Public ReadOnly Property ProjectPath() As String
        Get
            Return _projectPath
        End Get
    End Property

    Public ReadOnly Property ProjectName() As String
        Get
            Return Path.GetFileNameWithoutExtension(_projectPath)
        End Get
    End Property

    Public ReadOnly Property Documents() As DataTable
        Get
            Return _documents.Tables(0)
        End Get
    End Property

    Public ReadOnly Property CurrentDocument() As Document
        Get
            Return _currentDocument
        End Get
    End Property

    Public Sub NewProject(ProjectPath As String)
        _projectPath = ProjectPath
        GetDocuments()
        SetCurrentDocumentToNoDoc()
    End Sub

    Public Sub GetDocuments()
        ' Replaces the whole document table, so calling it again refreshes the list.
        _documents = DB.GetDocuments(ProjectPath)
    End Sub

    Public Sub SetCurrentDocument(DocumentId As Integer, DocumentName As String)
        _currentDocument = New Document(Me)
        _currentDocument.LoadDocument(DocumentId, DocumentName)
    End Sub

    Public Sub SetCurrentDocumentToNoDoc()
        _currentDocument = New Document(Me)
        _currentDocument.LoadEmptyDocument()
    End Sub

End Class
