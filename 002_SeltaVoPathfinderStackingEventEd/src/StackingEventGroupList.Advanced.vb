' Edits loop-inhibitor limits for the stacking events selected in the list through a modal dialog.
' The dialog is seeded from the first selected event, and on OK its two limits are copied onto
' every selected event.
Partial Public Class StackingEventGroupList
    Inherits System.Windows.Forms.UserControl


    Private Sub u_AdvancedButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_AdvancedButton.Click
        If (u_StackingEventsList.SelectedIndices.Count > 0) Then
            Dim L_StackingEvent As StackingEvent = m_StackingEventGroup.StackingEvents(u_StackingEventsList.SelectedIndices(0))
            ' Only the first selection's values prefill the dialog, so other selected events may
            ' differ from what is shown.
            Dim L_DStackEventAdvanced As New DStackEventAdvanced(L_StackingEvent.LoopInhibitorMaxCount, L_StackingEvent.LoopInhibitorPerMilliseconds, L_StackingEvent.LoopInhibited)
            Dim L_DialogResult As DialogResult = L_DStackEventAdvanced.ShowDialog(ParentForm)

            Select Case (L_DialogResult)
                Case DialogResult.OK
                    ' Applies the limits to each selected event; the LoopInhibited flag passed in
                    ' above is never written back.
                    For Each Index As Integer In u_StackingEventsList.SelectedIndices
                        m_StackingEventGroup.StackingEvents(Index).LoopInhibitorMaxCount = L_DStackEventAdvanced.LoopInhibitorMaxCount
                        m_StackingEventGroup.StackingEvents(Index).LoopInhibitorPerMilliseconds = L_DStackEventAdvanced.LoopInhibitorPerMilliseconds
                    Next
                Case DialogResult.Cancel
                    'nothing
                Case Else
                    MessageBox.Show(ParentForm, "Invalid Dialog Result, Please Try Again.")
            End Select
            ' A form shown with ShowDialog is not disposed on closing, so it is released here
            ' after its values are read.
            L_DStackEventAdvanced.Dispose()
        Else
            MessageBox.Show("No Events selected.")
            Exit Sub
        End If
    End Sub

End Class
