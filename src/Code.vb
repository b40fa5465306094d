''' <summary>
''' Holds a read-only id and name pair for a code, shown by its name, with a shared check that
''' reports whether a proposed code name breaks the naming rules.
''' </summary>
Public Class Code

    Public Const MAXCODELENGTH = 50
    Private _id As Integer
    Private _name As String

    Sub New(Id As Integer, Name As String)
        _id = Id
        _name = Name
    End Sub

    ReadOnly Property Id As Integer
        Get
            Return _id
        End Get
    End Property

    ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

    ''' <summary>
    ''' Returns True when the name is invalid and sets ErrMsg, stopping at the first failed check.
    ''' ErrMsg is left unchanged on success. Emptiness is judged after trimming, but length counts
    ''' untrimmed characters, so 51 characters fails against the limit of 50.
    ''' </summary>
    Public Shared Function CodeNotOK(ByVal CodeName As String, ByRef ErrMsg As String) As Boolean
        If Trim(CodeName).Length = 0 Then
            ErrMsg = "The code is empty."
            Return True
        End If
        If CodeName.Length > MAXCODELENGTH Then
            ErrMsg = "The code is too long (" & CodeName.Length & "), maximum length is " & MAXCODELENGTH & "."
            Return True
        End If
        If CodeName.IndexOf(",") >= 0 Then
            ErrMsg = "A code can not contain comma."
            Return True
        End If
        Return False
    End Function

End Class
