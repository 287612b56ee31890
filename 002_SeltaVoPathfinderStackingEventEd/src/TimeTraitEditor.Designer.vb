<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeTraitEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.u_MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_Caption = New System.Windows.Forms.Label()
        Me.u_TimeMaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.u_PeriodComboBox = New SeltaVo.Pathfinder.StackingEventEditor.RightSideDownArrowButton()
        Me.u_PeriodContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.u_AmMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_PmMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_EllipsisButton = New SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton()
        Me.u_Primary_ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.u_MainLayoutPanel.SuspendLayout()
        Me.u_PeriodContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_MainLayoutPanel
        '
        Me.u_MainLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.u_MainLayoutPanel.ColumnCount = 6
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_MainLayoutPanel.Controls.Add(Me.u_Caption, 0, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_TimeMaskedTextBox, 2, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_PeriodComboBox, 3, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_EllipsisButton, 5, 0)
        Me.u_MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_MainLayoutPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_MainLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.u_MainLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.u_MainLayoutPanel.Name = "u_MainLayoutPanel"
        Me.u_MainLayoutPanel.RowCount = 1
        Me.u_MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_MainLayoutPanel.Size = New System.Drawing.Size(425, 26)
        Me.u_MainLayoutPanel.TabIndex = 0
        '
        'u_Caption
        '
        Me.u_Caption.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_Caption.AutoEllipsis = True
        Me.u_Caption.AutoSize = True
        Me.u_Caption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.u_Caption.Location = New System.Drawing.Point(3, 6)
        Me.u_Caption.Name = "u_Caption"
        Me.u_Caption.Size = New System.Drawing.Size(46, 13)
        Me.u_Caption.TabIndex = 1
        Me.u_Caption.Text = "Caption:"
        Me.u_Caption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_TimeMaskedTextBox
        '
        Me.u_TimeMaskedTextBox.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_TimeMaskedTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.u_TimeMaskedTextBox.Location = New System.Drawing.Point(174, 3)
        Me.u_TimeMaskedTextBox.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.u_TimeMaskedTextBox.Mask = "90:00:00"
        Me.u_TimeMaskedTextBox.Name = "u_TimeMaskedTextBox"
        Me.u_TimeMaskedTextBox.Size = New System.Drawing.Size(102, 20)
        Me.u_TimeMaskedTextBox.TabIndex = 1
        Me.u_TimeMaskedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'u_PeriodComboBox
        '
        Me.u_PeriodComboBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_PeriodComboBox.ContextMenuStrip = Me.u_PeriodContextMenu
        Me.u_PeriodComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.u_PeriodComboBox.Location = New System.Drawing.Point(279, 3)
        Me.u_PeriodComboBox.Margin = New System.Windows.Forms.Padding(3, 0, 6, 0)
        Me.u_PeriodComboBox.Name = "u_PeriodComboBox"
        Me.u_PeriodComboBox.Size = New System.Drawing.Size(40, 20)
        Me.u_PeriodComboBox.TabIndex = 7
        Me.u_PeriodComboBox.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.u_PeriodComboBox.UseVisualStyleBackColor = True
        '
        'u_PeriodContextMenu
        '
        Me.u_PeriodContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_AmMenuItem, Me.u_PmMenuItem})
        Me.u_PeriodContextMenu.Name = "u_PeriodContextMenu"
        Me.u_PeriodContextMenu.Size = New System.Drawing.Size(94, 48)
        '
        'u_AmMenuItem
        '
        Me.u_AmMenuItem.Name = "u_AmMenuItem"
        Me.u_AmMenuItem.Size = New System.Drawing.Size(93, 22)
        Me.u_AmMenuItem.Text = "AM"
        '
        'u_PmMenuItem
        '
        Me.u_PmMenuItem.Name = "u_PmMenuItem"
        Me.u_PmMenuItem.Size = New System.Drawing.Size(93, 22)
        Me.u_PmMenuItem.Text = "PM"
        '
        'u_EllipsisButton
        '
        Me.u_EllipsisButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_EllipsisButton.Enabled = False
        Me.u_EllipsisButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.u_EllipsisButton.Location = New System.Drawing.Point(403, 3)
        Me.u_EllipsisButton.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.u_EllipsisButton.Name = "u_EllipsisButton"
        Me.u_EllipsisButton.Size = New System.Drawing.Size(19, 19)
        Me.u_EllipsisButton.TabIndex = 6
        Me.u_EllipsisButton.UseVisualStyleBackColor = True
        '
        'u_Primary_ToolTip
        '
        Me.u_Primary_ToolTip.IsBalloon = True
        '
        'TimeTraitEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.u_MainLayoutPanel)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "TimeTraitEditor"
        Me.Size = New System.Drawing.Size(425, 26)
        Me.u_MainLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.PerformLayout()
        Me.u_PeriodContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents u_Caption As System.Windows.Forms.Label
    Friend WithEvents u_MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_TimeMaskedTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents u_EllipsisButton As RightSideRightArrowButton
    Friend WithEvents u_PeriodComboBox As RightSideDownArrowButton
    Friend WithEvents u_PeriodContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents u_AmMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_PmMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_Primary_ToolTip As System.Windows.Forms.ToolTip

End Class
