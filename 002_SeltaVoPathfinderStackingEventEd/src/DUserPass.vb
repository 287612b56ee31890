''' <summary>
''' Dialog that collects a username and password. Each text box copies its text into the matching
''' public field only when the box loses focus, and OK or Cancel sets DialogResult and closes the
''' form. A field stays Nothing if its box never lost focus.
''' </summary>
Public Class DUserPass
    Public Username As String
    Public Password As String
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub txtPassword_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.LostFocus
        Password = txtPassword.Text
    End Sub

    Private Sub txtUsername_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.LostFocus
        Username = txtUsername.Text
    End Sub
End Class
