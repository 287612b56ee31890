''' <summary>
''' Closes the options dialog with DialogResult OK from the OK button, or Cancel from the other
''' buttons.
''' </summary>
Public Class DStackingEventEditorOptions

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_OkButton.Click
        ' The result is set before Close so that the caller's ShowDialog returns this value.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_CancelButton.Click, u_ApplyButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
