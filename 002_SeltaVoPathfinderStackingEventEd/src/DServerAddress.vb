''' <summary>
''' Asks for the address of the PathfinderPC Server after a connection was refused. IPAddress holds
''' what was typed when OK closes the dialog.
''' </summary>
Public Class DServerAddress
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by the OK handler, trimmed of surrounding spaces. It stays Nothing after Cancel on
    ''' a fresh dialog, and it can be an empty string if OK was pressed with a blank box.
    ''' </summary>
    Public IPAddress As String

    ''' <summary>
    ''' Three rows: the header, the address, and the last row, which LayOutDialog fills with the
    ''' button panel.
    ''' </summary>
    Friend WithEvents tlpMain As New TableLayoutPanel With {.Name = "tlpMain", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .ColumnCount = 2, .RowCount = 3, .Padding = New Padding(6)}
    Friend WithEvents lblHeader As New Label With {.Name = "lblHeader", .AutoSize = True, .Text = "Please enter the address of the PathfinderPC Server:", .Margin = New Padding(3, 6, 3, 12)}
    Friend WithEvents lblAddress As New Label With {.Name = "lblAddress", .AutoSize = True, .Text = "Address:", .Anchor = AnchorStyles.Left}
    Friend WithEvents txtAddress As New TextBox With {.Name = "txtAddress", .Width = 200}
    Friend WithEvents tlpStandardButtons As New FlowLayoutPanel With {.Name = "tlpStandardButtons", .AutoSize = True, .Anchor = AnchorStyles.Right, .FlowDirection = FlowDirection.RightToLeft}
    ''' <summary>
    ''' Its DialogResult closes the modal dialog on a click, even without the handler below.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' No DialogResult is set here, so the click handler can store the address before the dialog
    ''' closes.
    ''' </summary>
    Friend WithEvents btnOk As New Button With {.Name = "btnOk", .Text = "OK"}

    Public Sub New()
        tlpMain.Controls.Add(lblHeader, 0, 0)
        tlpMain.SetColumnSpan(lblHeader, 2)
        tlpMain.Controls.Add(lblAddress, 0, 1)
        tlpMain.Controls.Add(txtAddress, 1, 1)
        DServerAddress.LayOutDialog(Me, tlpMain, tlpStandardButtons, btnOk, btnCancel, "PathfinderPC Server Address")
    End Sub

    ''' <summary>
    ''' The layout these small dialogs share: their table, OK and Cancel at the bottom right, and a
    ''' fixed frame that sizes itself to the table.
    ''' </summary>
    Friend Shared Sub LayOutDialog(ByVal dialog As Form, ByVal table As TableLayoutPanel, ByVal buttons As FlowLayoutPanel, ByVal ok As Button, ByVal cancel As Button, ByVal title As String)
        ' With right-to-left flow the first control added sits rightmost, so Cancel ends at the
        ' right edge with OK to its left.
        buttons.Controls.AddRange(New Control() {cancel, ok})
        ' RowCount - 1 is the last row, row 2 in a three-row table, so callers must leave that row
        ' empty for the buttons.
        table.Controls.Add(buttons, 0, table.RowCount - 1)
        table.SetColumnSpan(buttons, 2)
        With dialog
            .Controls.Add(table)
            .AutoSize = True
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .StartPosition = FormStartPosition.CenterParent
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
            ' Enter clicks OK and Escape clicks Cancel, so the keyboard runs the same handlers as
            ' the mouse.
            .AcceptButton = ok
            .CancelButton = cancel
            .Text = title
        End With
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        IPAddress = txtAddress.Text.Trim
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
