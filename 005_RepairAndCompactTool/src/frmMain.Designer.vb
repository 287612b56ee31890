<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.DirectoryPath = New System.Windows.Forms.TextBox
        Me.FileList = New System.Windows.Forms.ListBox
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.butFolder = New System.Windows.Forms.Button
        Me.buExit = New System.Windows.Forms.Button
        Me.butCompact = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'DirectoryPath
        '
        Me.DirectoryPath.Location = New System.Drawing.Point(5, 26)
        Me.DirectoryPath.Name = "DirectoryPath"
        Me.DirectoryPath.Size = New System.Drawing.Size(297, 20)
        Me.DirectoryPath.TabIndex = 0
        Me.DirectoryPath.Text = "C:\Program Files\PathfinderServer"
        '
        'FileList
        '
        Me.FileList.FormattingEnabled = True
        Me.FileList.Location = New System.Drawing.Point(5, 52)
        Me.FileList.Name = "FileList"
        Me.FileList.Size = New System.Drawing.Size(327, 225)
        Me.FileList.TabIndex = 1
        '
        'butFolder
        '
        Me.butFolder.Location = New System.Drawing.Point(306, 26)
        Me.butFolder.Name = "butFolder"
        Me.butFolder.Size = New System.Drawing.Size(26, 20)
        Me.butFolder.TabIndex = 2
        Me.butFolder.Text = "..."
        Me.butFolder.UseVisualStyleBackColor = True
        '
        'buExit
        '
        Me.buExit.Location = New System.Drawing.Point(5, 283)
        Me.buExit.Name = "buExit"
        Me.buExit.Size = New System.Drawing.Size(75, 23)
        Me.buExit.TabIndex = 3
        Me.buExit.Text = "Exit"
        Me.buExit.UseVisualStyleBackColor = True
        '
        'butCompact
        '
        Me.butCompact.Location = New System.Drawing.Point(105, 283)
        Me.butCompact.Name = "butCompact"
        Me.butCompact.Size = New System.Drawing.Size(142, 23)
        Me.butCompact.TabIndex = 4
        Me.butCompact.Text = "Repair And Compact"
        Me.butCompact.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(338, 316)
        Me.Controls.Add(Me.butCompact)
        Me.Controls.Add(Me.buExit)
        Me.Controls.Add(Me.butFolder)
        Me.Controls.Add(Me.FileList)
        Me.Controls.Add(Me.DirectoryPath)
        Me.Name = "frmMain"
        Me.Text = "Repair and Compact"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DirectoryPath As System.Windows.Forms.TextBox
    Friend WithEvents FileList As System.Windows.Forms.ListBox
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents butFolder As System.Windows.Forms.Button
    Friend WithEvents buExit As System.Windows.Forms.Button
    Friend WithEvents butCompact As System.Windows.Forms.Button

End Class
