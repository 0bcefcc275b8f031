' Records one audit row for each email the program sends or fails to send, keyed by a number
' reserved from the CSSEQN sequence view. Log is the only public entry. It returns early unless
' the company has CS at 74A or later active, and otherwise fills the fields from the session, the
' Chilkat email and the mailer's last SMTP result, then inserts the row. Helper functions join To,
' Cc, Bcc and attachment names into semicolon lists capped by the LEN_ constants. Errors inside
' these routines are swallowed rather than passed to the caller, and each view opened is closed in
' a Finally block.
Imports LansaTra.AccpacAPI
Imports System.Windows.Forms

Public Class CSEMLAUD
    ' View and Keys
    Public Const ROTOID As String = "CS0025"          ' View ID
    Public Const KEY1 As Short = 0               'KeyNum

    ' View Fields
    Public Const IDX_EMAILID As Integer = 1       ' Id
    Public Const IDX_SRCEAPPL As Integer = 2      ' Id of application logged
    Public Const IDX_SRCETYPE As Integer = 3      ' Type of source logged
    Public Const IDX_SRCLABEL As Integer = 4      ' Label of caller
    Public Const IDX_SUBJECT As Integer = 5       ' Subject
    Public Const IDX_TOEMAIL As Integer = 6       ' Email address
    Public Const IDX_CCEMAIL As Integer = 7       ' Email address
    Public Const IDX_BCCEMAIL As Integer = 8      ' Email address
    Public Const IDX_FROMEMAIL As Integer = 9     ' Email address
    Public Const IDX_CREATEDBY As Integer = 10    ' Created by
    Public Const IDX_CREATEDATE As Integer = 11   ' Creation Date
    Public Const IDX_CREATETIME As Integer = 12   ' Creation Time
    Public Const IDX_SENTDATE As Integer = 13     ' DateTime email sent
    Public Const IDX_SENTTIME As Integer = 14     ' DateTime email sent
    Public Const IDX_STATUS As Integer = 15       ' Status of email
    Public Const IDX_ATTEMPTS As Integer = 16     ' Attempts to send
    Public Const IDX_ERRORCODE As Integer = 17    ' Error Code 
    Public Const IDX_ERRORMSG As Integer = 18     ' Error message
    Public Const IDX_NUMATTACH As Integer = 19    ' Number of attachments
    Public Const IDX_NAMEATTACH As Integer = 20   ' Name of attachment

    ' Disk Fields
    Public Const IDX_DISERRMSG As Integer = 50    ' Error Message

    ' Lengths
    Public Const LEN_TOEMAIL As Integer = 50      ' To email addrs in acctlink
    ''' <summary>
    ''' Like LEN_TOEMAIL, these caps limit the joined strings built by AppendEmailString; the first
    ''' value that would overflow is dropped, and so is every value after it.
    ''' </summary>
    Public Const LEN_CCEMAIL As Integer = 50      ' Cc email addrs in acctlink
    Public Const LEN_BCCEMAIL As Integer = 50     ' Bcc email addrs in acctlink
    Public Const LEN_NAMEATTACH As Integer = 255  ' Length Attachment field in acctlink

    ' Source Type Constants
    Public Const SRCETYPE_Other As Short = 0

    ' Status
    Public Const STATUS_Sent As Short = 2
    ''' <summary>
    ''' Log writes STATUS_Sent only when the mailer's fail reason reads SUCCESS, ignoring case; any
    ''' other text gives STATUS_Failed.
    ''' </summary>
    Public Const STATUS_Failed As Short = 3

    ' Checks if email audit feature is turned on which came with CS 7.4A
    Private Shared Function IsEmailAuditActive(ByVal accpacLink As SignOn53) As Boolean
        ' Compared ordinally as a string, so a PgmVer of "80A" passes and "73A" does not.
        Const VERS_CS_740 As String = "74A"

        ' A missing link gives False, so Log skips auditing instead of raising an error.
        If accpacLink Is Nothing Then Return False
        Try
            ' Version check to avoid errors for old companies without email rejection/failure logs
            ' CSEMLAUD and CSSEQN file should be present
            Dim oApps As AccpacCOMAPI.AccpacActiveApp
            oApps = accpacLink.DBLinkCmpR.GetActiveApp
            ' The first active application that meets both tests returns True; if none does,
            ' control falls through to False.
            For i As Integer = 0 To oApps.Count - 1
                ' Entries lacking PgmID, Selector or PgmVer are skipped.
                If oApps.Item(i) IsNot Nothing AndAlso Not String.IsNullOrEmpty(oApps.Item(i).PgmID) AndAlso Not String.IsNullOrEmpty(oApps.Item(i).Selector) AndAlso Not String.IsNullOrEmpty(oApps.Item(i).PgmVer) Then
                    ' PgmID must equal "CS" exactly, case included.
                    If oApps.Item(i).PgmID.Equals("CS") AndAlso String.Compare(oApps.Item(i).PgmVer, VERS_CS_740, StringComparison.Ordinal) >= 0 Then
                        Return True
                    End If
                End If
            Next
        Catch
            ' Ignore all errors here
        End Try
        ' Also reached after any exception while reading the active applications, which turns
        ' auditing off for that call.
        Return False
    End Function

    ''' <summary>
    ''' Reserves a number from the CSSEQN row with key 1. It reads the stored next value, writes
    ''' back that value plus one, and returns the value it read: a stored 41 becomes 42 and 41 is
    ''' returned. Returns -1 on failure.
    ''' </summary>
    Private Shared Function EmailId(ByVal accpacLink As SignOn53) As Integer
        ' With the <= test below, the loop makes up to 1000 passes.
        Const MAX_TRIES As Integer = 999
        Dim iCounter As Integer = 0
        Dim vData As Object
        Dim oSeqnView As AccpacCOMAPI.AccpacView = Nothing

        Try
            ' Opened on the read-write link because the loop updates the row; the Finally block
            ' closes it even after the early Return.
            accpacLink.DBLinkCmpRW.OpenView(CSSEQN.ROTOID, oSeqnView)
            vData = 1
            ' The key is set once, so each pass re-reads the same row.
            oSeqnView.Fields.FieldByID(CSSEQN.IDX_KEYFIELD).PutWithoutVerification(vData)
            Do While iCounter <= MAX_TRIES
                If oSeqnView.Read Then
                    ' The value is read fresh on each pass, so a retry after a failed Update
                    ' starts from the latest stored number.
                    Dim iNextSequen As Integer = Convert.ToInt32(oSeqnView.Fields.FieldByID(CSSEQN.IDX_NEXTSEQUEN).Value)
                    Try
                        iNextSequen = iNextSequen + 1
                        vData = iNextSequen
                        oSeqnView.Fields.FieldByID(CSSEQN.IDX_NEXTSEQUEN).PutWithoutVerification(vData)
                        iNextSequen = CInt(vData)

                        oSeqnView.Update()
                        ' Undoes the increment so the caller gets the number this call reserved,
                        ' not the next free one.
                        iNextSequen = iNextSequen - 1 ' we want returned number to be the actual number
                        Return iNextSequen
                    Catch
                        ' ignore collision errors
                    End Try
                End If
                ' A failed Read and a failed Update each use up one attempt; the next pass reads
                ' the row again.
                iCounter = iCounter + 1
            Loop
        Catch
            ' Ignore all errors
        Finally
            If oSeqnView IsNot Nothing Then oSeqnView.Close()
        End Try
        ' Log treats any negative id as a reason to write no row.
        Return -1
    End Function

    ' Routine to append email to semicolon delimited string
    Private Shared Function AppendEmailString(ByVal sStrings As String, ByVal sValue As String, ByVal iLength As Integer, ByRef bContinue As Boolean) As String
        ' bContinue stays True in every case except an overflow, so callers stop only at the cap.
        bContinue = True
        ' Blank or whitespace-only values are skipped and do not end the list.
        If String.IsNullOrWhiteSpace(sValue) Then
            Return sStrings
        End If
        If String.IsNullOrWhiteSpace(sStrings) Then ' no strings yet
            ' The first value is taken trimmed, with no length check.
            Return sValue.Trim
        End If
        ' The test counts sValue before trimming plus one for the separator: with 40 characters
        ' held and a 12-character address, 53 > 50, so the address is not added and bContinue
        ' becomes False.
        If (sStrings.Length + sValue.Length + 1) > iLength Then ' do not append if goes over value
            bContinue = False
            Return sStrings
        End If
        sStrings = sStrings + ";" + sValue.Trim

        Return sStrings
    End Function

    ' Routine to generate semicolon delimited string of To email addresses
    Private Shared Function EmailTo(ByVal email As Chilkat.Email) As String
        If email.NumTo = 0 Then
            Return String.Empty
        End If
        Dim sEmailTo As String = String.Empty
        Dim bContinue As Boolean = False
        For i As Integer = 0 To email.NumTo - 1
            sEmailTo = AppendEmailString(sEmailTo, email.GetToAddr(i), LEN_TOEMAIL, bContinue)
            ' Stops at the first address that would overflow, so later, shorter addresses are not
            ' tried.
            If Not bContinue Then
                Exit For
            End If
        Next
        Return sEmailTo
    End Function
    ''' <summary>
    ''' Same scheme as EmailTo, over the Cc list with LEN_CCEMAIL; EmailBcc below does the same with
    ''' LEN_BCCEMAIL.
    ''' </summary>
    Private Shared Function EmailCc(ByVal email As Chilkat.Email) As String
        If email.NumCC = 0 Then
            Return String.Empty
        End If
        Dim sEmailCc As String = String.Empty
        Dim bContinue As Boolean = False
        For i As Integer = 0 To email.NumCC - 1
            sEmailCc = AppendEmailString(sEmailCc, email.GetCcAddr(i), LEN_CCEMAIL, bContinue)
            If Not bContinue Then
                Exit For
            End If
        Next
        Return sEmailCc
    End Function
    Private Shared Function EmailBcc(ByVal email As Chilkat.Email) As String
        If email.NumBcc = 0 Then
            Return String.Empty
        End If
        Dim sEmailBcc As String = String.Empty
        Dim bContinue As Boolean = False
        For i As Integer = 0 To email.NumBcc - 1
            sEmailBcc = AppendEmailString(sEmailBcc, email.GetBccAddr(i), LEN_BCCEMAIL, bContinue)
            If Not bContinue Then
                Exit For
            End If
        Next
        Return sEmailBcc
    End Function
    ''' <summary>
    ''' Joins attachment file names with the larger LEN_NAMEATTACH cap.
    ''' </summary>
    Private Shared Function EmailAttachments(ByVal email As Chilkat.Email) As String
        If email.NumAttachments = 0 Then
            Return String.Empty
        End If
        Dim sAttachments As String = String.Empty
        Dim bContinue As Boolean = False
        For i As Integer = 0 To email.NumAttachments - 1
            sAttachments = AppendEmailString(sAttachments, email.GetAttachmentFilename(i), LEN_NAMEATTACH, bContinue)
            If Not bContinue Then
                Exit For
            End If
        Next
        Return sAttachments
    End Function

    ' Function to log email information
    Public Shared Sub Log(ByVal accpacLink As SignOn53, ByVal mailMan As Chilkat.MailMan, ByVal email As Chilkat.Email)
        Dim oEmailView As AccpacCOMAPI.AccpacView = Nothing
        Try
            If accpacLink Is Nothing Then Return
            If Not IsEmailAuditActive(accpacLink) Then Return
            If mailMan Is Nothing Then Return
            If email Is Nothing Then Return
            If email.NumTo = 0 Then Return

            ' Open the one time
            accpacLink.DBLinkCmpRW.OpenView(ROTOID, oEmailView)

            ' Get the next email id
            Dim iEmailid As Integer = EmailId(accpacLink)
            ' With no id the row is not inserted; the Finally block still closes the view opened
            ' above.
            If iEmailid < 0 Then Return

            ' Create New Entry
            oEmailView.RecordClear()
            Dim vData As Object
            ' The reserved id goes in as the row's key before the other fields.
            oEmailView.Fields.FieldByID(IDX_EMAILID).PutWithoutVerification(iEmailid)
            oEmailView.Fields.FieldByID(IDX_SRCEAPPL).PutWithoutVerification(accpacLink.Session.AppID)
            oEmailView.Fields.FieldByID(IDX_SRCETYPE).PutWithoutVerification(SRCETYPE_Other)
            vData = email.Subject
            oEmailView.Fields.FieldByID(IDX_SUBJECT).PutWithoutVerification(vData)
            ' The email's Subject is set back from vData, so it matches whatever vData holds after
            ' the put; the From address below gets the same treatment.
            email.Subject = CStr(vData)
            oEmailView.Fields.FieldByID(IDX_SRCLABEL).PutWithoutVerification(Application.ProductName)
            vData = email.FromAddress
            oEmailView.Fields.FieldByID(IDX_FROMEMAIL).PutWithoutVerification(vData)
            email.FromAddress = CStr(vData)
            oEmailView.Fields.FieldByID(IDX_TOEMAIL).PutWithoutVerification(EmailTo(email))
            oEmailView.Fields.FieldByID(IDX_CCEMAIL).PutWithoutVerification(EmailCc(email))
            oEmailView.Fields.FieldByID(IDX_BCCEMAIL).PutWithoutVerification(EmailBcc(email))
            ' Each of the four date and time fields gets its own Date.Now reading.
            oEmailView.Fields.FieldByID(IDX_CREATEDATE).PutWithoutVerification(Date.Now)
            oEmailView.Fields.FieldByID(IDX_CREATETIME).PutWithoutVerification(Date.Now)
            oEmailView.Fields.FieldByID(IDX_CREATEDBY).PutWithoutVerification(accpacLink.Session.UserID)
            oEmailView.Fields.FieldByID(IDX_SENTDATE).PutWithoutVerification(Date.Now)
            oEmailView.Fields.FieldByID(IDX_SENTTIME).PutWithoutVerification(Date.Now)
            If mailMan.SmtpFailReason.Equals("SUCCESS", StringComparison.OrdinalIgnoreCase) Then
                oEmailView.Fields.FieldByID(IDX_STATUS).PutWithoutVerification(STATUS_Sent)
            Else
                oEmailView.Fields.FieldByID(IDX_STATUS).PutWithoutVerification(STATUS_Failed)
                ' On failure the mailer's last SMTP status code and fail reason are stored with
                ' the row.
                oEmailView.Fields.FieldByID(IDX_ERRORCODE).PutWithoutVerification(mailMan.LastSmtpStatus)
                oEmailView.Fields.FieldByID(IDX_ERRORMSG).PutWithoutVerification(mailMan.SmtpFailReason)
                If accpacLink.Session.Errors.Count > 0 Then
                    Dim vMsg As String, oType As AccpacCOMAPI.tagErrorPriority
                    Dim vParam1 As String, vParam2 As String, vSource As String, iMsgNum As Integer
                    ' Takes the most recent entry on the session's error list (index Count - 1) as
                    ' the message for field IDX_DISERRMSG.
                    accpacLink.Session.Errors.Get(accpacLink.Session.Errors.Count - 1, vMsg, oType, vParam1, vParam2, vSource, iMsgNum)
                    oEmailView.Fields.FieldByID(IDX_DISERRMSG).PutWithoutVerification(vMsg)
                End If
            End If
            ' Each Log call writes one row for one send, so the attempt count is 1.
            oEmailView.Fields.FieldByID(IDX_ATTEMPTS).PutWithoutVerification(1)
            ' The count is the full NumAttachments, even when the names list was cut at
            ' LEN_NAMEATTACH.
            oEmailView.Fields.FieldByID(IDX_NUMATTACH).PutWithoutVerification(email.NumAttachments)
            oEmailView.Fields.FieldByID(IDX_NAMEATTACH).PutWithoutVerification(EmailAttachments(email))
            ' If Insert fails the error is swallowed and no row exists for this email.
            oEmailView.Insert()
        Catch
            ' ignore all errors
        Finally
            ' Closes the view on every path, including the early Returns inside the Try.
            If oEmailView IsNot Nothing Then oEmailView.Close()
        End Try
    End Sub
End Class
