Imports System.Data.SqlClient

''' <summary>
''' Browses the folders and files of a SQL Server's machine through xp_dirtree over the given
''' connection; FileName holds the chosen path after OK.
''' </summary>
Public Class SQLServerFileDialog
    Private ReadOnly _connectionString As String
    ''' <summary>
    ''' Holds the folder last listed without error. The parent entry, subfolder entries and OK all
    ''' build their paths from it.
    ''' </summary>
    Private _currentFolder As String

    Public Property FileName As String = String.Empty

    Public Sub New(ByVal connectionString As String, ByVal startPath As String)
        InitializeComponent()
        _connectionString = connectionString
        ' GetDirectoryName gives Nothing for a root path and an empty string for a bare file name.
        ' Both are replaced by C:\ just below.
        _currentFolder = If(String.IsNullOrEmpty(startPath), "C:\", IO.Path.GetDirectoryName(startPath))
        If String.IsNullOrEmpty(_currentFolder) Then _currentFolder = "C:\"
        txtFileName.Text = If(String.IsNullOrEmpty(startPath), String.Empty, IO.Path.GetFileName(startPath))
        Text = "Select a file on the SQL Server"
    End Sub

    Private Sub SQLServerFileDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ShowFolder(_currentFolder)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
            ' Setting DialogResult on a modal form closes it once Load returns, so a failed first
            ' listing shuts the dialog as cancelled.
            DialogResult = DialogResult.Cancel
        End Try
    End Sub

    ''' <summary>
    ''' Lists ".." and the subfolders (ending in "\") and files of folder.
    ''' </summary>
    Private Sub ShowFolder(ByVal folder As String)
        Dim entries As New List(Of String)
        Using cn As New SqlConnection(_connectionString)
            cn.Open()
            ' With depth 1 and file flag 1, xp_dirtree lists one level of both folders and files
            ' as subdirectory, depth and file columns.
            Using cmd As New SqlCommand("EXEC master.sys.xp_dirtree @folder, 1, 1", cn)
                cmd.Parameters.AddWithValue("@folder", folder)
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        ' The third column is 0 for a folder. Folders get a trailing backslash so
                        ' the list and the double-click handler can tell them from files.
                        entries.Add(reader.GetString(0) & If(Convert.ToInt32(reader.GetValue(2)) = 0, "\", String.Empty))
                    End While
                End Using
            End Using
        End Using
        ' The folder and the list change only after the query succeeds, so a failed navigation
        ' leaves the old listing in place.
        _currentFolder = folder
        txtFolder.Text = folder
        lstEntries.Items.Clear()
        lstEntries.Items.Add("..\")
        ' Ordering by Not EndsWith puts False first, so folders come before files, and each group
        ' is sorted case-insensitively.
        For Each entry As String In entries.OrderBy(Function(x) Not x.EndsWith("\")).ThenBy(Function(x) x, StringComparer.OrdinalIgnoreCase)
            lstEntries.Items.Add(entry)
        Next
    End Sub

    Private Sub lstEntries_DoubleClick(sender As Object, e As EventArgs) Handles lstEntries.DoubleClick
        Dim sEntry As String = CStr(lstEntries.SelectedItem)
        If sEntry Is Nothing Then Exit Sub
        Try
            If sEntry = "..\" Then
                ' The trailing backslash is trimmed first so GetDirectoryName steps up one level:
                ' C:\Data\Sub\ becomes C:\Data\. From C:\ it returns Nothing and nothing happens.
                Dim parent As String = IO.Path.GetDirectoryName(_currentFolder.TrimEnd("\"c))
                If Not String.IsNullOrEmpty(parent) Then ShowFolder(parent & "\")
            ElseIf sEntry.EndsWith("\") Then
                ShowFolder(_currentFolder.TrimEnd("\"c) & "\" & sEntry)
            Else
                ' Choosing a file only fills the name box. OK then joins it to the current folder.
                txtFileName.Text = sEntry
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If txtFileName.Text.Trim = String.Empty Then Exit Sub
        FileName = _currentFolder.TrimEnd("\"c) & "\" & txtFileName.Text.Trim
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
