''' <summary>
''' A modal dialog that turns the user's choice of delay into a time string, read through TimeValue.
''' A preset button copies its Tag text into the value and closes at once with OK. Otherwise the
''' user types an integer and picks a period. Each accepted change rebuilds the value as number,
''' space, period, for example "250 milliseconds". The value is not cleared between edits, so it
''' keeps the last accepted custom result.
''' </summary>
Public Class DDelayTime

    ''' <summary>Get the value and period entered by the user.</summary>
    Public ReadOnly Property TimeValue() As String
        Get
            Return m_TimeValue
        End Get
    End Property
    ''' <summary>The resulting time string built from the dialog selection.</summary>
    Private m_TimeValue As String

    ''' <summary>Track previous content to detect if new text input is a number or not.</summary>
    Private m_LastText As String

#Region " Custom Period Control "

    Private Sub _UpdateCustomValue()
        ' An empty box leaves the previous value in place, so clearing the text does not reset
        ' TimeValue.
        If u_Value_TextBox.Text = String.Empty Then Exit Sub
        m_TimeValue = u_Value_TextBox.Text.Trim()
        If u_Period_ComboBox.SelectedItem IsNot Nothing Then
            Dim Period As String = u_Period_ComboBox.SelectedItem.ToString()
            m_TimeValue += " "
            m_TimeValue += Period
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub _PresetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_OneMinute.Click, u_OneSecond.Click, _
                            u_QuarterOfASecond.Click, u_HalfASecond.Click, u_FiveSeconds.Click, u_100Milliseconds.Click
        ' The preset value comes only from the button's Tag and ignores the typed number and the
        ' selected period.
        m_TimeValue = CType(sender, Control).Tag.ToString
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub u_Value_TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_Value_TextBox.TextChanged
        Dim Number As Integer
        ' TryParse also accepts a sign and surrounding spaces, so input such as "-5" is kept.
        If Integer.TryParse(u_Value_TextBox.Text, Number) Then
            m_LastText = u_Value_TextBox.Text
            _UpdateCustomValue()
        Else
            ' Restoring the text raises TextChanged again. The restored text either parses or is
            ' empty, and setting an unchanged text raises no further event, so the loop stops.
            u_Value_TextBox.Text = m_LastText
        End If
    End Sub

    Private Sub DDelayTime_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        m_LastText = ""
        ' A selection set in code does not raise SelectionChangeCommitted, so the value is only
        ' built once a number is typed.
        u_Period_ComboBox.SelectedItem = "milliseconds"
    End Sub

    Private Sub u_Period_ComboBox_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_Period_ComboBox.SelectionChangeCommitted
        _UpdateCustomValue()
    End Sub
#End Region

End Class
