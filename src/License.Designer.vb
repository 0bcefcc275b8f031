<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class License
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.lblClientIDCaption = New System.Windows.Forms.Label()
        Me.lblClientID = New System.Windows.Forms.Label()
        Me.lblClientNameCaption = New System.Windows.Forms.Label()
        Me.lblClientName = New System.Windows.Forms.Label()
        Me.lblLicensee = New System.Windows.Forms.Label()
        Me.txtLicensee = New System.Windows.Forms.TextBox()
        Me.lblLicenseKey = New System.Windows.Forms.Label()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.lblUrl = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Location = New System.Drawing.Point(12, 12)
        Me.lblProduct.Name = "lblProduct"
        '
        'lblClientIDCaption
        '
        Me.lblClientIDCaption.AutoSize = True
        Me.lblClientIDCaption.Location = New System.Drawing.Point(12, 40)
        Me.lblClientIDCaption.Name = "lblClientIDCaption"
        Me.lblClientIDCaption.Text = "Sage Client ID:"
        '
        'lblClientID
        '
        Me.lblClientID.AutoSize = True
        Me.lblClientID.Location = New System.Drawing.Point(120, 40)
        Me.lblClientID.Name = "lblClientID"
        '
        'lblClientNameCaption
        '
        Me.lblClientNameCaption.AutoSize = True
        Me.lblClientNameCaption.Location = New System.Drawing.Point(12, 64)
        Me.lblClientNameCaption.Name = "lblClientNameCaption"
        Me.lblClientNameCaption.Text = "Sage Client Name:"
        '
        'lblClientName
        '
        Me.lblClientName.AutoSize = True
        Me.lblClientName.Location = New System.Drawing.Point(120, 64)
        Me.lblClientName.Name = "lblClientName"
        '
        'lblLicensee
        '
        Me.lblLicensee.AutoSize = True
        Me.lblLicensee.Location = New System.Drawing.Point(12, 96)
        Me.lblLicensee.Name = "lblLicensee"
        Me.lblLicensee.Text = "Licensee:"
        '
        'txtLicensee
        '
        Me.txtLicensee.Location = New System.Drawing.Point(120, 93)
        Me.txtLicensee.Name = "txtLicensee"
        Me.txtLicensee.Size = New System.Drawing.Size(380, 20)
        Me.txtLicensee.TabIndex = 0
        '
        'lblLicenseKey
        '
        Me.lblLicenseKey.AutoSize = True
        Me.lblLicenseKey.Location = New System.Drawing.Point(12, 124)
        Me.lblLicenseKey.Name = "lblLicenseKey"
        Me.lblLicenseKey.Text = "License Key:"
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Location = New System.Drawing.Point(120, 121)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(380, 20)
        Me.txtLicenseKey.TabIndex = 1
        '
        'lblUrl
        '
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Location = New System.Drawing.Point(12, 156)
        Me.lblUrl.Name = "lblUrl"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(344, 184)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(425, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'License
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(512, 219)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblProduct, Me.lblClientIDCaption, Me.lblClientID, Me.lblClientNameCaption, Me.lblClientName, Me.lblLicensee, Me.txtLicensee, Me.lblLicenseKey, Me.txtLicenseKey, Me.lblUrl, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "License"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lblProduct As System.Windows.Forms.Label
    Private WithEvents lblClientIDCaption As System.Windows.Forms.Label
    Private WithEvents lblClientID As System.Windows.Forms.Label
    Private WithEvents lblClientNameCaption As System.Windows.Forms.Label
    Private WithEvents lblClientName As System.Windows.Forms.Label
    Private WithEvents lblLicensee As System.Windows.Forms.Label
    Private WithEvents txtLicensee As System.Windows.Forms.TextBox
    Private WithEvents lblLicenseKey As System.Windows.Forms.Label
    Private WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Private WithEvents lblUrl As System.Windows.Forms.Label
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
End Class
