Imports System.Collections.Generic
Imports System.Xml.Serialization

''' <summary>
''' Carries the fields of a job status message in plain read-write properties. Its lowercase
''' property names and XmlArrayItem attributes set the element names used when the object is
''' serialized to XML.
''' </summary>
<System.Reflection.Obfuscation(ApplyToMembers:=True, Exclude:=True)>
Public Class ProcessMessage
    Private _id As String
    Private _type As String
    Private _status As String
    Private _version As String
    Private _serverName As String
    Private _jobName As String
    Private _timeStart As DateTime
    Private _timeEnd As DateTime

    Private _ftpuser As String
    Private _ftppassword As String
    Private _ftpurl As String
    ''' <summary>
    ''' Both lists start empty rather than Nothing, so items can be added at once; the setters
    ''' accept any list, Nothing included.
    ''' </summary>
    Private _orgIDs As List(Of String) = New List(Of String)
    Private _iCheckOrgIDs As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Defaults to a Backup message with empty id, status and version, and sets both times to the
    ''' current UTC time; server, job and FTP fields stay Nothing until set.
    ''' </summary>
    Public Sub New()
        _id = String.Empty
        _type = "Backup"
        _status = String.Empty
        _version = String.Empty

        _timeStart = DateTime.UtcNow
        _timeEnd = DateTime.UtcNow

    End Sub
    Public Property id() As String
        Get
            Return _id
        End Get
        Set(ByVal value As String)
            _id = value
        End Set
    End Property
    Public Property type() As String
        Get
            Return _type
        End Get
        Set(ByVal value As String)
            _type = value
        End Set
    End Property
    Public Property status() As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            _status = value
        End Set
    End Property

    Public Property version() As String
        Get
            Return _version
        End Get
        Set(ByVal Value As String)
            _version = Value
        End Set
    End Property

    Public Property servername() As String
        Get
            Return _serverName
        End Get
        Set(ByVal Value As String)
            _serverName = Value
        End Set
    End Property

    Public Property jobname() As String
        Get
            Return _jobName
        End Get
        Set(ByVal Value As String)
            _jobName = Value
        End Set
    End Property


    ''' <summary>
    ''' An assigned value keeps its own DateTimeKind, unlike the UTC default.
    ''' </summary>
    Public Property timestart() As DateTime
        Get
            Return _timeStart
        End Get
        Set(ByVal value As DateTime)
            _timeStart = value
        End Set
    End Property
    Public Property timeend() As DateTime
        Get
            Return _timeEnd
        End Get
        Set(ByVal value As DateTime)
            _timeEnd = value
        End Set
    End Property

    Public Property ftpuser() As String
        Get
            Return _ftpuser
        End Get
        Set(ByVal value As String)
            _ftpuser = value
        End Set
    End Property

    Public Property ftppassword() As String
        Get
            Return _ftppassword
        End Get
        Set(ByVal Value As String)
            _ftppassword = Value
        End Set
    End Property

    Public Property ftpurl() As String
        Get
            Return _ftpurl
        End Get
        Set(ByVal Value As String)
            _ftpurl = Value
        End Set
    End Property

    ''' <summary>
    ''' Each entry is written as an orgid element inside the orgids array element.
    ''' </summary>
    <XmlArrayItem(ElementName:="orgid")>
    Public Property orgids() As List(Of String)
        Get
            Return _orgIDs
        End Get
        Set(ByVal value As List(Of String))
            _orgIDs = value
        End Set
    End Property
    ''' <summary>
    ''' Entries use the same orgid element name as orgids; only the enclosing element differs.
    ''' </summary>
    <XmlArrayItem(ElementName:="orgid")>
    Public Property icheckorgids() As List(Of String)
        Get
            Return _iCheckOrgIDs
        End Get
        Set(ByVal value As List(Of String))
            _iCheckOrgIDs = value
        End Set
    End Property
End Class
