''' <summary>
''' The loop inhibitor of the selected stacking events: how many commands an event may issue to
''' itself within how many milliseconds. Whether the inhibitor has tripped is shown, not edited.
''' </summary>
Public Class DStackEventAdvanced
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows 0 to 2 hold the two counts and the check box. Row 3 is left for the buttons that
    ''' LayOutDialog adds.
    ''' </summary>
    Friend WithEvents tlpMain As New TableLayoutPanel With {.Name = "tlpMain", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .ColumnCount = 2, .RowCount = 4, .Padding = New Padding(6)}
    Friend WithEvents lblMaxCount As New Label With {.Name = "lblMaxCount", .AutoSize = True, .Text = "Loop inhibitor, maximum count:", .Anchor = AnchorStyles.Left}
    ''' <summary>
    ''' The range 0 to Integer.MaxValue keeps the CInt in the property getters from overflowing.
    ''' </summary>
    Friend WithEvents nudMaxCount As New NumericUpDown With {.Name = "nudMaxCount", .Minimum = 0, .Maximum = Integer.MaxValue, .Width = 90}
    Friend WithEvents lblPerMilliseconds As New Label With {.Name = "lblPerMilliseconds", .AutoSize = True, .Text = "Per milliseconds:", .Anchor = AnchorStyles.Left}
    Friend WithEvents nudPerMilliseconds As New NumericUpDown With {.Name = "nudPerMilliseconds", .Minimum = 0, .Maximum = Integer.MaxValue, .Width = 90}
    ''' <summary>
    ''' It is disabled and no property returns its state, so the inhibited flag is displayed but
    ''' never handed back to the caller.
    ''' </summary>
    Friend WithEvents chkLoopInhibited As New CheckBox With {.Name = "chkLoopInhibited", .AutoSize = True, .Text = "Loop inhibited", .Enabled = False}
    Friend WithEvents tlpStandardButtons As New FlowLayoutPanel With {.Name = "tlpStandardButtons", .AutoSize = True, .Anchor = AnchorStyles.Right, .FlowDirection = FlowDirection.RightToLeft}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}
    Friend WithEvents btnOk As New Button With {.Name = "btnOk", .Text = "OK"}

    Public Sub New(ByVal maxCount As Integer, ByVal perMilliseconds As Integer, ByVal loopInhibited As Boolean)
        tlpMain.Controls.Add(lblMaxCount, 0, 0)
        tlpMain.Controls.Add(nudMaxCount, 1, 0)
        tlpMain.Controls.Add(lblPerMilliseconds, 0, 1)
        tlpMain.Controls.Add(nudPerMilliseconds, 1, 1)
        tlpMain.Controls.Add(chkLoopInhibited, 0, 2)
        DServerAddress.LayOutDialog(Me, tlpMain, tlpStandardButtons, btnOk, btnCancel, "Advanced")
        ' A value outside 0 to Integer.MaxValue makes the up-down control throw, so callers must
        ' pass non-negative counts.
        nudMaxCount.Value = maxCount
        nudPerMilliseconds.Value = perMilliseconds
        chkLoopInhibited.Checked = loopInhibited
    End Sub

    ''' <summary>
    ''' It reads the control directly, so it must be read after ShowDialog returns and before the
    ''' form is disposed.
    ''' </summary>
    Public ReadOnly Property LoopInhibitorMaxCount As Integer
        Get
            Return CInt(nudMaxCount.Value)
        End Get
    End Property

    Public ReadOnly Property LoopInhibitorPerMilliseconds As Integer
        Get
            Return CInt(nudPerMilliseconds.Value)
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Nothing is copied here. The caller reads the two properties once ShowDialog returns OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Escape also lands here, through the CancelButton that LayOutDialog sets.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
