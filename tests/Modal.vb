''' <summary>
''' Answers a modal window as a user would: once a visible form that fits shows up, the action runs
''' on it from inside that window's own message loop.
''' </summary>
Public Class Modal

    Public Shared Sub Answer(ByVal Fits As Func(Of Form, Boolean), ByVal Action As Action(Of Form))
        Dim Timer As New Timer With {.Interval = 100}
        AddHandler Timer.Tick, Sub()
                                   For Each OpenForm As Form In Application.OpenForms
                                       If OpenForm.Visible AndAlso Fits(OpenForm) Then
                                           Timer.Stop()
                                           Action(OpenForm)
                                           Return
                                       End If
                                   Next
                               End Sub
        Timer.Start()
    End Sub

    ''' <summary>Clicks the button with this text in the next window that has one.</summary>
    Public Shared Sub Click(ByVal ButtonText As String)
        Answer(Function(f) FindButton(f, ButtonText) IsNot Nothing, Sub(f) FindButton(f, ButtonText).PerformClick())
    End Sub

    Public Shared Function FindButton(ByVal Parent As Control, ByVal ButtonText As String) As Button
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is Button AndAlso Child.Text.Replace("&", "") = ButtonText Then Return CType(Child, Button)
            Dim Found As Button = FindButton(Child, ButtonText)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ''' <summary>All the text a window shows, its labels and boxes included.</summary>
    Public Shared Function AllText(ByVal Parent As Control) As String
        Dim Text As String = Parent.Text
        For Each Child As Control In Parent.Controls
            Text &= vbLf & AllText(Child)
        Next
        Return Text
    End Function

End Class
