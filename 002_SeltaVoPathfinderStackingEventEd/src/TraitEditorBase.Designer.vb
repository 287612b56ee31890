<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TraitEditorBase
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
        Me.components = New System.ComponentModel.Container
        Me.u_MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.u_NoChange = New System.Windows.Forms.CheckBox
        Me.u_Caption = New System.Windows.Forms.Label
        Me.u_FunctionValueTextBox = New System.Windows.Forms.TextBox
        Me.u_ControlDescriptionToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.u_Primary_ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.u_EllipsisButton = New SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton
        Me.u_FunctionButton = New SeltaVo.Pathfinder.StackingEventEditor.SmallFButton
        Me.u_MainLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_MainLayoutPanel
        '
        Me.u_MainLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.u_MainLayoutPanel.ColumnCount = 6
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 0.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_MainLayoutPanel.Controls.Add(Me.u_EllipsisButton, 5, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_NoChange, 1, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_Caption, 0, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_FunctionValueTextBox, 3, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_FunctionButton, 4, 0)
        Me.u_MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_MainLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.u_MainLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.u_MainLayoutPanel.Name = "u_MainLayoutPanel"
        Me.u_MainLayoutPanel.RowCount = 1
        Me.u_MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_MainLayoutPanel.Size = New System.Drawing.Size(431, 26)
        Me.u_MainLayoutPanel.TabIndex = 0
        '
        'u_NoChange
        '
        Me.u_NoChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.u_NoChange.AutoCheck = False
        Me.u_NoChange.AutoSize = True
        Me.u_NoChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.u_NoChange.Location = New System.Drawing.Point(81, 3)
        Me.u_NoChange.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.u_NoChange.Name = "u_NoChange"
        Me.u_NoChange.Size = New System.Drawing.Size(77, 20)
        Me.u_NoChange.TabIndex = 1
        Me.u_NoChange.Text = "No Change"
        Me.u_NoChange.UseVisualStyleBackColor = True
        '
        'u_Caption
        '
        Me.u_Caption.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_Caption.AutoSize = True
        Me.u_Caption.Location = New System.Drawing.Point(3, 6)
        Me.u_Caption.Name = "u_Caption"
        Me.u_Caption.Size = New System.Drawing.Size(46, 13)
        Me.u_Caption.TabIndex = 2
        Me.u_Caption.Text = "Caption:"
        Me.u_Caption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_FunctionValueTextBox
        '
        Me.u_FunctionValueTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_FunctionValueTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_FunctionValueTextBox.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.u_FunctionValueTextBox.Location = New System.Drawing.Point(385, 3)
        Me.u_FunctionValueTextBox.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.u_FunctionValueTextBox.Name = "u_FunctionValueTextBox"
        Me.u_FunctionValueTextBox.Size = New System.Drawing.Size(1, 20)
        Me.u_FunctionValueTextBox.TabIndex = 4
        Me.u_FunctionValueTextBox.Visible = False
        '
        'u_ControlDescriptionToolTip
        '
        Me.u_ControlDescriptionToolTip.ToolTipTitle = "Control Description"
        '
        'u_Primary_ToolTip
        '
        Me.u_Primary_ToolTip.IsBalloon = True
        '
        'u_EllipsisButton
        '
        Me.u_EllipsisButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_EllipsisButton.Location = New System.Drawing.Point(409, 3)
        Me.u_EllipsisButton.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.u_EllipsisButton.Name = "u_EllipsisButton"
        Me.u_EllipsisButton.Size = New System.Drawing.Size(19, 19)
        Me.u_EllipsisButton.TabIndex = 0
        Me.u_EllipsisButton.Text = " "
        Me.u_EllipsisButton.UseVisualStyleBackColor = True
        '
        'u_FunctionButton
        '
        Me.u_FunctionButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_FunctionButton.Appearance = System.Windows.Forms.Appearance.Button
        Me.u_FunctionButton.Font = New System.Drawing.Font("Segoe UI Symbol", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_FunctionButton.Location = New System.Drawing.Point(389, 3)
        Me.u_FunctionButton.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.u_FunctionButton.Name = "u_FunctionButton"
        Me.u_FunctionButton.Size = New System.Drawing.Size(19, 19)
        Me.u_FunctionButton.TabIndex = 5
        Me.u_FunctionButton.UseVisualStyleBackColor = True
        '
        'TraitEditorBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.u_MainLayoutPanel)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "TraitEditorBase"
        Me.Size = New System.Drawing.Size(431, 26)
        Me.u_MainLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents u_EllipsisButton As SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton
    Protected Friend WithEvents u_NoChange As System.Windows.Forms.CheckBox
    Protected Friend WithEvents u_Caption As System.Windows.Forms.Label
    Protected Friend WithEvents u_MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_FunctionValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents u_FunctionButton As SeltaVo.Pathfinder.StackingEventEditor.SmallFButton
    Friend WithEvents u_ControlDescriptionToolTip As System.Windows.Forms.ToolTip
    Protected Friend WithEvents u_Primary_ToolTip As System.Windows.Forms.ToolTip

End Class
