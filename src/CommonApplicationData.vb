Imports System.IO

''' <summary>
''' The program's folder under the common application data folder, company\product, created when
''' missing.
''' </summary>
Public Class CommonApplicationData
    Private ReadOnly _applicationFolderPath As String

    Public Sub New(ByVal companyName As String, ByVal productName As String)
        _applicationFolderPath = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), companyName), productName)
        If Not Directory.Exists(_applicationFolderPath) Then Directory.CreateDirectory(_applicationFolderPath)
    End Sub

    Public ReadOnly Property ApplicationFolderPath As String
        Get
            Return _applicationFolderPath
        End Get
    End Property
End Class
