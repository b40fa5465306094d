Option Strict On
Option Explicit On
  
''' <summary>
''' One memo. Document.GetDocumentMemos fills Id from CommentId, Name from CommentName and Text from
''' Comment.
''' </summary>
Public Class Memo
        ''' <summary>
        ''' Backing fields for the three properties; the constructor assigns them through the
        ''' setters, so any logic later added to a setter also runs on construction.
        ''' </summary>
        Private _id As Integer
        Private _name As String
        Private _text As String

        ''' <summary>
        ''' Values are stored as given with no checks: a Nothing name or text is kept and returned
        ''' unchanged, and duplicate ids go undetected here.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal text As String)
            Me.Id = id
            Me.Name = name
            Me.Text = text
        End Sub

        Public Property Id As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property
        ''' <summary>
        ''' The memo body is kept as passed, with no trimming or length limit.
        ''' </summary>
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
            End Set
        End Property

    End Class
