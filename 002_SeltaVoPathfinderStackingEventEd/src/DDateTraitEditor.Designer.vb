<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DDateTraitEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.u_SelectButton = New System.Windows.Forms.Button()
        Me.u_CancelButton = New System.Windows.Forms.Button()
        Me.u_MonthCalendar = New System.Windows.Forms.MonthCalendar()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.u_SelectButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.u_CancelButton, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(93, 187)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'u_SelectButton
        '
        Me.u_SelectButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_SelectButton.Location = New System.Drawing.Point(3, 3)
        Me.u_SelectButton.Name = "u_SelectButton"
        Me.u_SelectButton.Size = New System.Drawing.Size(67, 23)
        Me.u_SelectButton.TabIndex = 0
        Me.u_SelectButton.Text = "Select"
        '
        'u_CancelButton
        '
        Me.u_CancelButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.u_CancelButton.Location = New System.Drawing.Point(76, 3)
        Me.u_CancelButton.Name = "u_CancelButton"
        Me.u_CancelButton.Size = New System.Drawing.Size(67, 23)
        Me.u_CancelButton.TabIndex = 1
        Me.u_CancelButton.Text = "Cancel"
        '
        'u_MonthCalendar
        '
        Me.u_MonthCalendar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_MonthCalendar.Location = New System.Drawing.Point(12, 13)
        Me.u_MonthCalendar.MaxSelectionCount = 1
        Me.u_MonthCalendar.Name = "u_MonthCalendar"
        Me.u_MonthCalendar.TabIndex = 1
        '
        'DDateTraitEditor
        '
        Me.AcceptButton = Me.u_SelectButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.u_CancelButton
        Me.ClientSize = New System.Drawing.Size(251, 228)
        Me.Controls.Add(Me.u_MonthCalendar)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DDateTraitEditor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select a Date ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_SelectButton As System.Windows.Forms.Button
    Friend WithEvents u_CancelButton As System.Windows.Forms.Button
    Friend WithEvents u_MonthCalendar As System.Windows.Forms.MonthCalendar

End Class
