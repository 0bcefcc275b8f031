Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts the passwords kept in settings files (FastDatabaseManagementSettings, Credentials and
''' MSSQLDatabase) with Triple DES under the program's own key.
''' </summary>
Public Class TripleDES
    ''' <summary>
    ''' Key and IV are fixed, so bytes encrypted by one run decrypt in any other. The 24-byte key
    ''' selects three-key Triple DES, and the 8-byte IV matches its block size.
    ''' </summary>
    Private Shared ReadOnly Key As Byte() = {23, 181, 7, 94, 210, 66, 139, 12, 251, 48, 170, 33, 97, 5, 222, 118, 61, 143, 29, 204, 88, 156, 3, 240}
    Private Shared ReadOnly IV As Byte() = {129, 14, 201, 77, 36, 158, 99, 240}

    Private Shared Function Transform(transformer As ICryptoTransform, data As Byte()) As Byte()
        ' The Using disposes the encryptor or decryptor after its single TransformFinalBlock,
        ' which handles the whole buffer including padding.
        Using transformer
            Return transformer.TransformFinalBlock(data, 0, data.Length)
        End Using
    End Function

    Public Function Encrypt(ByVal plainText As String) As Byte()
        Using provider As New TripleDESCryptoServiceProvider()
            ' Nothing is treated as an empty string, which still encrypts to one padded block of
            ' eight bytes.
            Return Transform(provider.CreateEncryptor(Key, IV), Encoding.UTF8.GetBytes(If(plainText, String.Empty)))
        End Using
    End Function

    Public Function Decrypt(ByVal cipherBytes As Byte()) As String
        Using provider As New TripleDESCryptoServiceProvider()
            ' Bytes not produced by Encrypt usually fail the padding check and throw a
            ' CryptographicException.
            Return Encoding.UTF8.GetString(Transform(provider.CreateDecryptor(Key, IV), cipherBytes))
        End Using
    End Function
End Class
