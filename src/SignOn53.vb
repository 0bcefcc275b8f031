Imports System.IO
Imports AccpacCOMAPI
Imports LansaTra.AccpacAPI
Imports LansaTra.DBToolsLib
Imports LansaTra.DBTestLib

''' <summary>
''' A Sage 300 sign-on to one company, with a read-only and a read/write link to its database. It
''' dumps and loads companies (through Sage's utilities, or Fast DB Tools when the credentials name a
''' server) and runs the Sage data integrity check, logging through Tools.
''' </summary>
Public Class SignOn53
    ''' <summary>
    ''' Both constants identify the calling program to Session.Init on every sign-on.
    ''' </summary>
    Private Const AppId As String = "CS"
    Private Const ProgramName As String = "CS1000"

    Private ReadOnly _myTools As Tools

    Public Property Session As AccpacSession
    Public Property DBLinkCmpR As AccpacDBLink
    Public Property DBLinkCmpRW As AccpacDBLink

    Public Sub New(ByVal tools As Tools)
        _myTools = tools
    End Sub

    ''' <summary>
    ''' On failure the session's errors are logged (unless bDoNotLog) and False is returned.
    ''' </summary>
    Public Function SignMeOn(ByVal user As String, ByVal password As String, ByVal orgId As String, ByVal version As String, ByVal bDoNotLog As Boolean) As Boolean
        ' A new session is built on every call, so the catch block reads this attempt's Errors
        ' even when Init fails.
        Session = New AccpacSession
        Try
            Session.Init(String.Empty, AppId, ProgramName, version)
            ' Any failure from Init through the opening of both links drops to the catch, which
            ' logs and signs off.
            Session.Open(user, password, orgId, Date.Today, 0, String.Empty)
            ' Both links are opened with the same link type argument, one read-only and one
            ' read/write.
            DBLinkCmpR = Session.OpenDBLink(1, tagDBLinkFlagsEnum.DBLINK_FLG_READONLY)
            DBLinkCmpRW = Session.OpenDBLink(1, tagDBLinkFlagsEnum.DBLINK_FLG_READWRITE)
            ' The sign-on is logged only when it succeeds and bDoNotLog is False.
            If Not bDoNotLog Then _myTools.LogIt(Tools.LogIndent & String.Format(My.Resources.SIGNON_MESSAGE, orgId, Session.UserID))
            Return True
        Catch ex As Exception
            If Not bDoNotLog Then
                ' Each Sage error in the session's collection is logged on its own line. Of the
                ' values Get returns, only the message is used.
                For i As Integer = 0 To Session.Errors.Count - 1
                    Dim sMsg As String = Nothing, oType As tagErrorPriority, sParam1 As String = Nothing, sParam2 As String = Nothing, sSource As String = Nothing, iNum As Integer
                    Session.Errors.Get(i, sMsg, oType, sParam1, sParam2, sSource, iNum)
                    _myTools.LogIt(Tools.LogIndent & sMsg)
                Next
                ' When Sage recorded no errors, the exception's message is logged instead, so this
                ' branch always writes at least one line.
                If Session.Errors.Count = 0 Then _myTools.LogIt(Tools.LogIndent & ex.Message)
            End If
            ' Signing off clears both links and closes the session if Open had succeeded, so a
            ' partial sign-on is not left behind.
            SignMeOff()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Closes the links and the session; safe to call again.
    ''' </summary>
    Public Sub SignMeOff()
        ' The links are dropped before the close, and this happens even when no session exists.
        DBLinkCmpR = Nothing
        DBLinkCmpRW = Nothing
        ' The IsOpened test means a second call, or a call after a failed Open, only clears the
        ' links and logs nothing.
        If Session IsNot Nothing AndAlso Session.IsOpened Then
            Session.Close()
            ' This sign-off message is written whatever bDoNotLog was given to SignMeOn.
            _myTools.LogIt(Tools.LogIndent & String.Format(My.Resources.SIGNOFF_MESSAGE, Session.CompanyID))
        End If
    End Sub

    ''' <summary>
    ''' Organisations that are companies, not system databases: ID and description.
    ''' </summary>
    Public ReadOnly Property CompanyOrgIDs As Dictionary(Of String, String)
        Get
            Dim companies As New Dictionary(Of String, String)
            For Each org As AccpacOrg In AccpacOrgs.ReadAll()
                Dim info As New OrgInfo With {.Id = org.OrgID, .SystemId = org.SystemOrgID}
                ' OrgInfo decides from the ID and system ID whether an entry is a system database.
                ' A repeated ID keeps the first description.
                If Not info.IsSystem AndAlso Not companies.ContainsKey(org.OrgID) Then companies.Add(org.OrgID, org.Description)
            Next
            Return companies
        End Get
    End Property

    Private Function FastConnectionString(ByVal credentials As Credentials) As String
        Return _myTools.BuildConnectionString(credentials.ServerName, credentials.UserID, credentials.ClearPassword, credentials.Database)
    End Function

    Public Function DumpCompany(ByVal dumpFolder As String, ByVal orgId As String, ByVal credentials As Credentials) As Boolean
        Dim timer As Stopwatch = Stopwatch.StartNew()
        ' A server name in the credentials selects Fast DB Tools. An empty one selects Sage's dump
        ' utility.
        Dim bFast As Boolean = Not String.IsNullOrEmpty(credentials.ServerName)
        Try
            ' The company must be known to Sage on both paths, so an unknown ID fails before any
            ' dump starts.
            If Not AccpacOrgs.ReadAll().Any(Function(o) o.OrgID = orgId) Then
                _myTools.LogIt(String.Format(My.Resources.ERROR_DATABASE_ID_NOT_EXIST, orgId), EventLogEntryType.Error)
                Return False
            End If
            If bFast Then
                _myTools.LogIt(String.Format(My.Resources.MSG_FAST_DBDUMP_STARTED, orgId))
                Dim myDataset As New Dataset(FastConnectionString(credentials))
                myDataset.Dump(dumpFolder, orgId, credentials.DataFormat)
                _myTools.LogIt(String.Format(My.Resources.MSG_FAST_DBDUMP_COMPLETED, orgId, _myTools.ElapsedTime(timer)))
            Else
                _myTools.LogIt(String.Format(My.Resources.MSG_DBDUMP_STARTED, orgId))
                AccpacDatabaseDump.Dump(orgId, dumpFolder)
                _myTools.LogIt(String.Format(My.Resources.MSG_DBDUMP_COMPLETED, orgId, _myTools.ElapsedTime(timer)))
            End If
            Return True
        Catch ex As Exception
            ' The failure message depends on the path, but it always receives the company ID, the
            ' elapsed time and the exception message.
            _myTools.LogIt(String.Format(If(bFast, My.Resources.ERROR_FAST_DBDUMP_FAILED, My.Resources.ERROR_DBDUMP_FAILED), orgId, _myTools.ElapsedTime(timer), ex.Message), EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the dump of orgId into credentials.OrgIDRestoreAs.
    ''' </summary>
    Public Function LoadCompany(ByVal dumpFolder As String, ByVal orgId As String, ByVal credentials As Credentials) As Boolean
        Dim timer As Stopwatch = Stopwatch.StartNew()
        Dim bFast As Boolean = Not String.IsNullOrEmpty(credentials.ServerName)
        ' An empty OrgID in the credentials restores under the dump's own ID. Otherwise
        ' OrgIDRestoreAs is used, so loading ABC with OrgID set and OrgIDRestoreAs XYZ targets
        ' XYZ.
        Dim sRestoreAs As String = If(String.IsNullOrEmpty(credentials.OrgID), orgId, credentials.OrgIDRestoreAs)
        Try
            If Not Directory.Exists(dumpFolder) Then
                _myTools.LogIt(String.Format(My.Resources.ERROR_EXTRACTION_FOLDER_NOT_EXIST, dumpFolder), EventLogEntryType.Error)
                Return False
            End If
            ' Both paths require the dump folder to hold a dictionary file named after the source
            ' company, such as ABC.DCT for ABC.
            Dim sDictionary As String = Path.Combine(dumpFolder, orgId & ".DCT")
            If Not File.Exists(sDictionary) Then
                _myTools.LogIt(String.Format(My.Resources.ERROR_EXTRACTION_FILE_NOT_EXIST, sDictionary), EventLogEntryType.Error)
                Return False
            End If
            If sRestoreAs <> orgId Then _myTools.LogIt(Tools.LogIndent & String.Format(My.Resources.MSG_RESTORE_ORGID_AS, orgId, sRestoreAs))
            If bFast Then
                _myTools.LogIt(String.Format(My.Resources.MSG_FAST_DBLOAD_STARTED, orgId))
                Dim myDataset As New Dataset(FastConnectionString(credentials))
                myDataset.Load(dumpFolder, orgId, credentials.DataFormat)
                _myTools.LogIt(String.Format(My.Resources.MSG_FAST_DBLOAD_COMPLETED, orgId, _myTools.ElapsedTime(timer)))
            Else
                ' Only the Sage path checks that the target company already exists. The fast path
                ' goes straight to the load.
                If Not AccpacOrgs.ReadAll().Any(Function(o) o.OrgID = sRestoreAs) Then
                    _myTools.LogIt(String.Format(My.Resources.ERROR_DATABASE_ID_NOT_EXIST, sRestoreAs), EventLogEntryType.Error)
                    Return False
                End If
                _myTools.LogIt(String.Format(My.Resources.MSG_DBLOAD_STARTED, orgId))
                AccpacDatabaseDump.Load(dumpFolder, orgId, sRestoreAs)
                _myTools.LogIt(String.Format(My.Resources.MSG_DBLOAD_COMPLETED, orgId, _myTools.ElapsedTime(timer)))
            End If
            Return True
        Catch ex As Exception
            _myTools.LogIt(String.Format(If(bFast, My.Resources.ERROR_FAST_DBLOAD_FAILED, My.Resources.ERROR_DBLOAD_FAILED), orgId, _myTools.ElapsedTime(timer), ex.Message), EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs Sage's data integrity check of the signed-on company (Administrative Services only with
    ''' checkAll), reporting to callback; the E: and W: lines go to Tools.IntegrityCheckFilePath.
    ''' </summary>
    Public Function DataIntegrity(ByVal checkAll As Boolean, ByVal credentials As Credentials, ByVal callback As TestCallbackType, ByRef testResults As TestResults) As Boolean
        ' Session.CompanyID is read outside the Try, so calling this before any SignMeOn throws to
        ' the caller.
        Dim sOrgId As String = Session.CompanyID
        Dim check As New AccpacDataIntegrity
        ' report returns True when no callback is given, and otherwise the callback's result.
        ' Every event carries the company ID as its database name.
        Dim report = Function(id As TestEventID, msg As String) callback Is Nothing OrElse callback(New TestEvent With {.eventId = id, .databaseName = sOrgId, .msg = msg})
        Try
            If Not checkAll Then _myTools.LogIt(Tools.LogIndent & My.Resources.MSG_AS_DIC_NOT_PERFORMED)
            report(TestEventID.Started, String.Format(My.Resources.MSG_DIC_STARTED, sOrgId))
            ' Each table name the check reports becomes a Progress event, and Check gets back the
            ' callback's Boolean for it.
            check.Check(sOrgId, checkAll, _myTools.IntegrityCheckFilePath(sOrgId), Function(table) report(TestEventID.Progress, table))
            ' testResults is ByRef and created on first use, so passing the same object for
            ' several companies sums their errors and warnings.
            If testResults Is Nothing Then testResults = New TestResults
            testResults.totalErrors += check.Errors
            testResults.totalWarnings += check.Warnings
            Return True
        Catch ex As Exception
            _myTools.LogIt(Tools.LogIndent & ex.Message, EventLogEntryType.Error)
            Return False
        Finally
            ' Finished is sent from Finally, so the callback sees it after both success and
            ' failure.
            report(TestEventID.Finished, String.Empty)
        End Try
    End Function

End Class
