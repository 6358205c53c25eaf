Option Strict Off
Option Explicit On

Module modBrowseForFolder

    ''' <summary>
    ''' Shows a folder browser that starts at StartPath. Returns the chosen folder, or an empty
    ''' string when the user cancels.
    ''' </summary>
    Public Function BrowseForFolder(ByVal Title As String, ByVal StartPath As String, Optional ByVal Owner As IWin32Window = Nothing) As String
        Using dlg As New FolderBrowserDialog
            dlg.Description = Title
            dlg.SelectedPath = StartPath
            If dlg.ShowDialog(Owner) = DialogResult.OK Then Return dlg.SelectedPath
        End Using
        Return ""
    End Function

End Module
