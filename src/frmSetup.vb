' Declares part of the setup form: its controls as WithEvents fields, and private state for
' settings, license details, a Chilkat global object, attachment and server name lists, a meter
' and an organisation collection.
Imports LansaTra.AccpacAPI
Imports Chilkat
Imports Microsoft.Win32.TaskScheduler

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the rest of the partial class bind to these controls'
    ''' events, and Friend makes the controls reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents cboAccpacDBRestoreAs As ComboBox
    Friend WithEvents lblAccpacRestoreAsDB As Label
    Friend WithEvents btnStartTaskScheduler As Button
    Friend WithEvents btnCreateScheduledTask As Button
    Friend WithEvents lblIntegrityLogs As Label
    Friend WithEvents lblDaysToKeepIntegirtyLogs As Label
    Friend WithEvents txtDaysToKeepIntegirtyLogs As TextBox
    Friend WithEvents chkFtpEnableSSL As CheckBox
    Friend WithEvents lblFtpProtocol As Label
    Friend WithEvents cboFtpProtocol As ComboBox
    Friend WithEvents chkMailZipAttachedFiles As CheckBox
    Friend WithEvents CheckForProductUpdatesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cboFormat As ComboBox
    Friend WithEvents lbFormat As Label

#Region "Variables"

    Private Const LicenseGracePeriod As Integer = 30
    Private Const DecompressMenuItemPrefix As String = "Decompress_"
    Private Const YourCompanyEmail As String = "emailto@yourcompany.com"
    ''' <summary>
    ''' Reference-type fields from here down start as Nothing until assigned, so any code that uses
    ''' them must run after they are set.
    ''' </summary>
    Private _mySettings As FastDatabaseManagementSettings
    Private _licenseInformation As LicenseInformation
    Private _chilkatGlobal As Chilkat.Global
    Private _attachments As List(Of String)
    Private _serverNames As List(Of String)
    Private _meter As Meter
    Private _orgs As AccpacOrgs

#End Region

End Class
