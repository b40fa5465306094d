''' <summary>
''' Checks a category name: CategoryNotOK returns True with ErrMsg set for the first broken rule
''' (blank, too long, or containing a comma), otherwise False with ErrMsg untouched.
''' </summary>
Public Class Category

    Public Const MAXCATEGORYLENGTH = 50

    Public Shared Function CategoryNotOK(ByVal CategoryName As String, ByRef ErrMsg As String) As Boolean
        If Trim(CategoryName).Length = 0 Then
            ErrMsg = "The category is empty."
            Return True
        End If
        ' The length is taken before trimming, so surrounding spaces count: 49 letters plus two
        ' spaces gives 51 and fails.
        If CategoryName.Length > MAXCATEGORYLENGTH Then
            ErrMsg = "The category is too long (" & CategoryName.Length & "), maximum length is " & MAXCATEGORYLENGTH & "."
            Return True
        End If
        If CategoryName.IndexOf(",") >= 0 Then
            ErrMsg = "A category can not contain comma."
            Return True
        End If
        Return False
    End Function

End Class
