Imports System.Windows.Forms

Module Module1
    Dim myForm As New frmSetup

    Sub Main()
        Call myForm.ShowDialog()
    End Sub
End Module
