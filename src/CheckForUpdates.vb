Imports System.Globalization
Imports System.Net

''' <summary>
''' Asks the update server (the URLUpdateCheck setting) for the date of the latest build, the first
''' line of its answer as yyyy-MM-dd, and says whether this build is current.
''' </summary>
Public Class CheckForUpdates
    Private ReadOnly _buildDate As Date

    Public Sub New(ByVal buildDate As Date)
        InitializeComponent()
        _buildDate = buildDate
        Text = "Check for Updates"
    End Sub

    Private Sub CheckForUpdates_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Answer downloads on the UI thread and blocks until the server replies, so the wait
        ' cursor covers the whole call.
        Cursor = Cursors.WaitCursor
        lblMessage.Text = Answer()
        Cursor = Cursors.Default
    End Sub

    Private Function Answer() As String
        Dim url As String = My.Settings.URLUpdateCheck
        Dim sReply As String
        Try
            Using client As New WebClient
                sReply = client.DownloadString(url)
            End Using
        Catch ex As Exception
            ' A network failure ends the check here, reporting the address and the exception's
            ' message.
            Return String.Format(My.Resources.ERROR_NETWORK, url, ex.Message)
        End Try
        Dim latest As Date
        ' Splitting on CR and LF and dropping empty entries copes with any line ending and skips
        ' blank leading lines. An empty reply gives Nothing.
        Dim sFirstLine As String = sReply.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()
        ' Only a four-digit year, two-digit month and two-digit day joined by hyphens is accepted.
        ' Slashes or a time part count as a bad response.
        If sFirstLine Is Nothing OrElse Not Date.TryParseExact(sFirstLine.Trim, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, latest) Then
            Return String.Format(My.Resources.ERROR_MESSAGE_BAD_RESPONSE, url)
        End If
        ' Both sides drop their time, so a server build from the same day as this one counts as
        ' current.
        If latest.Date > _buildDate.Date Then
            Return String.Format("A newer build, created on {0:yyyy/MM/dd}, is available. This is {1}.", latest, Tools.BuildNumber)
        End If
        Return String.Format("This build is current: {0}.", Tools.BuildNumber)
    End Function
End Class
