<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DDelayTime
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
        Me.u_Cancel_Button = New System.Windows.Forms.Button
        Me.u_PresetsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.u_OneMinute = New System.Windows.Forms.Button
        Me.u_FiveSeconds = New System.Windows.Forms.Button
        Me.u_OneSecond = New System.Windows.Forms.Button
        Me.u_HalfASecond = New System.Windows.Forms.Button
        Me.u_QuarterOfASecond = New System.Windows.Forms.Button
        Me.u_100Milliseconds = New System.Windows.Forms.Button
        Me.u_OK_Button = New System.Windows.Forms.Button
        Me.u_Presets_GroupBox = New System.Windows.Forms.GroupBox
        Me.u_Custom_GroupBox = New System.Windows.Forms.GroupBox
        Me.u_Value_TextBox = New System.Windows.Forms.TextBox
        Me.u_Period_ComboBox = New System.Windows.Forms.ComboBox
        Me.u_PresetsFlowLayoutPanel.SuspendLayout()
        Me.u_Presets_GroupBox.SuspendLayout()
        Me.u_Custom_GroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_Cancel_Button
        '
        Me.u_Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.u_Cancel_Button.Location = New System.Drawing.Point(156, 181)
        Me.u_Cancel_Button.Name = "u_Cancel_Button"
        Me.u_Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.u_Cancel_Button.TabIndex = 1
        Me.u_Cancel_Button.Text = "Cancel"
        '
        'u_PresetsFlowLayoutPanel
        '
        Me.u_PresetsFlowLayoutPanel.AutoScroll = True
        Me.u_PresetsFlowLayoutPanel.Controls.Add(Me.u_OneMinute)
        Me.u_PresetsFlowLayoutPanel.Controls.Add(Me.u_FiveSeconds)
        Me.u_PresetsFlowLayoutPanel.Controls.Add(Me.u_OneSecond)
        Me.u_PresetsFlowLayoutPanel.Controls.Add(Me.u_HalfASecond)
        Me.u_PresetsFlowLayoutPanel.Controls.Add(Me.u_QuarterOfASecond)
        Me.u_PresetsFlowLayoutPanel.Controls.Add(Me.u_100Milliseconds)
        Me.u_PresetsFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_PresetsFlowLayoutPanel.Location = New System.Drawing.Point(6, 16)
        Me.u_PresetsFlowLayoutPanel.Name = "u_PresetsFlowLayoutPanel"
        Me.u_PresetsFlowLayoutPanel.Size = New System.Drawing.Size(203, 89)
        Me.u_PresetsFlowLayoutPanel.TabIndex = 1
        '
        'u_OneMinute
        '
        Me.u_OneMinute.AutoSize = True
        Me.u_OneMinute.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_OneMinute.Location = New System.Drawing.Point(3, 3)
        Me.u_OneMinute.Name = "u_OneMinute"
        Me.u_OneMinute.Size = New System.Drawing.Size(57, 23)
        Me.u_OneMinute.TabIndex = 0
        Me.u_OneMinute.Tag = "1 m"
        Me.u_OneMinute.Text = "1 minute"
        Me.u_OneMinute.UseVisualStyleBackColor = True
        '
        'u_FiveSeconds
        '
        Me.u_FiveSeconds.AutoSize = True
        Me.u_FiveSeconds.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_FiveSeconds.Location = New System.Drawing.Point(66, 3)
        Me.u_FiveSeconds.Name = "u_FiveSeconds"
        Me.u_FiveSeconds.Size = New System.Drawing.Size(66, 23)
        Me.u_FiveSeconds.TabIndex = 0
        Me.u_FiveSeconds.Tag = "5 s"
        Me.u_FiveSeconds.Text = "5 seconds"
        Me.u_FiveSeconds.UseVisualStyleBackColor = True
        '
        'u_OneSecond
        '
        Me.u_OneSecond.AutoSize = True
        Me.u_OneSecond.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_OneSecond.Location = New System.Drawing.Point(138, 3)
        Me.u_OneSecond.Name = "u_OneSecond"
        Me.u_OneSecond.Size = New System.Drawing.Size(61, 23)
        Me.u_OneSecond.TabIndex = 0
        Me.u_OneSecond.Tag = "1 s"
        Me.u_OneSecond.Text = "1 second"
        Me.u_OneSecond.UseVisualStyleBackColor = True
        '
        'u_HalfASecond
        '
        Me.u_HalfASecond.AutoSize = True
        Me.u_HalfASecond.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_HalfASecond.Location = New System.Drawing.Point(3, 32)
        Me.u_HalfASecond.Name = "u_HalfASecond"
        Me.u_HalfASecond.Size = New System.Drawing.Size(81, 23)
        Me.u_HalfASecond.TabIndex = 0
        Me.u_HalfASecond.Tag = ".5 s"
        Me.u_HalfASecond.Text = "half a second"
        Me.u_HalfASecond.UseVisualStyleBackColor = True
        '
        'u_QuarterOfASecond
        '
        Me.u_QuarterOfASecond.AutoSize = True
        Me.u_QuarterOfASecond.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_QuarterOfASecond.Location = New System.Drawing.Point(90, 32)
        Me.u_QuarterOfASecond.Name = "u_QuarterOfASecond"
        Me.u_QuarterOfASecond.Size = New System.Drawing.Size(109, 23)
        Me.u_QuarterOfASecond.TabIndex = 0
        Me.u_QuarterOfASecond.Tag = ".25 s"
        Me.u_QuarterOfASecond.Text = "quarter of a second"
        Me.u_QuarterOfASecond.UseVisualStyleBackColor = True
        '
        'u_100Milliseconds
        '
        Me.u_100Milliseconds.AutoSize = True
        Me.u_100Milliseconds.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_100Milliseconds.Location = New System.Drawing.Point(3, 61)
        Me.u_100Milliseconds.Name = "u_100Milliseconds"
        Me.u_100Milliseconds.Size = New System.Drawing.Size(94, 23)
        Me.u_100Milliseconds.TabIndex = 0
        Me.u_100Milliseconds.Tag = "100 ms"
        Me.u_100Milliseconds.Text = "100 milliseconds"
        Me.u_100Milliseconds.UseVisualStyleBackColor = True
        '
        'u_OK_Button
        '
        Me.u_OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.u_OK_Button.Location = New System.Drawing.Point(83, 181)
        Me.u_OK_Button.Name = "u_OK_Button"
        Me.u_OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.u_OK_Button.TabIndex = 1
        Me.u_OK_Button.Text = "OK"
        '
        'u_Presets_GroupBox
        '
        Me.u_Presets_GroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_Presets_GroupBox.Controls.Add(Me.u_PresetsFlowLayoutPanel)
        Me.u_Presets_GroupBox.Location = New System.Drawing.Point(9, 6)
        Me.u_Presets_GroupBox.Name = "u_Presets_GroupBox"
        Me.u_Presets_GroupBox.Padding = New System.Windows.Forms.Padding(6, 3, 6, 6)
        Me.u_Presets_GroupBox.Size = New System.Drawing.Size(215, 111)
        Me.u_Presets_GroupBox.TabIndex = 2
        Me.u_Presets_GroupBox.TabStop = False
        Me.u_Presets_GroupBox.Text = "Presets"
        '
        'u_Custom_GroupBox
        '
        Me.u_Custom_GroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_Custom_GroupBox.Controls.Add(Me.u_Value_TextBox)
        Me.u_Custom_GroupBox.Controls.Add(Me.u_Period_ComboBox)
        Me.u_Custom_GroupBox.Location = New System.Drawing.Point(9, 123)
        Me.u_Custom_GroupBox.Name = "u_Custom_GroupBox"
        Me.u_Custom_GroupBox.Size = New System.Drawing.Size(215, 51)
        Me.u_Custom_GroupBox.TabIndex = 3
        Me.u_Custom_GroupBox.TabStop = False
        Me.u_Custom_GroupBox.Text = "Custom Delay"
        '
        'u_Value_TextBox
        '
        Me.u_Value_TextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_Value_TextBox.Location = New System.Drawing.Point(19, 19)
        Me.u_Value_TextBox.MaxLength = 5
        Me.u_Value_TextBox.Name = "u_Value_TextBox"
        Me.u_Value_TextBox.Size = New System.Drawing.Size(97, 20)
        Me.u_Value_TextBox.TabIndex = 1
        Me.u_Value_TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'u_Period_ComboBox
        '
        Me.u_Period_ComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_Period_ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.u_Period_ComboBox.FormattingEnabled = True
        Me.u_Period_ComboBox.Items.AddRange(New Object() {"", "milliseconds", "seconds", "minutes"})
        Me.u_Period_ComboBox.Location = New System.Drawing.Point(126, 19)
        Me.u_Period_ComboBox.Name = "u_Period_ComboBox"
        Me.u_Period_ComboBox.Size = New System.Drawing.Size(77, 21)
        Me.u_Period_ComboBox.TabIndex = 0
        '
        'DDelayTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.u_Cancel_Button
        Me.ClientSize = New System.Drawing.Size(232, 213)
        Me.Controls.Add(Me.u_Custom_GroupBox)
        Me.Controls.Add(Me.u_Presets_GroupBox)
        Me.Controls.Add(Me.u_OK_Button)
        Me.Controls.Add(Me.u_Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DDelayTime"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Delay"
        Me.u_PresetsFlowLayoutPanel.ResumeLayout(False)
        Me.u_PresetsFlowLayoutPanel.PerformLayout()
        Me.u_Presets_GroupBox.ResumeLayout(False)
        Me.u_Custom_GroupBox.ResumeLayout(False)
        Me.u_Custom_GroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents u_Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents u_PresetsFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents u_HalfASecond As System.Windows.Forms.Button
    Friend WithEvents u_QuarterOfASecond As System.Windows.Forms.Button
    Friend WithEvents u_OneSecond As System.Windows.Forms.Button
    Friend WithEvents u_OneMinute As System.Windows.Forms.Button
    Friend WithEvents u_OK_Button As System.Windows.Forms.Button
    Friend WithEvents u_Presets_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents u_FiveSeconds As System.Windows.Forms.Button
    Friend WithEvents u_100Milliseconds As System.Windows.Forms.Button
    Friend WithEvents u_Custom_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents u_Value_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents u_Period_ComboBox As System.Windows.Forms.ComboBox
End Class
