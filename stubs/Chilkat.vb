' Replacement for the Chilkat component library (not served): the members the program calls, doing
' the work through the framework (FtpWebRequest, System.Net.Mail, System.IO.Compression) and SSH.NET.
' Global.UnlockBundle is the component's licence check: it refuses every code.
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.IO.Compression
Imports Renci.SshNet
Imports Renci.SshNet.Common

Namespace Chilkat

    ''' <summary>
    ''' The session log that DebugLogFilePath names, one timestamped line a message.
    ''' </summary>
    Friend Module SessionLog
        Sub Append(logFile As String, message As String)
            If String.IsNullOrEmpty(logFile) Then Return
            Try
                File.AppendAllText(logFile, String.Format("{0:yyyy-MM-dd HH:mm:ss} {1}{2}", Date.Now, message, Environment.NewLine))
            Catch
            End Try
        End Sub
    End Module

    Public Class PercentDoneEventArgs
        Inherits EventArgs
        Public Property PercentDone As Integer
    End Class

    Public Class [Global]
        Public Property LastErrorText As String = String.Empty

        ''' <summary>
        ''' Every code is refused with False here, whereas Chilkat's UnlockBundle accepts any string
        ''' to begin its trial period and returns True.
        ''' </summary>
        Public Function UnlockBundle(unlockCode As String) As Boolean
            LastErrorText = "This replacement of the component library accepts no unlock code."
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Shared by Ftp2 and SFtp: the session log and the percent-done events on PercentDoneScale.
    ''' </summary>
    Public MustInherit Class Transfer
        Public Property DebugLogFilePath As String
        Public Property VerboseLogging As Boolean
        Public Property PercentDoneScale As Integer = 100
        Public Property EnableEvents As Boolean
        Public Event OnPercentDone(sender As Object, args As PercentDoneEventArgs)
        Private _lastPercent As Integer

        Protected Sub Log(message As String)
            SessionLog.Append(DebugLogFilePath, message)
        End Sub

        Protected Sub Progress(done As Long, total As Long)
            If Not EnableEvents OrElse total <= 0 Then Return
            Dim percent As Integer = CInt(Math.Floor(done * PercentDoneScale / CDbl(total)))
            If done = 0 Then _lastPercent = 0
            If percent > _lastPercent Then
                _lastPercent = percent
                RaiseEvent OnPercentDone(Me, New PercentDoneEventArgs With {.PercentDone = percent})
            End If
        End Sub

        Protected Sub Copy(source As Stream, target As Stream, total As Long)
            Dim buffer(65535) As Byte
            Dim done As Long = 0
            Progress(0, total)
            Do
                Dim n As Integer = source.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit Do
                target.Write(buffer, 0, n)
                done += n
                Progress(done, total)
            Loop
        End Sub
    End Class

    ''' <summary>
    ''' FTP (or explicit FTPS with Ssl) through FtpWebRequest. Connect logs in; ConnectFailReason
    ''' and LastReply tell why an operation failed.
    ''' </summary>
    Public Class Ftp2
        Inherits Transfer

        Public Property Hostname As String
        Public Property Username As String
        Public Property Password As String
        Public Property Port As Integer = 21
        Public Property Ssl As Boolean
        Public Property ConnectFailReason As Integer
        Public Property LastReply As String = String.Empty
        Private _remoteDir As String = String.Empty
        Private _listing As New List(Of String)

        Private Function Request(method As String, remotePath As String) As FtpWebRequest
            Dim target As String = If(remotePath.StartsWith("/") OrElse _remoteDir = String.Empty, remotePath, _remoteDir.TrimEnd("/"c) & "/" & remotePath)
            Dim r As FtpWebRequest = CType(WebRequest.Create(New Uri(String.Format("ftp://{0}:{1}/{2}", Hostname, Port, target.TrimStart("/"c)))), FtpWebRequest)
            r.Method = method
            r.Credentials = New NetworkCredential(Username, Password)
            r.EnableSsl = Ssl
            r.UseBinary = True
            r.KeepAlive = False
            r.Timeout = 30000
            Log(method & " " & target)
            Return r
        End Function

        ''' <summary>
        ''' Runs one request, keeping the server's reply in LastReply; a failure returns False.
        ''' </summary>
        Private Function Run(r As FtpWebRequest, Optional body As Action(Of FtpWebResponse) = Nothing) As Boolean
            Try
                Using response As FtpWebResponse = CType(r.GetResponse(), FtpWebResponse)
                    If body IsNot Nothing Then body(response)
                    LastReply = response.StatusDescription
                End Using
                Log(LastReply)
                Return True
            Catch ex As WebException
                Dim response As FtpWebResponse = TryCast(ex.Response, FtpWebResponse)
                LastReply = If(response IsNot Nothing, response.StatusDescription, ex.Message)
                Log(LastReply)
                Select Case ex.Status
                    Case WebExceptionStatus.NameResolutionFailure : ConnectFailReason = 2
                    Case WebExceptionStatus.Timeout : ConnectFailReason = 6
                    Case WebExceptionStatus.ConnectFailure : ConnectFailReason = 7
                    Case WebExceptionStatus.SecureChannelFailure, WebExceptionStatus.TrustFailure : ConnectFailReason = 201
                    Case Else
                        If response IsNot Nothing AndAlso response.StatusCode = FtpStatusCode.NotLoggedIn Then ConnectFailReason = 301
                End Select
                Return False
            Catch ex As Exception
                LastReply = ex.Message
                Log(LastReply)
                Return False
            End Try
        End Function

        Public Function Connect() As Boolean
            ConnectFailReason = 0
            If String.IsNullOrWhiteSpace(Hostname) Then
                ConnectFailReason = 1
                Return False
            End If
            If Run(Request(WebRequestMethods.Ftp.PrintWorkingDirectory, "/")) Then Return True
            If ConnectFailReason = 0 Then ConnectFailReason = 7
            Return False
        End Function

        ''' <summary>
        ''' Returns True with nothing to close, because each request opens its own connection with
        ''' KeepAlive False; Chilkat's Ftp2 keeps one control connection open from Connect to
        ''' Disconnect.
        ''' </summary>
        Public Function Disconnect() As Boolean
            Return True
        End Function

        Public Function GetSizeByName(remotePath As String) As Integer
            Dim size As Long = -1
            If Not Run(Request(WebRequestMethods.Ftp.GetFileSize, remotePath), Sub(response) size = response.ContentLength) Then Return -1
            Return CInt(size)
        End Function

        Public Function GetFile(remotePath As String, localPath As String) As Boolean
            Dim total As Long = If(EnableEvents, GetSizeByName(remotePath), -1)
            Return Run(Request(WebRequestMethods.Ftp.DownloadFile, remotePath),
                       Sub(response)
                           Using source As Stream = response.GetResponseStream(), target As New FileStream(localPath, FileMode.Create)
                               Copy(source, target, total)
                           End Using
                       End Sub)
        End Function

        Public Function PutFile(localPath As String, remotePath As String) As Boolean
            Try
                Dim r As FtpWebRequest = Request(WebRequestMethods.Ftp.UploadFile, remotePath)
                Using source As New FileStream(localPath, FileMode.Open, FileAccess.Read), target As Stream = r.GetRequestStream()
                    Copy(source, target, source.Length)
                End Using
                Return Run(r)
            Catch ex As WebException
                Dim response As FtpWebResponse = TryCast(ex.Response, FtpWebResponse)
                LastReply = If(response IsNot Nothing, response.StatusDescription, ex.Message)
                Return False
            Catch ex As Exception
                LastReply = ex.Message
                Return False
            End Try
        End Function

        Public Function DeleteRemoteFile(remotePath As String) As Boolean
            Return Run(Request(WebRequestMethods.Ftp.DeleteFile, remotePath))
        End Function

        ''' <summary>
        ''' No CWD is sent. The folder is kept locally, checked by listing it, and joined onto later
        ''' relative paths, whereas Chilkat changes the server's working directory.
        ''' </summary>
        Public Function ChangeRemoteDir(remoteDir As String) As Boolean
            Dim previous As String = _remoteDir
            _remoteDir = remoteDir
            If ReadListing() Then Return True
            _remoteDir = previous
            Return False
        End Function

        Private Function ReadListing() As Boolean
            Dim names As New List(Of String)
            Dim ok As Boolean = Run(Request(WebRequestMethods.Ftp.ListDirectory, _remoteDir.TrimEnd("/"c) & "/"),
                                    Sub(response)
                                        Using reader As New StreamReader(response.GetResponseStream())
                                            Dim line As String = reader.ReadLine()
                                            While line IsNot Nothing
                                                If line.Trim.Length > 0 Then names.Add(line.Trim)
                                                line = reader.ReadLine()
                                            End While
                                        End Using
                                    End Sub)
            If ok Then _listing = names
            Return ok
        End Function

        Public Function GetDirCount() As Integer
            If Not ReadListing() Then Return -1
            Return _listing.Count
        End Function

        Public Function GetFilename(index As Integer) As String
            Return _listing(index)
        End Function
    End Class

    ''' <summary>
    ''' SFTP through SSH.NET: Connect reaches the server, AuthenticatePw logs in and InitializeSftp
    ''' starts the SFTP subsystem.
    ''' </summary>
    Public Class SFtp
        Inherits Transfer

        Public Property ConnectTimeoutMs As Integer = 30000
        ''' <summary>
        ''' Stored but never read in this stub, unlike Chilkat, which uses it as the limit on
        ''' waiting for data.
        ''' </summary>
        Public Property IdleTimeoutMs As Integer
        Public Property AuthFailReason As Integer
        Public Property InitializeFailCode As Integer
        Public Property InitializeFailReason As String = String.Empty
        Public Property LastErrorText As String = String.Empty
        Private _host As String
        Private _port As Integer
        Private _client As SftpClient

        ''' <summary>
        ''' Only a plain TCP connection is opened and dropped here. The SSH handshake that Chilkat's
        ''' Connect performs happens later, in AuthenticatePw, so protocol or host-key failures
        ''' surface there.
        ''' </summary>
        Public Function Connect(hostname As String, port As Integer) As Boolean
            _host = hostname : _port = port
            Try
                Using probe As New TcpClient()
                    Dim pending As IAsyncResult = probe.BeginConnect(hostname, port, Nothing, Nothing)
                    If Not pending.AsyncWaitHandle.WaitOne(ConnectTimeoutMs) Then Return False
                    probe.EndConnect(pending)
                End Using
                Log("Connected to " & hostname & ":" & port)
                Return True
            Catch ex As Exception
                Log(ex.Message)
                Return False
            End Try
        End Function

        Public Function AuthenticatePw(user As String, password As String) As Boolean
            Dim info As New PasswordConnectionInfo(_host, _port, user, password)
            info.Timeout = TimeSpan.FromMilliseconds(ConnectTimeoutMs)
            _client = New SftpClient(info)
            Try
                _client.Connect()
                Return True
            Catch ex As SshAuthenticationException
                AuthFailReason = 5
                Log(ex.Message)
            Catch ex As Exception
                AuthFailReason = 1
                Log(ex.Message)
            End Try
            _client.Dispose()
            _client = Nothing
            Return False
        End Function

        ''' <summary>
        ''' Only checks that AuthenticatePw left a connected client, whereas Chilkat's
        ''' InitializeSftp sends the SFTP init request and negotiates the protocol version.
        ''' </summary>
        Public Function InitializeSftp() As Boolean
            If _client IsNot Nothing AndAlso _client.IsConnected Then Return True
            InitializeFailCode = 2
            InitializeFailReason = "Not connected."
            Return False
        End Function

        Public Function Disconnect() As Boolean
            If _client IsNot Nothing Then _client.Dispose()
            _client = Nothing
            Return True
        End Function

        ''' <summary>
        ''' followLinks and isHandle are ignored, and the path is always looked up by name; Chilkat
        ''' reads the size through an open handle when isHandle is True.
        ''' </summary>
        Public Function GetFileSize32(remotePath As String, followLinks As Boolean, isHandle As Boolean) As Integer
            Try
                Return CInt(_client.GetAttributes(remotePath).Size)
            Catch
                Return -1
            End Try
        End Function

        Public Function DownloadFileByName(remotePath As String, localPath As String) As Boolean
            Try
                Dim total As Long = _client.GetAttributes(remotePath).Size
                Using target As New FileStream(localPath, FileMode.Create)
                    Progress(0, total)
                    _client.DownloadFile(remotePath, target, Sub(done) Progress(CLng(done), total))
                End Using
                Return True
            Catch ex As Exception
                Log(ex.Message)
                Return False
            End Try
        End Function

        Public Function UploadFileByName(remotePath As String, localPath As String) As Boolean
            Try
                Using source As New FileStream(localPath, FileMode.Open, FileAccess.Read)
                    Dim total As Long = source.Length
                    Progress(0, total)
                    _client.UploadFile(source, remotePath, True, Sub(done) Progress(CLng(done), total))
                End Using
                Return True
            Catch ex As Exception
                Log(ex.Message)
                Return False
            End Try
        End Function

        Public Function RemoveFile(remotePath As String) As Boolean
            Try
                _client.DeleteFile(remotePath)
                Return True
            Catch ex As Exception
                LastErrorText = ex.Message
                Log(ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The handle is the folder's path ("." for the login folder), or Nothing when it can't be read.
        ''' </summary>
        Public Function OpenDir(remotePath As String) As String
            Dim folder As String = If(String.IsNullOrEmpty(remotePath), ".", remotePath)
            Try
                If _client.GetAttributes(folder).IsDirectory Then Return folder
            Catch ex As Exception
                Log(ex.Message)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns a plain list of names, where Chilkat returns an SFtpDir object carrying each
        ''' entry's attributes.
        ''' </summary>
        Public Function ReadDir(handle As String) As List(Of String)
            Return _client.ListDirectory(handle).Select(Function(f) f.Name).ToList()
        End Function

        Public Function CloseHandle(handle As String) As Boolean
            Return True
        End Function
    End Class

    Public Class Email
        Private ReadOnly _to As New List(Of String)
        Private ReadOnly _attachments As New List(Of String)
        Public Property Subject As String
        Public Property Body As String
        Public Property FromAddress As String

        ''' <summary>
        ''' An address alone, or "Name &lt;address&gt;".
        ''' </summary>
        Public Property From As String
            Get
                Return FromAddress
            End Get
            Set(value As String)
                ' Only the address part of "Name <address>" is kept, so the name is lost, whereas
                ' Chilkat keeps it in FromName; a malformed value throws FormatException from
                ' MailAddress.
                FromAddress = If(value Is Nothing, Nothing, New MailAddress(value).Address)
            End Set
        End Property

        ''' <summary>
        ''' The display name is dropped and only the trimmed address is kept, unlike Chilkat, which
        ''' keeps the name with the recipient; the address is first checked only when ToMessage adds
        ''' it to the MailMessage.
        ''' </summary>
        Public Function AddTo(name As String, address As String) As Boolean
            _to.Add(address.Trim)
            Return True
        End Function

        Public Function AddFileAttachment(path As String) As String
            _attachments.Add(path)
            Return IO.Path.GetFileName(path)
        End Function

        Public ReadOnly Property NumTo As Integer
            Get
                Return _to.Count
            End Get
        End Property

        Public Function GetToAddr(index As Integer) As String
            Return _to(index)
        End Function

        ''' <summary>
        ''' Fixed at zero, as this stub has no way to add CC or BCC recipients; Chilkat counts the
        ''' ones added.
        ''' </summary>
        Public ReadOnly Property NumCC As Integer
            Get
                Return 0
            End Get
        End Property

        Public Function GetCcAddr(index As Integer) As String
            Throw New ArgumentOutOfRangeException(NameOf(index))
        End Function

        Public ReadOnly Property NumBcc As Integer
            Get
                Return 0
            End Get
        End Property

        Public Function GetBccAddr(index As Integer) As String
            Throw New ArgumentOutOfRangeException(NameOf(index))
        End Function

        Public ReadOnly Property NumAttachments As Integer
            Get
                Return _attachments.Count
            End Get
        End Property

        Public Function GetAttachmentFilename(index As Integer) As String
            Return IO.Path.GetFileName(_attachments(index))
        End Function

        Friend Function ToMessage() As MailMessage
            Dim message As New MailMessage With {.From = New MailAddress(FromAddress), .Subject = Subject, .Body = If(Body, String.Empty)}
            For Each address As String In _to
                message.To.Add(address)
            Next
            For Each file As String In _attachments
                message.Attachments.Add(New Attachment(file))
            Next
            Return message
        End Function
    End Class

    ''' <summary>
    ''' SMTP through System.Net.Mail. SmtpFailReason names the outcome in the library's words
    ''' ("Success", "ConnectFailed", "AuthFailure", ...); LastSmtpStatus is the server's status code.
    ''' With AutoFix, port 465 turns SmtpSsl on and port 587 turns StartTLS on.
    ''' </summary>
    Public Class MailMan
        Implements IDisposable

        Public Property SmtpHost As String
        Public Property SmtpPort As Integer = 25
        Public Property StartTLS As Boolean
        Public Property SmtpSsl As Boolean
        Public Property SmtpUsername As String
        Public Property SmtpPassword As String
        Public Property AutoFix As Boolean = True
        Public Property DebugLogFilePath As String
        Public Property VerboseLogging As Boolean
        Public Property SmtpFailReason As String = String.Empty
        Public Property LastSmtpStatus As Integer

        Public Function SendEmail(email As Email) As Boolean
            If AutoFix AndAlso SmtpPort = 465 Then SmtpSsl = True
            If AutoFix AndAlso SmtpPort = 587 Then StartTLS = True
            SmtpFailReason = Check(email)
            If SmtpFailReason = "Success" Then
                Try
                    Using client As New SmtpClient(SmtpHost, SmtpPort), message As MailMessage = email.ToMessage()
                        ' StartTLS and SmtpSsl both become EnableSsl, which System.Net.Mail
                        ' carries out as STARTTLS after a plain greeting; Chilkat's SmtpSsl starts
                        ' TLS as soon as it connects, as port 465 expects.
                        client.EnableSsl = StartTLS OrElse SmtpSsl
                        client.Timeout = 30000
                        If Not String.IsNullOrEmpty(SmtpUsername) Then client.Credentials = New NetworkCredential(SmtpUsername, SmtpPassword)
                        client.Send(message)
                    End Using
                    LastSmtpStatus = 250
                Catch ex As SmtpFailedRecipientException
                    SmtpFailReason = "NoValidRecipients" : LastSmtpStatus = CInt(ex.StatusCode)
                Catch ex As SmtpException
                    LastSmtpStatus = CInt(ex.StatusCode)
                    SmtpFailReason = FailReason(ex)
                Catch ex As Exception
                    SmtpFailReason = "Failed"
                    Log(ex.ToString)
                End Try
            End If
            Log(String.Format("SendEmail to {0}:{1}: {2} ({3})", SmtpHost, SmtpPort, SmtpFailReason, LastSmtpStatus))
            Return SmtpFailReason = "Success"
        End Function

        ''' <summary>
        ''' Connects without TLS and reads the server's greeting; no login and no mail are sent.
        ''' </summary>
        Public Function VerifySmtpConnection() As Boolean
            Try
                Using client As New TcpClient(SmtpHost, SmtpPort), reader As New StreamReader(client.GetStream())
                    client.ReceiveTimeout = 30000
                    Dim greeting As String = reader.ReadLine()
                    Log("VerifySmtpConnection to " & SmtpHost & ":" & SmtpPort & ": " & greeting)
                    client.GetStream().Write(Text.Encoding.ASCII.GetBytes("QUIT" & vbCrLf), 0, 6)
                    Return greeting IsNot Nothing AndAlso greeting.StartsWith("220")
                End Using
            Catch ex As Exception
                Log(ex.Message)
                Return False
            End Try
        End Function

        Private Shared Function Check(email As Email) As String
            If String.IsNullOrWhiteSpace(email.FromAddress) Then Return "NoFrom"
            If email.NumTo = 0 Then Return "NoRecipients"
            Return "Success"
        End Function

        Private Function FailReason(ex As SmtpException) As String
            Log(ex.ToString)
            If String.IsNullOrWhiteSpace(SmtpHost) Then Return "NoSmtpHostname"
            Dim inner As Exception = ex.InnerException
            While inner IsNot Nothing
                If TypeOf inner Is SocketException OrElse TypeOf inner Is WebException Then Return "ConnectFailed"
                If TypeOf inner Is IOException Then Return "ConnectionLost"
                inner = inner.InnerException
            End While
            If ex.Message.IndexOf("secure", StringComparison.OrdinalIgnoreCase) >= 0 OrElse ex.Message.IndexOf("TLS", StringComparison.OrdinalIgnoreCase) >= 0 Then Return "StartTlsFailed"
            Select Case CInt(ex.StatusCode)
                Case 535, 534, 454, 530 : Return "AuthFailure"
                Case 550, 551, 553 : Return "NoValidRecipients"
                Case 554 : Return "DataFailure"
                Case Else : Return "Failed"
            End Select
        End Function

        Private Sub Log(message As String)
            SessionLog.Append(DebugLogFilePath, message)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Builds a zip of whole files, each stored under its own name.
    ''' </summary>
    Public Class Zip
        Private ReadOnly _files As New List(Of String)
        Public Property FileName As String

        Public Function NewZip(zipPath As String) As Boolean
            FileName = zipPath
            _files.Clear()
            Return True
        End Function

        ''' <summary>
        ''' saveExtraPath is ignored, every entry is stored under its bare file name, and a folder
        ''' path is not expanded, whereas Chilkat's AppendOneFileOrDir adds a folder's contents and
        ''' can keep relative paths.
        ''' </summary>
        Public Function AppendOneFileOrDir(path As String, saveExtraPath As Boolean) As Boolean
            _files.Add(path)
            Return True
        End Function

        ''' <summary>
        ''' A failure such as a missing file escapes as an exception, whereas Chilkat reports it by
        ''' returning False.
        ''' </summary>
        Public Function WriteZipAndClose() As Boolean
            If File.Exists(FileName) Then File.Delete(FileName)
            Using archive As ZipArchive = ZipFile.Open(FileName, ZipArchiveMode.Create)
                For Each file As String In _files
                    archive.CreateEntryFromFile(file, IO.Path.GetFileName(file))
                Next
            End Using
            Return True
        End Function
    End Class

End Namespace
