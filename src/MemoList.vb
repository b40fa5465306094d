' Restricts an ArrayList to Memo items through Shadows members, which apply only when the list is
' used as a MemoList and not through an ArrayList reference.
Option Strict On
Option Explicit On
Imports System.Collections
''' <summary>
''' Class that stores all memos
''' </summary>
Public Class MemoList
    Inherits ArrayList

    Public Shadows Function Add(ByVal Value As Memo) As Integer

        Return MyBase.Add(Value)

    End Function
    Default Public Shadows Property Item(ByVal Index As Integer) As Memo

        Get
            Return CType(MyBase.Item(Index), Memo)
        End Get
        Set(ByVal Value As Memo)
            MyBase.Item(Index) = Value
        End Set

    End Property
End Class
