''' <summary>
''' Counter view. The record with key field 1 holds the next email id.
''' </summary>
Public Class CSSEQN
    ' View and Keys
    Public Const ROTOID As String = "CS0020"   ' View ID
    Public Const KEY1 As Short = 0        'KeyNum

    ' View Fields
    Public Const IDX_KEYFIELD As Integer = 1  ' Key field
    Public Const IDX_NEXTSEQUEN As Integer = 2 ' Integer
End Class
