''' <summary>
''' Holds and compares the connection and backup-file settings for a SQL Server database restore.
''' MSSQLDatabaseComparer treats two records as equal when all seven settings match, comparing
''' passwords through the decrypted ClearPassword. MSSQLDatabase keeps the password only as
''' TripleDES-encrypted bytes and decrypts it on each read. Its Changed flag latches True once a
''' tracked setter receives a different value, and stays True until ClearChanged is called.
''' </summary>
Public Class MSSQLDatabaseComparer : Implements IEqualityComparer(Of MSSQLDatabase)
    Public Overloads Function Equals(x As MSSQLDatabase, y As MSSQLDatabase) As Boolean Implements IEqualityComparer(Of MSSQLDatabase).Equals
        If x Is y Then Return True
        If x Is Nothing OrElse y Is Nothing Then Return False
        ' VB string = treats Nothing and an empty string as equal, and GetHashCode below maps
        ' Nothing to empty as well, so such pairs also hash alike.
        Return x.Name = y.Name AndAlso x.ServerName = y.ServerName AndAlso x.UserID = y.UserID AndAlso
            x.ClearPassword = y.ClearPassword AndAlso x.Database = y.Database AndAlso
            x.FileDevice = y.FileDevice AndAlso x.FilePath = y.FilePath
    End Function
    Public Overloads Function GetHashCode(database As MSSQLDatabase) As Integer Implements IEqualityComparer(Of MSSQLDatabase).GetHashCode
        If database Is Nothing Then Return 0
        Dim hName = If(database.Name, String.Empty).GetHashCode()
        Dim hServerName = If(database.ServerName, String.Empty).GetHashCode()
        Dim hUserID = If(database.UserID, String.Empty).GetHashCode()
        Dim hPassword = If(database.ClearPassword, String.Empty).GetHashCode()
        Dim hDatabase = If(database.Database, String.Empty).GetHashCode()
        Dim hDisk = If(database.FileDevice, String.Empty).GetHashCode()
        Dim hPath = If(database.FilePath, String.Empty).GetHashCode()
        ' XOR ignores field order, so two records whose fields hold swapped values get the same
        ' hash; Equals still tells them apart.
        Return hName Xor hServerName Xor hUserID Xor hPassword Xor hDatabase Xor hDisk Xor hPath
    End Function
End Class
<System.Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)>
Public Class MSSQLDatabase ' Class for Fast Restoration
#Region "Variables"
    ' Variable for connection
    Private _mstrName As String = String.Empty
    Private _mstrServerName As String = String.Empty
    Private _mstrUserID As String = String.Empty
    ''' <summary>
    ''' Only the encrypted bytes are stored; Password exposes them as they are, and ClearPassword
    ''' decrypts them.
    ''' </summary>
    Private _mbPassword As Byte() ' Security
    Private _mstrDatabase As String = String.Empty
    Private _mstrFileDevice As String = String.Empty
    Private _mstrFilePath As String = String.Empty
    ''' <summary>
    ''' Each instance has its own TripleDES object, used both to encrypt and to decrypt.
    ''' </summary>
    Private ReadOnly _myTripleDES As New TripleDES
#End Region

    ' constructors
    Public Sub New()
        Name = String.Empty
        ServerName = String.Empty
        UserID = String.Empty
        ' Going through the setter stores an encrypted empty string, so after construction
        ' _mbPassword is not Nothing.
        ClearPassword = String.Empty
        Database = String.Empty
        ' Construction leaves the object marked unchanged whatever the setters above reported.
        _mbChanged = False
    End Sub

#Region "Changed"
    Public Sub ClearChanged()
        _mbChanged = False
    End Sub

    ' Changed Object
    <Xml.Serialization.XmlIgnore()>
    Public Property Changed As Boolean
        Set(value As Boolean)
            ' Once True, the flag ignores later assignments: changing Name and then setting it
            ' back leaves Changed True. Only ClearChanged resets it.
            If Not _mbChanged Then
                _mbChanged = value
            End If
        End Set
        Get
            Return _mbChanged
        End Get
    End Property
    Private _mbChanged As Boolean

#End Region

#Region "Properties"

    ' Database Name
    Public Property Name As String
        Set(value As String)
            ' The comparison happens before the store, so assigning the current value does not
            ' mark the object changed.
            Changed = value <> _mstrName
            _mstrName = value
        End Set
        Get
            Return _mstrName
        End Get
    End Property

    ' Server Name
    Public Property ServerName As String
        Set(value As String)
            Changed = value <> _mstrServerName
            _mstrServerName = value
        End Set
        Get
            Return _mstrServerName
        End Get
    End Property
    Public Property UserID As String
        Set(value As String)
            Changed = value <> _mstrUserID
            _mstrUserID = value
        End Set
        Get
            Return _mstrUserID
        End Get
    End Property
    ''' <summary>
    ''' Excluded from XML, so the serialized form carries the encrypted Password bytes instead of
    ''' the clear text.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public Property ClearPassword As String
        Set(value As String)
            ' Compares against the decrypted current password, then replaces the stored bytes with
            ' a fresh encryption.
            Changed = value <> ClearPassword

            _mbPassword = _myTripleDES.Encrypt(value)
        End Set
        Get
            If _mbPassword IsNot Nothing Then Return _myTripleDES.Decrypt(_mbPassword) Else Return String.Empty
        End Get
    End Property
    Public Property Password As Byte()
        Get
            Return _mbPassword
        End Get
        Set(value As Byte())
            ' Assigning raw bytes here does not touch Changed, unlike assigning ClearPassword.
            _mbPassword = value
        End Set
    End Property

    ' Source Database Name 
    Public Property Database As String
        Get
            Return _mstrDatabase
        End Get
        Set(value As String)
            ' Database, FileDevice and FilePath setters do not update Changed.
            _mstrDatabase = value
        End Set
    End Property

    ' File device for disk dump
    Public Property FileDevice As String
        Get
            Return _mstrFileDevice
        End Get
        Set(value As String)
            _mstrFileDevice = value
        End Set
    End Property

    Public Property FilePath As String
        Get
            Return _mstrFilePath
        End Get
        Set(value As String)
            _mstrFilePath = value
        End Set
    End Property
#End Region ' Properties

#Region "Computed Properties"
    <Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property Key As String
        Get
            ' VB Trim returns an empty string for Nothing, so Key is never Nothing.
            Return Trim(Database)
        End Get
    End Property
#End Region ' Computed Properties

End Class
