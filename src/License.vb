''' <summary>
''' Takes a licensee and a licence key for the LicenseInformation it was given. OK keeps them only
''' when the key is well formed, for this product, not expired and active; otherwise it says why and
''' stays open. Cancel leaves the information as it was.
''' </summary>
Public Class License
    Private ReadOnly _licenseInformation As LicenseInformation

    Public Sub New(ByVal licenseInformation As LicenseInformation, ByVal productName As String, ByVal productTitle As String, ByVal url As String)
        InitializeComponent()
        _licenseInformation = licenseInformation
        Text = String.Format(My.Resources.TITLE_LICENSE_FORM, productName)
        lblProduct.Text = productTitle
        lblClientID.Text = licenseInformation.SageClientID
        lblClientName.Text = licenseInformation.SageClientName
        txtLicensee.Text = licenseInformation.Licensee
        txtLicenseKey.Text = licenseInformation.FormattedLicenseKey
        lblUrl.Text = url
    End Sub

    ''' <summary>
    ''' Nothing when the licensee and key may be kept, else the reason they are refused.
    ''' </summary>
    Private Function RefusalReason(ByVal candidate As LicenseInformation) As String
        If candidate.FormattedLicenseKey Is Nothing Then Return My.Resources.MSG_INVALID_LICENSE_KEY
        If Not candidate.HasProductCode(candidate.ProductCode) Then Return My.Resources.MSG_LICENSE_KEY_FOR_ANOTHER_PRODUCT
        If candidate.Expired(0) Then Return My.Resources.MSG_LICENSE_KEY_EXPIRED
        If Not candidate.Active() Then Return My.Resources.MSG_INVALID_LICENSE_KEY
        Return Nothing
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim candidate As New LicenseInformation
        candidate.Licensee = txtLicensee.Text.Trim
        candidate.LicenseKey = txtLicenseKey.Text.Trim
        Dim sReason As String = RefusalReason(candidate)
        If sReason IsNot Nothing Then
            MsgBox(sReason, MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        _licenseInformation.Licensee = candidate.Licensee
        _licenseInformation.LicenseKey = candidate.LicenseKey
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
