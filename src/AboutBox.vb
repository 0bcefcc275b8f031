''' <summary>
''' Shows the product, its title, the build and the product's web address.
''' </summary>
Public Class AboutBox
    Private ReadOnly _url As String

    Public Sub New(ByVal productName As String, ByVal productTitle As String, ByVal url As String)
        InitializeComponent()
        _url = url
        Text = "About " & productName
        lblProduct.Text = productName
        lblTitle.Text = productTitle
        ' BuildNumber is read through the class name, not through an instance of Tools.
        lblBuild.Text = Tools.BuildNumber
        lnkUrl.Text = url
    End Sub

    Private Sub lnkUrl_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUrl.LinkClicked
        Try
            ' The shell opens the address in the default browser. Any failure is caught and shown
            ' with the address instead of leaving the handler.
            Process.Start(_url)
        Catch ex As Exception
            MsgBox(String.Format(My.Resources.MSG_CANNOT_LAUNCH_WEB_PAGE, _url), MsgBoxStyle.Critical, Text)
        End Try
    End Sub
End Class
