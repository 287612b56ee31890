''' <summary>
''' Edits a date held as text: setting Value loads it into the month calendar, reading Value returns
''' the selected date, and OK or Cancel closes with that result.
''' </summary>
Public Class DDateTraitEditor

   
    Public Property Value As String
        Get
            Return u_MonthCalendar.SelectionStart.ToString("d")
        End Get
        Set(ByVal value As String)
            Dim pdt As DateTime
            ' Text that TryParse rejects falls back to the current date.
            If Not DateTime.TryParse(value, pdt) Then
                pdt = DateTime.Now
            End If
            u_MonthCalendar.SetDate(pdt)

        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_SelectButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_CancelButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
