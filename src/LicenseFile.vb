''' <summary>
''' Holds a licensee name and a license key, and stores the key with every hyphen removed so a
''' grouped key and its plain form are kept alike; Nothing is stored unchanged.
''' </summary>
<System.Reflection.Obfuscation(ApplyToMembers:=True, Exclude:=True)>
Public Class LicenseFile
    Private _sLicensee As String = Nothing
    Private _sActivationCode As String = Nothing

    Public Property Licensee() As String
        Get
            Return _sLicensee
        End Get
        Set(ByVal value As String)
            _sLicensee = value
        End Set
    End Property

    Public Property LicenseKey() As String
        Get
            Return _sActivationCode
        End Get
        Set(ByVal value As String)
            If (value IsNot Nothing) Then
                _sActivationCode = value.Replace("-", "")
            Else
                _sActivationCode = value
            End If
        End Set
    End Property


End Class
