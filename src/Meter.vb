''' <summary>
''' Lets a long task report progress and detect cancellation. The task calls IsCancelled between
''' steps; the call first processes pending window messages, so a Cancel click can run and set the
''' flag. SetTitle and SetMessage also process messages so that new text repaints.
''' </summary>
Public Class Meter
    Private _cancelled As Boolean = False

    Function IsCancelled() As Boolean
        Application.DoEvents()
        Return _cancelled
    End Function
    Sub SetTitle(ByVal sTitle As String)
        If sTitle Is Nothing Then
            Me.Text = String.Empty
        Else
            Me.Text = sTitle
        End If
        Application.DoEvents()
    End Sub
    Sub SetMessage(ByVal sMessage As String)
        If sMessage Is Nothing Then
            Me.lblMessage.Text = String.Empty
        Else
            Me.lblMessage.Text = sMessage
        End If
        Application.DoEvents()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Disabled so that a second click cannot add the suffix twice.
        Me.btnCancel.Enabled = False
        _cancelled = True
        Me.Text = Me.Text & " - Cancelling..."
    End Sub
End Class
