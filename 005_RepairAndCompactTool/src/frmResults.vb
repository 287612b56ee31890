Public Class frmResults

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Me.Close()
    End Sub

    Public Sub New()

        ' Needed for Windows Form Designer support
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub AddMessage(ByVal message As String)
        ' Each message becomes its own line; the whole text is reassigned on every call.
        txtResults.Text = txtResults.Text + message + vbCrLf
    End Sub
End Class
