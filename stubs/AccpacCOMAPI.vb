' Stand-in for Sage 300 itself (a host program that can't be had here): its COM API session,
' database links and views, its Database Dump and Load utilities and its Data Integrity check.
' A company's database is the folder <SharedData>/DATA/<OrgID>/ holding one tab-separated text file
' per view, named by view ID (CS0020.txt, CS0025.txt, ...), where field index i is column i and
' field 1 is the key; CSAPP.txt lists the active applications (PGMID, SELECTOR, PGMVER a line).
Imports System.Globalization
Imports LansaTra.AccpacAPI

Namespace AccpacCOMAPI

    Public Enum tagErrorPriority
        ERRORPRIORITY_MESSAGE = 0
        ERRORPRIORITY_WARNING = 2
        ERRORPRIORITY_ERROR = 3
        ERRORPRIORITY_SEVERE = 4
    End Enum

    Public Enum tagDBLinkFlagsEnum
        DBLINK_FLG_READWRITE = 0
        DBLINK_FLG_READONLY = 1
    End Enum

    Public Class AccpacErrors
        Private ReadOnly _messages As New List(Of String)

        Public ReadOnly Property Count As Integer
            Get
                Return _messages.Count
            End Get
        End Property

        Public Sub Put(message As String)
            _messages.Add(message)
        End Sub

        ''' <summary>
        ''' Every message comes back with error priority, source "AccpacSession", empty parameters
        ''' and its index as message number, whereas Sage 300 reports each message's own priority,
        ''' source and number.
        ''' </summary>
        Public Sub [Get](index As Integer, ByRef message As String, ByRef priority As tagErrorPriority, ByRef param1 As String,
                         ByRef param2 As String, ByRef source As String, ByRef messageNumber As Integer)
            message = _messages(index) : priority = tagErrorPriority.ERRORPRIORITY_ERROR
            param1 = String.Empty : param2 = String.Empty : source = "AccpacSession" : messageNumber = index
        End Sub
    End Class

    ''' <summary>
    ''' Open signs a user on to a company listed in ORGS.ISM whose data folder exists; a failure
    ''' throws and leaves its reason in Errors.
    ''' </summary>
    Public Class AccpacSession
        Public ReadOnly Property Errors As New AccpacErrors
        Public Property AppID As String
        Public Property UserID As String
        Public Property CompanyID As String
        Public Property IsOpened As Boolean

        Public Sub Init(objectHandle As String, appId As String, programName As String, appVersion As String)
            Me.AppID = appId
        End Sub

        ''' <summary>
        ''' The password, session date, flags and reserved argument are ignored, so any password
        ''' signs on to a listed company; Sage 300 checks the password and fails the sign-on when it
        ''' does not match.
        ''' </summary>
        Public Sub Open(user As String, password As String, companyId As String, sessionDate As Date, flags As Integer, reserved As String)
            Dim config As AccpacConfig = AccpacConfig.GetInstance()
            Dim fail As String = Nothing
            If Not config.IsInstalled Then
                fail = "Sage 300 is not installed."
            ElseIf String.IsNullOrWhiteSpace(user) Then
                fail = "Invalid sign-on: the user ID is blank."
            ElseIf Not AccpacOrgs.ReadAll().Any(Function(o) o.OrgID = companyId) OrElse Not Directory.Exists(config.CompanyDataFolder(companyId)) Then
                fail = String.Format("Database {0} does not exist.", companyId)
            End If
            If fail IsNot Nothing Then
                Errors.Put(fail)
                Throw New InvalidOperationException(fail)
            End If
            UserID = user.ToUpperInvariant()
            Me.CompanyID = companyId
            IsOpened = True
        End Sub

        ''' <summary>
        ''' linkType is ignored and every link points at the company's data folder, whereas Sage 300
        ''' opens either the system database or the company database according to it.
        ''' </summary>
        Public Function OpenDBLink(linkType As Integer, flags As tagDBLinkFlagsEnum) As AccpacDBLink
            If Not IsOpened Then Throw New InvalidOperationException("The session is not open.")
            Return New AccpacDBLink(AccpacConfig.GetInstance().CompanyDataFolder(CompanyID), flags = tagDBLinkFlagsEnum.DBLINK_FLG_READONLY)
        End Function

        Public Sub Close()
            IsOpened = False
        End Sub
    End Class

    Public Class AccpacActiveApplication
        Public Property PgmID As String
        Public Property Selector As String
        Public Property PgmVer As String
    End Class

    Public Class AccpacActiveApp
        Private ReadOnly _apps As List(Of AccpacActiveApplication)

        Public Sub New(apps As List(Of AccpacActiveApplication))
            _apps = apps
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _apps.Count
            End Get
        End Property

        Public ReadOnly Property Item(index As Integer) As AccpacActiveApplication
            Get
                Return _apps(index)
            End Get
        End Property
    End Class

    Public Class AccpacDBLink
        Private ReadOnly _folder As String
        Private ReadOnly _readOnly As Boolean

        Public Sub New(folder As String, isReadOnly As Boolean)
            _folder = folder
            _readOnly = isReadOnly
        End Sub

        Public Function GetActiveApp() As AccpacActiveApp
            Dim apps As New List(Of AccpacActiveApplication)
            For Each row As String() In ViewFile.ReadRows(Path.Combine(_folder, "CSAPP.txt"))
                apps.Add(New AccpacActiveApplication With {.PgmID = ViewFile.Column(row, 0), .Selector = ViewFile.Column(row, 1), .PgmVer = ViewFile.Column(row, 2)})
            Next
            Return New AccpacActiveApp(apps)
        End Function

        Public Sub OpenView(viewId As String, ByRef view As AccpacView)
            Dim file As String = Path.Combine(_folder, viewId & ".txt")
            If Not IO.File.Exists(file) Then Throw New InvalidOperationException(String.Format("View {0} does not exist.", viewId))
            view = New AccpacView(file, _readOnly)
        End Sub
    End Class

    Public Class AccpacViewField
        Friend Value_ As String = String.Empty

        Public ReadOnly Property Value As Object
            Get
                Return Value_
            End Get
        End Property

        Public Sub PutWithoutVerification(ByRef value As Object)
            Value_ = ViewFile.Text(value)
        End Sub
    End Class

    Public Class AccpacViewFields
        Private ReadOnly _fields As New SortedDictionary(Of Integer, AccpacViewField)

        Public Function FieldByID(id As Integer) As AccpacViewField
            If Not _fields.ContainsKey(id) Then _fields(id) = New AccpacViewField
            Return _fields(id)
        End Function

        Friend Function ToRow() As String()
            Dim width As Integer = If(_fields.Count = 0, 1, _fields.Keys.Max() + 1)
            Dim row(width - 1) As String
            For i As Integer = 0 To width - 1
                row(i) = If(_fields.ContainsKey(i), _fields(i).Value_, String.Empty)
            Next
            Return row
        End Function

        Friend Sub FromRow(row As String())
            _fields.Clear()
            For i As Integer = 0 To row.Length - 1
                FieldByID(i).Value_ = row(i)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The record in Fields is read, updated and inserted by its key, field 1.
    ''' </summary>
    Public Class AccpacView
        Private ReadOnly _file As String
        Private ReadOnly _readOnly As Boolean
        Public ReadOnly Property Fields As New AccpacViewFields

        Public Sub New(file As String, isReadOnly As Boolean)
            _file = file
            _readOnly = isReadOnly
        End Sub

        Private ReadOnly Property Key As String
            Get
                Return Fields.FieldByID(1).Value_
            End Get
        End Property

        Private Function IndexOfKey(rows As List(Of String())) As Integer
            Dim k As String = Key
            Return rows.FindIndex(Function(r) ViewFile.Column(r, 1) = k)
        End Function

        Public Sub RecordClear()
            Fields.FromRow(New String() {})
        End Sub

        Public Function Read() As Boolean
            Dim rows As List(Of String()) = ViewFile.ReadRows(_file)
            Dim i As Integer = IndexOfKey(rows)
            If i < 0 Then Return False
            Fields.FromRow(rows(i))
            Return True
        End Function

        Public Sub Update()
            Dim rows As List(Of String()) = ViewFile.ReadRows(_file)
            Dim i As Integer = IndexOfKey(rows)
            If i < 0 Then Throw New InvalidOperationException("Record does not exist.")
            rows(i) = Fields.ToRow()
            Write(rows)
        End Sub

        Public Sub Insert()
            Dim rows As List(Of String()) = ViewFile.ReadRows(_file)
            If IndexOfKey(rows) >= 0 Then Throw New InvalidOperationException("Record already exists.")
            rows.Add(Fields.ToRow())
            Write(rows)
        End Sub

        Private Sub Write(rows As List(Of String()))
            If _readOnly Then Throw New InvalidOperationException("The database link is read-only.")
            ViewFile.WriteRows(_file, rows)
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Friend Module ViewFile
        Function ReadRows(file As String) As List(Of String())
            Dim rows As New List(Of String())
            If Not IO.File.Exists(file) Then Return rows
            For Each line As String In IO.File.ReadAllLines(file)
                If line.Length > 0 Then rows.Add(line.Split(ControlChars.Tab))
            Next
            Return rows
        End Function

        Sub WriteRows(file As String, rows As List(Of String()))
            IO.File.WriteAllLines(file, rows.Select(Function(r) String.Join(ControlChars.Tab, r)))
        End Sub

        Function Column(row As String(), i As Integer) As String
            Return If(i < row.Length, row(i).Trim, String.Empty)
        End Function

        Function Text(value As Object) As String
            If value Is Nothing Then Return String.Empty
            If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return Convert.ToString(value, CultureInfo.InvariantCulture).Replace(ControlChars.Tab, " "c).Replace(ControlChars.Cr, " "c).Replace(ControlChars.Lf, " "c)
        End Function
    End Module

    ''' <summary>
    ''' Sage's Database Dump and Load utilities: a dump writes &lt;dump&gt;/&lt;OrgID&gt;.DCT, naming the
    ''' table files one a line, and copies them into &lt;dump&gt;/&lt;OrgID&gt;/; a load reads them back into
    ''' a company, replacing its tables.
    ''' </summary>
    Public Class AccpacDatabaseDump

        Public Shared Sub Dump(orgId As String, dumpFolder As String)
            Dim source As String = AccpacConfig.GetInstance().CompanyDataFolder(orgId)
            If Not Directory.Exists(source) Then Throw New DirectoryNotFoundException(String.Format("Database {0} does not exist.", orgId))
            Dim target As String = Path.Combine(dumpFolder, orgId)
            Directory.CreateDirectory(target)
            Dim tables As New List(Of String)
            For Each file As String In Directory.GetFiles(source).OrderBy(Function(f) f, StringComparer.Ordinal)
                IO.File.Copy(file, Path.Combine(target, Path.GetFileName(file)), True)
                tables.Add(Path.GetFileName(file))
            Next
            IO.File.WriteAllLines(Path.Combine(dumpFolder, orgId & ".DCT"), tables)
        End Sub

        Public Shared Sub Load(dumpFolder As String, orgId As String, targetOrgId As String)
            Dim dictionary As String = Path.Combine(dumpFolder, orgId & ".DCT")
            Dim source As String = Path.Combine(dumpFolder, orgId)
            If Not IO.File.Exists(dictionary) Then Throw New FileNotFoundException(String.Format("Dump file {0} does not exist.", dictionary))
            If Not Directory.Exists(source) Then Throw New DirectoryNotFoundException(String.Format("Dump folder {0} does not exist.", source))
            Dim target As String = AccpacConfig.GetInstance().CompanyDataFolder(targetOrgId)
            If Not Directory.Exists(target) Then Throw New DirectoryNotFoundException(String.Format("Database {0} does not exist.", targetOrgId))
            For Each table As String In IO.File.ReadAllLines(dictionary).Where(Function(t) t.Trim.Length > 0)
                IO.File.Copy(Path.Combine(source, table.Trim), Path.Combine(target, table.Trim), True)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Sage's Data Integrity check of one company: each table of an active application (its view ID
    ''' starts with the application ID; AS only when checkAll) must have rows of one width and unique
    ''' keys (E: lines), and an empty table is reported as a W: line. Lines are appended to logFile.
    ''' progress gets each table's name and stops the check when it returns False.
    ''' </summary>
    Public Class AccpacDataIntegrity

        Public Property Errors As Integer
        Public Property Warnings As Integer

        Public Sub Check(orgId As String, checkAll As Boolean, logFile As String, progress As Func(Of String, Boolean))
            Dim folder As String = AccpacConfig.GetInstance().CompanyDataFolder(orgId)
            Dim apps As AccpacActiveApp = New AccpacDBLink(folder, True).GetActiveApp()
            Dim active As New List(Of String)
            For i As Integer = 0 To apps.Count - 1
                If apps.Item(i).PgmID <> "AS" OrElse checkAll Then active.Add(apps.Item(i).PgmID)
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(logFile))
            Using log As New StreamWriter(logFile, True)
                log.WriteLine("Data Integrity check of {0}", orgId)
                For Each file As String In Directory.GetFiles(folder, "*.txt").OrderBy(Function(f) f, StringComparer.Ordinal)
                    Dim table As String = Path.GetFileNameWithoutExtension(file)
                    If Not active.Any(Function(a) table.StartsWith(a, StringComparison.OrdinalIgnoreCase)) Then Continue For
                    If progress IsNot Nothing AndAlso Not progress(table) Then Exit For
                    Dim rows As List(Of String()) = ViewFile.ReadRows(file)
                    If rows.Count = 0 Then
                        log.WriteLine("W: {0} has no records.", table) : Warnings += 1
                    End If
                    Dim keys As New HashSet(Of String)
                    For r As Integer = 0 To rows.Count - 1
                        If rows(r).Length <> rows(0).Length Then
                            log.WriteLine("E: {0} record {1} has {2} fields, not {3}.", table, r + 1, rows(r).Length, rows(0).Length) : Errors += 1
                        End If
                        If Not keys.Add(ViewFile.Column(rows(r), 1)) Then
                            log.WriteLine("E: {0} record {1} repeats key '{2}'.", table, r + 1, ViewFile.Column(rows(r), 1)) : Errors += 1
                        End If
                    Next
                Next
            End Using
        End Sub

    End Class

End Namespace
