<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblServiceState = New System.Windows.Forms.Label
        Me.SAService = New System.ServiceProcess.ServiceController
        Me.timCheckState = New System.Windows.Forms.Timer(Me.components)
        Me.btnStart = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblServiceState
        '
        Me.lblServiceState.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServiceState.Location = New System.Drawing.Point(0, 0)
        Me.lblServiceState.Name = "lblServiceState"
        Me.lblServiceState.Size = New System.Drawing.Size(53, 27)
        Me.lblServiceState.TabIndex = 1
        Me.lblServiceState.Text = "Unknown"
        Me.lblServiceState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'timCheckState
        '
        Me.timCheckState.Interval = 1000
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.Location = New System.Drawing.Point(56, 3)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(45, 23)
        Me.btnStart.TabIndex = 2
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'InteropUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.lblServiceState)
        Me.Name = "InteropUserControl"
        Me.Size = New System.Drawing.Size(101, 27)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblServiceState As System.Windows.Forms.Label
    Friend WithEvents SAService As System.ServiceProcess.ServiceController
    Friend WithEvents timCheckState As System.Windows.Forms.Timer
    Friend WithEvents btnStart As System.Windows.Forms.Button

End Class
