<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PFSLiveData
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
        Me.u_MainTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_ReceiveTabControl = New System.Windows.Forms.TabControl()
        Me.u_ReceivedCommands = New System.Windows.Forms.TabPage()
        Me.u_LiveRecv = New System.Windows.Forms.TextBox()
        Me.u_ReceivedRaw = New System.Windows.Forms.TabPage()
        Me.u_LiveRaw = New System.Windows.Forms.TextBox()
        Me.u_LiveSend = New System.Windows.Forms.TextBox()
        Me.u_ToSendText = New System.Windows.Forms.TextBox()
        Me.u_CommandsSentLabel = New System.Windows.Forms.Label()
        Me.u_MainTableLayoutPanel.SuspendLayout()
        Me.u_ReceiveTabControl.SuspendLayout()
        Me.u_ReceivedCommands.SuspendLayout()
        Me.u_ReceivedRaw.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_MainTableLayoutPanel
        '
        Me.u_MainTableLayoutPanel.ColumnCount = 2
        Me.u_MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.u_MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.u_MainTableLayoutPanel.Controls.Add(Me.u_ReceiveTabControl, 1, 0)
        Me.u_MainTableLayoutPanel.Controls.Add(Me.u_LiveSend, 0, 1)
        Me.u_MainTableLayoutPanel.Controls.Add(Me.u_ToSendText, 0, 2)
        Me.u_MainTableLayoutPanel.Controls.Add(Me.u_CommandsSentLabel, 0, 0)
        Me.u_MainTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_MainTableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.u_MainTableLayoutPanel.Name = "u_MainTableLayoutPanel"
        Me.u_MainTableLayoutPanel.RowCount = 3
        Me.u_MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_MainTableLayoutPanel.Size = New System.Drawing.Size(656, 291)
        Me.u_MainTableLayoutPanel.TabIndex = 0
        '
        'u_ReceiveTabControl
        '
        Me.u_ReceiveTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_ReceiveTabControl.Controls.Add(Me.u_ReceivedCommands)
        Me.u_ReceiveTabControl.Controls.Add(Me.u_ReceivedRaw)
        Me.u_ReceiveTabControl.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_ReceiveTabControl.Location = New System.Drawing.Point(218, 0)
        Me.u_ReceiveTabControl.Margin = New System.Windows.Forms.Padding(0)
        Me.u_ReceiveTabControl.Name = "u_ReceiveTabControl"
        Me.u_MainTableLayoutPanel.SetRowSpan(Me.u_ReceiveTabControl, 2)
        Me.u_ReceiveTabControl.SelectedIndex = 0
        Me.u_ReceiveTabControl.Size = New System.Drawing.Size(438, 271)
        Me.u_ReceiveTabControl.TabIndex = 1
        '
        'u_ReceivedCommands
        '
        Me.u_ReceivedCommands.Controls.Add(Me.u_LiveRecv)
        Me.u_ReceivedCommands.Location = New System.Drawing.Point(4, 26)
        Me.u_ReceivedCommands.Name = "u_ReceivedCommands"
        Me.u_ReceivedCommands.Padding = New System.Windows.Forms.Padding(3)
        Me.u_ReceivedCommands.Size = New System.Drawing.Size(430, 241)
        Me.u_ReceivedCommands.TabIndex = 0
        Me.u_ReceivedCommands.Text = "Commands Received:"
        Me.u_ReceivedCommands.UseVisualStyleBackColor = True
        '
        'u_LiveRecv
        '
        Me.u_LiveRecv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_LiveRecv.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.u_LiveRecv.Location = New System.Drawing.Point(3, 3)
        Me.u_LiveRecv.Margin = New System.Windows.Forms.Padding(0)
        Me.u_LiveRecv.Multiline = True
        Me.u_LiveRecv.Name = "u_LiveRecv"
        Me.u_LiveRecv.ReadOnly = True
        Me.u_LiveRecv.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.u_LiveRecv.Size = New System.Drawing.Size(424, 235)
        Me.u_LiveRecv.TabIndex = 2
        Me.u_LiveRecv.WordWrap = False
        '
        'u_ReceivedRaw
        '
        Me.u_ReceivedRaw.Controls.Add(Me.u_LiveRaw)
        Me.u_ReceivedRaw.Location = New System.Drawing.Point(4, 26)
        Me.u_ReceivedRaw.Name = "u_ReceivedRaw"
        Me.u_ReceivedRaw.Padding = New System.Windows.Forms.Padding(3)
        Me.u_ReceivedRaw.Size = New System.Drawing.Size(430, 241)
        Me.u_ReceivedRaw.TabIndex = 1
        Me.u_ReceivedRaw.Text = "Raw Bytes Received:"
        Me.u_ReceivedRaw.UseVisualStyleBackColor = True
        '
        'u_LiveRaw
        '
        Me.u_LiveRaw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_LiveRaw.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.u_LiveRaw.Location = New System.Drawing.Point(3, 3)
        Me.u_LiveRaw.Margin = New System.Windows.Forms.Padding(0)
        Me.u_LiveRaw.Multiline = True
        Me.u_LiveRaw.Name = "u_LiveRaw"
        Me.u_LiveRaw.ReadOnly = True
        Me.u_LiveRaw.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.u_LiveRaw.Size = New System.Drawing.Size(424, 235)
        Me.u_LiveRaw.TabIndex = 2
        '
        'u_LiveSend
        '
        Me.u_LiveSend.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_LiveSend.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_LiveSend.Location = New System.Drawing.Point(0, 29)
        Me.u_LiveSend.Margin = New System.Windows.Forms.Padding(0)
        Me.u_LiveSend.Multiline = True
        Me.u_LiveSend.Name = "u_LiveSend"
        Me.u_LiveSend.ReadOnly = True
        Me.u_LiveSend.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.u_LiveSend.Size = New System.Drawing.Size(218, 242)
        Me.u_LiveSend.TabIndex = 3
        '
        'u_ToSendText
        '
        Me.u_ToSendText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_MainTableLayoutPanel.SetColumnSpan(Me.u_ToSendText, 2)
        Me.u_ToSendText.Location = New System.Drawing.Point(0, 271)
        Me.u_ToSendText.Margin = New System.Windows.Forms.Padding(0)
        Me.u_ToSendText.Name = "u_ToSendText"
        Me.u_ToSendText.Size = New System.Drawing.Size(656, 20)
        Me.u_ToSendText.TabIndex = 1
        '
        'u_CommandsSentLabel
        '
        Me.u_CommandsSentLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_CommandsSentLabel.AutoSize = True
        Me.u_CommandsSentLabel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_CommandsSentLabel.Location = New System.Drawing.Point(3, 6)
        Me.u_CommandsSentLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.u_CommandsSentLabel.Name = "u_CommandsSentLabel"
        Me.u_CommandsSentLabel.Size = New System.Drawing.Size(111, 17)
        Me.u_CommandsSentLabel.TabIndex = 4
        Me.u_CommandsSentLabel.Text = "Commands Sent:"
        '
        'PFSLiveData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 291)
        Me.Controls.Add(Me.u_MainTableLayoutPanel)
        Me.Name = "PFSLiveData"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "PFSLiveData"
        Me.u_MainTableLayoutPanel.ResumeLayout(False)
        Me.u_MainTableLayoutPanel.PerformLayout()
        Me.u_ReceiveTabControl.ResumeLayout(False)
        Me.u_ReceivedCommands.ResumeLayout(False)
        Me.u_ReceivedCommands.PerformLayout()
        Me.u_ReceivedRaw.ResumeLayout(False)
        Me.u_ReceivedRaw.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents u_MainTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_LiveSend As System.Windows.Forms.TextBox
    Friend WithEvents u_ToSendText As System.Windows.Forms.TextBox
    Friend WithEvents u_LiveRecv As System.Windows.Forms.TextBox
    Friend WithEvents u_LiveRaw As System.Windows.Forms.TextBox
    Friend WithEvents u_CommandsSentLabel As System.Windows.Forms.Label
    Friend WithEvents u_ReceiveTabControl As System.Windows.Forms.TabControl
    Friend WithEvents u_ReceivedCommands As System.Windows.Forms.TabPage
    Friend WithEvents u_ReceivedRaw As System.Windows.Forms.TabPage
End Class
