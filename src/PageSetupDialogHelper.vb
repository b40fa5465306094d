''' <summary>
''' Shows a page setup dialog for its owner. The dialog edits the page settings of its Document,
''' so what the user sets stays there.
''' </summary>
Public Class PageSetupDialogHelper

    Public Shared Function ShowDialog(ByVal dlg As PageSetupDialog, ByVal owner As IWin32Window) As DialogResult
        Return dlg.ShowDialog(owner)
    End Function

End Class
