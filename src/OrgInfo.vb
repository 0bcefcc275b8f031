''' <summary>
''' Holds one organization's record: its Id, an optional SystemId, a description, and database,
''' server and user strings, each stored exactly as set with no checks. IsSystem is the one derived
''' value, worked out from Id and SystemId.
''' </summary>
Public Class OrgInfo
    Private _id As String
    ''' <summary>
    ''' Only IsSystem reads this field. While it is Nothing, empty or whitespace, the organization
    ''' counts as a system.
    ''' </summary>
    Private _systemId As String

    Public Property Id As String
        Get
            Return _id
        End Get
        Set(value As String)
            _id = value
        End Set
    End Property
    ''' <summary>
    ''' Because the match is case-sensitive, SystemId "Org1" with Id "org1" gives IsSystem False.
    ''' </summary>
    Public Property SystemId As String
        Get
            Return _systemId
        End Get
        Set(value As String)
            _systemId = value
        End Set
    End Property
    ''' <summary>
    ''' IsSystem is recomputed on every read, so it follows later changes to Id or SystemId.
    ''' </summary>
    Public ReadOnly Property IsSystem As Boolean
        Get
            ' True when SystemId is blank or equals Id by a case-sensitive ordinal comparison. An
            ' organization whose SystemId names a different Id is not a system.
            Return (String.IsNullOrWhiteSpace(SystemId)) OrElse SystemId.Equals(Id)
        End Get
    End Property
    Private _description As String
    Public Property Description As String
        Get
            Return _description
        End Get
        Set(value As String)
            _description = value
        End Set
    End Property
    Private _database As String
    ''' <summary>
    ''' Database, Server and User are independent strings that this class never reads or combines.
    ''' </summary>
    Public Property Database As String
        Get
            Return _database
        End Get
        Set(value As String)
            _database = value
        End Set
    End Property
    Private _server As String
    Public Property Server As String
        Get
            Return _server
        End Get
        Set(value As String)
            _server = value
        End Set
    End Property
    Private _user As String
    Public Property User As String
        Get
            Return _user
        End Get
        Set(value As String)
            _user = value
        End Set
    End Property
End Class
