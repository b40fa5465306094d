Option Explicit On
Option Strict On
''' <summary>
''' Represents a document with id and name (toString is overloaded). Used in combo box for document list.
''' </summary>
Public Class DocumentIdentity

    Private _id As Integer
    Private _name As String

    Public Sub New(Id As Integer, Name As String)
        _id = Id
        _name = Name
    End Sub

    Public ReadOnly Property Id() As Integer
        Get
            Return _id
        End Get

    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get

    End Property

    ''' <summary>
    ''' The combo box shows Name while the item keeps Id.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
