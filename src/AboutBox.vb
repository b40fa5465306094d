Public Class AboutBox

    ''' <summary>
    ''' Text shown below the version; %product% and %copyright% are replaced by the assembly's
    ''' product and copyright when the box loads.
    ''' </summary>
    Public AppMoreInfo As String = ""

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Info As New ApplicationServices.AssemblyInfo(GetType(AboutBox).Assembly)
        Me.Text = "About " & Info.ProductName
        LabelProductName.Text = Info.ProductName
        LabelVersion.Text = "Version " & Info.Version.ToString
        TextBoxDescription.Text = AppMoreInfo.Replace("%product%", Info.ProductName).Replace("%copyright%", Info.Copyright)
    End Sub

End Class
