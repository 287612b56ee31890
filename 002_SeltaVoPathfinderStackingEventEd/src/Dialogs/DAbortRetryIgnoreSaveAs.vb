' Modal dialog offering Abort, Retry, Ignore and Save As: ShowDialog puts the message in the label
' and the caption in the title bar before showing, and each button sets its own DialogResult and
' closes the form.
Namespace Dialogs
Public Class DAbortRetryIgnoreSaveAs


    Public Overloads Function ShowDialog(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String) As DialogResult
        lblMessage.Text = text
        Me.Text = caption
        Return MyBase.ShowDialog(owner)
    End Function

    Private Sub btnAbort_Click( _
ByVal sender As System.Object, ByVal e As System.EventArgs) _
Handles btnAbort.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub btnRetry_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnRetry.Click
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub btnIgnore_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnIgnore.Click
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Me.Close()
    End Sub

    Private Sub btnSaveAs_Click( _
ByVal sender As System.Object, ByVal e As System.EventArgs) _
Handles btnSaveAs.Click
        ' DialogResult has no Save As member, so this button returns OK; callers read OK as Save
        ' As.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
End Namespace
