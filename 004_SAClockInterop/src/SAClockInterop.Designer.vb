<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SAClockInterop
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
        Me.components = New System.ComponentModel.Container()
        Me.timCheck = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBackground = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'timCheck
        '
        Me.timCheck.Enabled = True
        '
        'pnlBackground
        '
        Me.pnlBackground.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlBackground.Location = New System.Drawing.Point(0, 0)
        Me.pnlBackground.Name = "pnlBackground"
        Me.pnlBackground.Size = New System.Drawing.Size(150, 147)
        Me.pnlBackground.TabIndex = 0
        '
        'SAClockInterop
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlBackground)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SAClockInterop"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents timCheck As System.Windows.Forms.Timer
    Friend WithEvents pnlBackground As System.Windows.Forms.Panel

End Class
