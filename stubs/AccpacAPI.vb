' Stand-in for the maker's LansaTra.AccpacAPI library over the Sage 300 stand-in: the installation
' is the registry key that Sage's installer writes (values SharedData, ClientID and ClientName), and
' the organisation list is <SharedData>/SITE/ORGS.ISM, one organisation a line, tab-separated:
' OrgID, SystemOrgID, Description, ServerName, DatabaseName, SignonID.
Imports Microsoft.Win32

Namespace LansaTra.AccpacAPI

    Public Class AccpacConfig

        Public Const ConfigurationKey As String = "SOFTWARE\ACCPAC International, Inc.\ACCPAC\Configuration"

        Public Shared Function GetInstance() As AccpacConfig
            Return New AccpacConfig
        End Function

        Private Shared Function Value(name As String) As String
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ConfigurationKey)
                If key Is Nothing Then Return Nothing
                Dim v As Object = key.GetValue(name)
                Return If(v Is Nothing, Nothing, v.ToString)
            End Using
        End Function

        Public ReadOnly Property SharedData As String
            Get
                Return Value("SharedData")
            End Get
        End Property

        Public ReadOnly Property IsInstalled As Boolean
            Get
                Return Not String.IsNullOrEmpty(SharedData)
            End Get
        End Property

        Public ReadOnly Property CanAccessSharedDataDirectory As Boolean
            Get
                Try
                    Directory.GetFileSystemEntries(SharedData)
                    Return True
                Catch
                    Return False
                End Try
            End Get
        End Property

        Public ReadOnly Property ClientID As String
            Get
                Return Value("ClientID")
            End Get
        End Property

        Public ReadOnly Property ClientName As String
            Get
                Return Value("ClientName")
            End Get
        End Property

        Public ReadOnly Property OrgsTablePath As String
            Get
                Return Path.Combine(Path.Combine(SharedData, "SITE"), "ORGS.ISM")
            End Get
        End Property

        Public Function CompanyDataFolder(orgId As String) As String
            Return Path.Combine(Path.Combine(SharedData, "DATA"), orgId)
        End Function

    End Class

    Public Class AccpacOrg
        Public Property OrgID As String
        Public Property SystemOrgID As String
        Public Property Description As String
        Public Property ServerName As String
        Public Property DatabaseName As String
        Public Property SignonID As String
    End Class

    ''' <summary>
    ''' Reads the organisation list in OrgID order. GetGE and GetNext return 0 with a record and 1
    ''' past the end.
    ''' </summary>
    Public Class AccpacOrgs

        Public Const Found As Integer = 0
        Public Const EndOfList As Integer = 1

        Private _orgs As New List(Of AccpacOrg)
        Private _index As Integer

        Public Sub Open(hostWindow As IntPtr)
            _orgs = ReadAll()
            _index = 0
        End Sub

        Public Shared Function ReadAll() As List(Of AccpacOrg)
            Dim orgs As New List(Of AccpacOrg)
            Dim config As AccpacConfig = AccpacConfig.GetInstance()
            If Not config.IsInstalled Then Return orgs
            Dim file As String = config.OrgsTablePath
            If Not IO.File.Exists(file) Then Return orgs
            For Each line As String In IO.File.ReadAllLines(file)
                If String.IsNullOrWhiteSpace(line) Then Continue For
                Dim f As String() = (line & New String(ControlChars.Tab, 5)).Split(ControlChars.Tab)
                orgs.Add(New AccpacOrg With {.OrgID = f(0).Trim, .SystemOrgID = f(1).Trim, .Description = f(2).Trim,
                                             .ServerName = f(3).Trim, .DatabaseName = f(4).Trim, .SignonID = f(5).Trim})
            Next
            Return orgs.OrderBy(Function(o) o.OrgID, StringComparer.Ordinal).ToList()
        End Function

        Public Function GetGE(key As String, ByRef org As AccpacOrg) As Integer
            _index = _orgs.FindIndex(Function(o) String.CompareOrdinal(o.OrgID, If(key, "")) >= 0)
            If _index < 0 Then _index = _orgs.Count
            Return Current(org)
        End Function

        Public Function GetNext(ByRef org As AccpacOrg) As Integer
            _index += 1
            Return Current(org)
        End Function

        Private Function Current(ByRef org As AccpacOrg) As Integer
            If _index >= _orgs.Count Then
                org = Nothing
                Return EndOfList
            End If
            org = _orgs(_index)
            Return Found
        End Function

        Public Sub Close()
            _orgs.Clear()
        End Sub

    End Class

End Namespace
