<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StackingEventEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        m_ShowWaiting_Terminate = True
        m_ShowWaiting_Show.Set()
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
        Me.u_WaitingPictureBox = New System.Windows.Forms.PictureBox()
        Me.u_StackingEventGroupList = New SeltaVo.Pathfinder.StackingEventEditor.StackingEventGroupList()
        Me.u_StackingEventList = New SeltaVo.Pathfinder.StackingEventEditor.StackingEventList()
        CType(Me.u_WaitingPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'u_WaitingPictureBox
        '
        Me.u_WaitingPictureBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_WaitingPictureBox.BackColor = System.Drawing.Color.Transparent
        Me.u_WaitingPictureBox.Location = New System.Drawing.Point(406, 151)
        Me.u_WaitingPictureBox.Name = "u_WaitingPictureBox"
        Me.u_WaitingPictureBox.Size = New System.Drawing.Size(366, 317)
        Me.u_WaitingPictureBox.TabIndex = 1
        Me.u_WaitingPictureBox.TabStop = False
        '
        'u_StackingEventGroupList
        '
        Me.u_StackingEventGroupList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_StackingEventGroupList.Location = New System.Drawing.Point(0, 0)
        Me.u_StackingEventGroupList.Name = "u_StackingEventGroupList"
        Me.u_StackingEventGroupList.Size = New System.Drawing.Size(784, 562)
        Me.u_StackingEventGroupList.TabIndex = 2
        '
        'u_StackingEventList
        '
        Me.u_StackingEventList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_StackingEventList.Location = New System.Drawing.Point(0, 0)
        Me.u_StackingEventList.Name = "u_StackingEventList"
        Me.u_StackingEventList.Size = New System.Drawing.Size(784, 562)
        Me.u_StackingEventList.TabIndex = 3
        '
        'StackingEventEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.u_StackingEventGroupList)
        Me.Controls.Add(Me.u_StackingEventList)
        Me.Controls.Add(Me.u_WaitingPictureBox)
        Me.Name = "StackingEventEditor"
        Me.Size = New System.Drawing.Size(784, 562)
        CType(Me.u_WaitingPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents u_WaitingPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents u_StackingEventGroupList As SeltaVo.Pathfinder.StackingEventEditor.StackingEventGroupList
    Friend WithEvents u_StackingEventList As SeltaVo.Pathfinder.StackingEventEditor.StackingEventList

End Class
