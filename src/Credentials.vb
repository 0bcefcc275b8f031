Imports LansaTra.DBToolsLib

<Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)>
Public Class Credentials
#Region " Class level variables "

    ''' <summary>
    ''' String fields start empty, so each setter's first comparison is made against an empty value.
    ''' </summary>
    Private _mstrOrgId As String = String.Empty
    Private _mstrServerName As String = String.Empty
    Private _mstrUserId As String = String.Empty
    ''' <summary>
    ''' Holds only the bytes produced by _myTripleDES.Encrypt; ClearPassword converts between these
    ''' bytes and plain text.
    ''' </summary>
    Private _mbPassword As Byte()
    Private _mstrDatabase As String = String.Empty
    Private _mstrOrgIdRestoreAs As String = String.Empty
    Private _miDataFormat As Dataset.DataFormat

    ''' <summary>
    ''' One instance per object, used by ClearPassword both to encrypt on write and to decrypt on
    ''' read.
    ''' </summary>
    Private ReadOnly _myTripleDES As New TripleDES

    ''' <summary>
    ''' Sticky flag: property setters can raise it, but only ClearChanged and the constructor lower
    ''' it.
    ''' </summary>
    Private _mbChanged As Boolean
#End Region

#Region " Public methods "

    ''' <summary>
    ''' Call this after a save or load to start tracking edits afresh, because the Changed setter
    ''' can never reset the flag.
    ''' </summary>
    Public Sub ClearChanged()
        _mbChanged = False
    End Sub

#End Region

    ''' <summary>
    ''' Every assignment here goes through a setter, so ClearPassword stores the encrypted empty
    ''' string rather than leaving the bytes Nothing. The flag is reset last, so a new object
    ''' reports no edits.
    ''' </summary>
    Public Sub New()
        OrgID = String.Empty
        ServerName = String.Empty
        UserID = String.Empty
        ClearPassword = String.Empty
        Database = String.Empty
        DataFormat = Dataset.DataFormat.ByCountry
        _mbChanged = False
    End Sub

#Region " Public properties "

    <Xml.Serialization.XmlIgnore()>
    Public Property Changed As Boolean
        Get
            Return _mbChanged
        End Get
        Set(value As Boolean)
            ' Only a False flag is overwritten, so once any setter passes True, later setters
            ' passing False leave it True.
            If _mbChanged = False Then
                _mbChanged = value
            End If
        End Set
    End Property

    Public Property OrgID As String
        Get
            Return _mstrOrgId
        End Get
        Set(value As String)
            Changed = value <> _mstrOrgId
            ' Trailing spaces are removed when the value is stored; leading spaces are kept.
            _mstrOrgId = value.TrimEnd()
        End Set
    End Property

    Public Property ServerName As String
        Get
            Return _mstrServerName
        End Get
        Set(value As String)
            Changed = value <> _mstrServerName
            _mstrServerName = value
        End Set
    End Property

    Public Property UserID As String
        Get
            Return _mstrUserId
        End Get
        Set(value As String)
            Changed = value <> _mstrUserId
            _mstrUserId = value
        End Set
    End Property

    Public Property OrgIDRestoreAs As String
        Get
            ' A Nothing or empty override falls back to OrgID, so an unset restore target means
            ' restoring under the same id.
            If Not String.IsNullOrEmpty(_mstrOrgIdRestoreAs) Then
                Return _mstrOrgIdRestoreAs
            End If
            Return OrgID
        End Get
        Set(value As String)
            ' This compares against the raw field, not the getter, so setting it to the OrgID
            ' value while it is unset still counts as a change.
            Changed = value <> _mstrOrgIdRestoreAs
            _mstrOrgIdRestoreAs = value.TrimEnd()
        End Set
    End Property

    ''' <summary>
    ''' Not serialized, so only the encrypted Password bytes reach XML.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public Property ClearPassword As String
        Get
            If _mbPassword IsNot Nothing Then
                ' Decrypts on every read, and the plain text is never cached.
                Return _myTripleDES.Decrypt(_mbPassword)
            Else
                Return String.Empty
            End If
        End Get
        Set(value As String)
            ' ClearPassword is read before the bytes are replaced, so the flag reflects a change
            ' in the plain text.
            Changed = value <> ClearPassword
            _mbPassword = _myTripleDES.Encrypt(value)
        End Set
    End Property

    Public Property Password As Byte()
        Get
            Return _mbPassword
        End Get
        Set(value As Byte())
            ' Takes the bytes as given, with no encryption and no Changed update.
            _mbPassword = value
        End Set
    End Property

    Public Property Database As String
        Get
            Return _mstrDatabase
        End Get
        Set(value As String)
            _mstrDatabase = value
        End Set
    End Property

    Public Property DataFormat As Dataset.DataFormat
        Get
            Return _miDataFormat
        End Get
        Set(value As Dataset.DataFormat)
            ' The constructor's default is ByCountry, so assigning ByCountry to a new object
            ' leaves Changed False.
            Changed = value <> _miDataFormat
            _miDataFormat = value
        End Set
    End Property

#End Region
End Class
