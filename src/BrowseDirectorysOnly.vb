''' <summary>
''' A folder picker that shows folders only.
''' </summary>
Public Class BrowseDirectorysOnly

    ''' <summary>
    ''' Returns the chosen folder, or "" when the dialog is cancelled.
    ''' </summary>
    Public Shared Function BrowseForFolder(ByVal owner As IWin32Window, ByVal description As String, ByVal startPath As String) As String
        Using dialog As New FolderBrowserDialog
            dialog.Description = description
            dialog.ShowNewFolderButton = True
            If Not String.IsNullOrEmpty(startPath) AndAlso IO.Directory.Exists(startPath) Then dialog.SelectedPath = startPath
            If dialog.ShowDialog(owner) = DialogResult.OK Then Return dialog.SelectedPath
        End Using
        Return String.Empty
    End Function
End Class
