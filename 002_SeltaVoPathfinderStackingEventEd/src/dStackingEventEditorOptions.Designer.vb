<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DStackingEventEditorOptions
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
        Me.u_StandardButtonsLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_OkButton = New System.Windows.Forms.Button()
        Me.u_CancelButton = New System.Windows.Forms.Button()
        Me.u_ApplyButton = New System.Windows.Forms.Button()
        Me.u_MainTabControl = New System.Windows.Forms.TabControl()
        Me.u_DefaultsTabPage = New System.Windows.Forms.TabPage()
        Me.u_OtherTabPage = New System.Windows.Forms.TabPage()
        Me.u_StandardButtonsLayoutPanel.SuspendLayout()
        Me.u_MainTabControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_StandardButtonsLayoutPanel
        '
        Me.u_StandardButtonsLayoutPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StandardButtonsLayoutPanel.ColumnCount = 3
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StandardButtonsLayoutPanel.Controls.Add(Me.u_OkButton, 0, 0)
        Me.u_StandardButtonsLayoutPanel.Controls.Add(Me.u_CancelButton, 1, 0)
        Me.u_StandardButtonsLayoutPanel.Controls.Add(Me.u_ApplyButton, 2, 0)
        Me.u_StandardButtonsLayoutPanel.Location = New System.Drawing.Point(505, 274)
        Me.u_StandardButtonsLayoutPanel.Name = "u_StandardButtonsLayoutPanel"
        Me.u_StandardButtonsLayoutPanel.RowCount = 1
        Me.u_StandardButtonsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StandardButtonsLayoutPanel.Size = New System.Drawing.Size(219, 29)
        Me.u_StandardButtonsLayoutPanel.TabIndex = 0
        '
        'u_OkButton
        '
        Me.u_OkButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_OkButton.Location = New System.Drawing.Point(3, 3)
        Me.u_OkButton.Name = "u_OkButton"
        Me.u_OkButton.Size = New System.Drawing.Size(66, 23)
        Me.u_OkButton.TabIndex = 0
        Me.u_OkButton.Text = "OK"
        '
        'u_CancelButton
        '
        Me.u_CancelButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.u_CancelButton.Location = New System.Drawing.Point(75, 3)
        Me.u_CancelButton.Name = "u_CancelButton"
        Me.u_CancelButton.Size = New System.Drawing.Size(66, 23)
        Me.u_CancelButton.TabIndex = 1
        Me.u_CancelButton.Text = "Cancel"
        '
        'u_ApplyButton
        '
        Me.u_ApplyButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_ApplyButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.u_ApplyButton.Location = New System.Drawing.Point(148, 3)
        Me.u_ApplyButton.Name = "u_ApplyButton"
        Me.u_ApplyButton.Size = New System.Drawing.Size(66, 23)
        Me.u_ApplyButton.TabIndex = 1
        Me.u_ApplyButton.Text = "Apply"
        '
        'u_MainTabControl
        '
        Me.u_MainTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_MainTabControl.Controls.Add(Me.u_DefaultsTabPage)
        Me.u_MainTabControl.Controls.Add(Me.u_OtherTabPage)
        Me.u_MainTabControl.Location = New System.Drawing.Point(12, 12)
        Me.u_MainTabControl.Name = "u_MainTabControl"
        Me.u_MainTabControl.SelectedIndex = 0
        Me.u_MainTabControl.Size = New System.Drawing.Size(712, 256)
        Me.u_MainTabControl.TabIndex = 1
        '
        'u_DefaultsTabPage
        '
        Me.u_DefaultsTabPage.Location = New System.Drawing.Point(4, 22)
        Me.u_DefaultsTabPage.Name = "u_DefaultsTabPage"
        Me.u_DefaultsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.u_DefaultsTabPage.Size = New System.Drawing.Size(704, 230)
        Me.u_DefaultsTabPage.TabIndex = 0
        Me.u_DefaultsTabPage.Text = "Defaults"
        Me.u_DefaultsTabPage.UseVisualStyleBackColor = True
        '
        'u_OtherTabPage
        '
        Me.u_OtherTabPage.Location = New System.Drawing.Point(4, 22)
        Me.u_OtherTabPage.Name = "u_OtherTabPage"
        Me.u_OtherTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.u_OtherTabPage.Size = New System.Drawing.Size(403, 230)
        Me.u_OtherTabPage.TabIndex = 1
        Me.u_OtherTabPage.Text = "Other"
        Me.u_OtherTabPage.UseVisualStyleBackColor = True
        '
        'DStackingEventEditorOptions
        '
        Me.AcceptButton = Me.u_OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.u_CancelButton
        Me.ClientSize = New System.Drawing.Size(736, 315)
        Me.Controls.Add(Me.u_MainTabControl)
        Me.Controls.Add(Me.u_StandardButtonsLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DStackingEventEditorOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.u_StandardButtonsLayoutPanel.ResumeLayout(False)
        Me.u_MainTabControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents u_StandardButtonsLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_OkButton As System.Windows.Forms.Button
    Friend WithEvents u_CancelButton As System.Windows.Forms.Button
    Friend WithEvents u_ApplyButton As System.Windows.Forms.Button
    Friend WithEvents u_MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents u_DefaultsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents u_OtherTabPage As System.Windows.Forms.TabPage
End Class
