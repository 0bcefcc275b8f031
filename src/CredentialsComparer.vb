''' <summary>
''' Compares Credentials by value for use in dictionaries and sets. Two Credentials are equal when
''' OrgID, ServerName, UserID, ClearPassword, Database and DataFormat all match, and two Nothing
''' values count as equal. The hash XORs five field hashes, treating Nothing as an empty string.
''' DataFormat is left out of the hash, so equal objects still hash alike.
''' </summary>
Public Class CredentialsComparer : Implements IEqualityComparer(Of Credentials)
    Public Overloads Function Equals(x As Credentials, y As Credentials) As Boolean Implements IEqualityComparer(Of Credentials).Equals
        If x Is y Then Return True
        If x Is Nothing OrElse y Is Nothing Then Return False
        Return x.OrgID = y.OrgID AndAlso x.ServerName = y.ServerName AndAlso x.UserID = y.UserID AndAlso
            x.ClearPassword = y.ClearPassword AndAlso x.Database = y.Database AndAlso x.DataFormat = y.DataFormat
    End Function
    Public Overloads Function GetHashCode(credential As Credentials) As Integer Implements IEqualityComparer(Of Credentials).GetHashCode
        If credential Is Nothing Then Return 0
        Dim hOrgID = If(credential.OrgID, String.Empty).GetHashCode()
        Dim hServerName = If(credential.ServerName, String.Empty).GetHashCode()
        Dim hUserID = If(credential.UserID, String.Empty).GetHashCode()
        Dim hPassword = If(credential.ClearPassword, String.Empty).GetHashCode()
        Dim hDatabase = If(credential.Database, String.Empty).GetHashCode()
        Return hOrgID Xor hServerName Xor hUserID Xor hPassword Xor hDatabase
    End Function
End Class
