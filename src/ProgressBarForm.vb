' Wraps a progress bar, a message label and the window caption as plain properties, so callers can
' drive the dialog without reaching into its controls.
Option Strict On
Option Explicit On


Public Class ProgressBarForm

    Public Property Message() As String
        Get
            Return Me.MessageLabel.Text
        End Get
        Set(ByVal value As String)
            Me.MessageLabel.Text = value
        End Set
    End Property

    Public Property TitleText() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return Me.ProgressBar.Maximum
        End Get
        Set(ByVal value As Integer)
            ' Set Maximum before Value, because the progress bar rejects a Value outside its
            ' Minimum to Maximum range.
            Me.ProgressBar.Maximum = value
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return Me.ProgressBar.Value
        End Get
        Set(ByVal value As Integer)
            Me.ProgressBar.Value = value
        End Set
    End Property

    Public Sub PerformStep()
        ' Advances the bar by the progress bar's own Step amount.
        Me.ProgressBar.PerformStep()

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
End Class
