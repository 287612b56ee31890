<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class StackingEventFactorPalette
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
        Me.u_PrimarySplitter = New System.Windows.Forms.Splitter
        Me.u_Qualifiers_GroupBox = New System.Windows.Forms.GroupBox
        Me.u_Actions_GroupBox = New System.Windows.Forms.GroupBox
        Me.u_ActionsListView = New SeltaVo.Pathfinder.StackingEventEditor.PaletteListView
        Me.u_QualifiersListView = New SeltaVo.Pathfinder.StackingEventEditor.PaletteListView
        Me.u_Qualifiers_GroupBox.SuspendLayout()
        Me.u_Actions_GroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_PrimarySplitter
        '
        Me.u_PrimarySplitter.BackColor = System.Drawing.SystemColors.Window
        Me.u_PrimarySplitter.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.u_PrimarySplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.u_PrimarySplitter.Location = New System.Drawing.Point(6, 280)
        Me.u_PrimarySplitter.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.u_PrimarySplitter.MinExtra = 29
        Me.u_PrimarySplitter.MinSize = 20
        Me.u_PrimarySplitter.Name = "u_PrimarySplitter"
        Me.u_PrimarySplitter.Size = New System.Drawing.Size(334, 3)
        Me.u_PrimarySplitter.TabIndex = 5
        Me.u_PrimarySplitter.TabStop = False
        '
        'u_Qualifiers_GroupBox
        '
        Me.u_Qualifiers_GroupBox.BackColor = System.Drawing.SystemColors.Window
        Me.u_Qualifiers_GroupBox.Controls.Add(Me.u_QualifiersListView)
        Me.u_Qualifiers_GroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.u_Qualifiers_GroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_Qualifiers_GroupBox.Location = New System.Drawing.Point(6, 3)
        Me.u_Qualifiers_GroupBox.Name = "u_Qualifiers_GroupBox"
        Me.u_Qualifiers_GroupBox.Size = New System.Drawing.Size(334, 277)
        Me.u_Qualifiers_GroupBox.TabIndex = 6
        Me.u_Qualifiers_GroupBox.TabStop = False
        Me.u_Qualifiers_GroupBox.Text = "Qualifiers"
        '
        'u_Actions_GroupBox
        '
        Me.u_Actions_GroupBox.BackColor = System.Drawing.SystemColors.Window
        Me.u_Actions_GroupBox.Controls.Add(Me.u_ActionsListView)
        Me.u_Actions_GroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_Actions_GroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_Actions_GroupBox.Location = New System.Drawing.Point(6, 283)
        Me.u_Actions_GroupBox.Name = "u_Actions_GroupBox"
        Me.u_Actions_GroupBox.Size = New System.Drawing.Size(334, 277)
        Me.u_Actions_GroupBox.TabIndex = 6
        Me.u_Actions_GroupBox.TabStop = False
        Me.u_Actions_GroupBox.Text = "Actions"
        '
        'u_ActionsListView
        '
        Me.u_ActionsListView.BackColor = System.Drawing.SystemColors.Window
        Me.u_ActionsListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_ActionsListView.FactorTypeConstraint = SeltaVo.Pathfinder.StackingEventEditor.StackingEventFactorTypeRole.A
        Me.u_ActionsListView.LargeImageList = Nothing
        Me.u_ActionsListView.Location = New System.Drawing.Point(3, 18)
        Me.u_ActionsListView.Margin = New System.Windows.Forms.Padding(4)
        Me.u_ActionsListView.Name = "u_ActionsListView"
        Me.u_ActionsListView.Size = New System.Drawing.Size(328, 256)
        Me.u_ActionsListView.SmallImageList = Nothing
        Me.u_ActionsListView.TabIndex = 4
        Me.u_ActionsListView.View = System.Windows.Forms.View.LargeIcon
        '
        'u_QualifiersListView
        '
        Me.u_QualifiersListView.BackColor = System.Drawing.SystemColors.Window
        Me.u_QualifiersListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_QualifiersListView.FactorTypeConstraint = SeltaVo.Pathfinder.StackingEventEditor.StackingEventFactorTypeRole.Q
        Me.u_QualifiersListView.LargeImageList = Nothing
        Me.u_QualifiersListView.Location = New System.Drawing.Point(3, 18)
        Me.u_QualifiersListView.Margin = New System.Windows.Forms.Padding(4)
        Me.u_QualifiersListView.Name = "u_QualifiersListView"
        Me.u_QualifiersListView.Size = New System.Drawing.Size(328, 256)
        Me.u_QualifiersListView.SmallImageList = Nothing
        Me.u_QualifiersListView.TabIndex = 3
        Me.u_QualifiersListView.View = System.Windows.Forms.View.LargeIcon
        '
        'StackingEventFactorPalette
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(346, 566)
        Me.Controls.Add(Me.u_Actions_GroupBox)
        Me.Controls.Add(Me.u_PrimarySplitter)
        Me.Controls.Add(Me.u_Qualifiers_GroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StackingEventFactorPalette"
        Me.Padding = New System.Windows.Forms.Padding(6, 3, 6, 6)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Stacking Event Editor Palette"
        Me.TopMost = True
        Me.u_Qualifiers_GroupBox.ResumeLayout(False)
        Me.u_Actions_GroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents u_QualifiersListView As SeltaVo.Pathfinder.StackingEventEditor.PaletteListView
    Friend WithEvents u_ActionsListView As SeltaVo.Pathfinder.StackingEventEditor.PaletteListView
    Friend WithEvents u_PrimarySplitter As System.Windows.Forms.Splitter
    Friend WithEvents u_Qualifiers_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents u_Actions_GroupBox As System.Windows.Forms.GroupBox
End Class
