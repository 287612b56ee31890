Partial Class StackingEventGroupList
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.u_OkButton = New System.Windows.Forms.Button
        Me.u_CancelButton = New System.Windows.Forms.Button
        Me.u_ApplyButton = New System.Windows.Forms.Button
        Me.u_StandardButtonsLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.u_MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.u_StackingEventGroup_ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.u_StackingEventGroup_Enabled_MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.u_StackingEventGroup_LastModifiedLabel_MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_StackingEventGroup_LastModified_MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_StackingEventGroupDetailsLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.u_StackingEventGroupNameLabel = New System.Windows.Forms.Label
        Me.u_StackingEventGroupName = New System.Windows.Forms.TextBox
        Me.u_StackingEventGroupDescriptionLabel = New System.Windows.Forms.Label
        Me.u_StackingEventGroupDescription = New System.Windows.Forms.TextBox
        Me.u_StackingEventGroup_DetailsButton = New SeltaVo.Pathfinder.StackingEventEditor.CenteredDownArrowButton
        Me.u_StackingEventsEdge = New System.Windows.Forms.TableLayoutPanel
        Me.u_RightShadow = New System.Windows.Forms.Label
        Me.u_BottomShadow = New System.Windows.Forms.Label
        Me.u_LeftEdge = New System.Windows.Forms.Label
        Me.u_BottomEdge = New System.Windows.Forms.Label
        Me.u_TopEdge = New System.Windows.Forms.Label
        Me.u_RightEdge = New System.Windows.Forms.Label
        Me.u_StackingEventsLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.u_StackingEventsAdvancedButtons = New System.Windows.Forms.TableLayoutPanel
        Me.u_AdvancedButton = New System.Windows.Forms.Button
        Me.u_StackingEventsLabel = New System.Windows.Forms.Label
        Me.u_StackingEventsList = New System.Windows.Forms.ListView
        Me.u_NameColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.u_DescriptionColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.u_StackingEventsContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.u_AddMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_EditMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_RemoveMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_ToolStripSeparator01 = New System.Windows.Forms.ToolStripSeparator
        Me.u_MoveUpMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_MoveDownMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_ToolStripSeparator02 = New System.Windows.Forms.ToolStripSeparator
        Me.u_CutMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_PasteMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_ToolStripSeparator03 = New System.Windows.Forms.ToolStripSeparator
        Me.u_EnableMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_DisableMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_StackingEventDetailsLabel = New System.Windows.Forms.Label
        Me.u_StackingEventsAERButtons = New System.Windows.Forms.TableLayoutPanel
        Me.u_AddButton = New System.Windows.Forms.Button
        Me.u_EditButton = New System.Windows.Forms.Button
        Me.u_RemoveButton = New System.Windows.Forms.Button
        Me.u_StackingEventDetailsLayoutPanel = New SeltaVo.Pathfinder.StackingEventEditor.GradientTableLayoutPanel
        Me.u_StackingEventDescription = New System.Windows.Forms.TextBox
        Me.u_StackingEventNameLabel = New System.Windows.Forms.Label
        Me.u_StackingEventName = New System.Windows.Forms.TextBox
        Me.u_DetailsSpacer01 = New System.Windows.Forms.Label
        Me.u_StackingEventQualifiersLabel = New System.Windows.Forms.Label
        Me.u_StackingEventLastModified = New System.Windows.Forms.Label
        Me.u_StackingEventQualifiers = New System.Windows.Forms.Label
        Me.u_StackingEventEvalQualifiersLabel = New System.Windows.Forms.Label
        Me.u_StackingEventEvalQualifiers = New System.Windows.Forms.CheckBox
        Me.u_DetailsSpacer02 = New System.Windows.Forms.Label
        Me.u_StackingEventActionsIfMetLabel = New System.Windows.Forms.Label
        Me.u_StackingEventActionsIfMet = New System.Windows.Forms.Label
        Me.u_StackingEventActionsIfMetDelayLabel = New System.Windows.Forms.Label
        Me.u_StackingEventActionsIfMetDelay = New System.Windows.Forms.TextBox
        Me.u_DelayIfMetEllipsisButton = New SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton
        Me.u_DetailsSpacer03 = New System.Windows.Forms.Label
        Me.u_StackingEventDelayedActionsIfMetLabel = New System.Windows.Forms.Label
        Me.u_StackingEventDelayedActionsIfMet = New System.Windows.Forms.Label
        Me.u_StackingEventAbortIfMetLabel = New System.Windows.Forms.Label
        Me.u_StackingEventAbortIfMet = New System.Windows.Forms.CheckBox
        Me.u_DetailsSpacer04 = New System.Windows.Forms.Label
        Me.u_StackingEventActionsIfNotMetLabel = New System.Windows.Forms.Label
        Me.u_StackingEventActionsIfNotMet = New System.Windows.Forms.Label
        Me.u_StackingEventActionsIfNotMetDelayLabel = New System.Windows.Forms.Label
        Me.u_StackingEventActionsIfNotMetDelay = New System.Windows.Forms.TextBox
        Me.u_DelayIfNotMetEllipsisButton = New SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton
        Me.u_DetailsSpacer05 = New System.Windows.Forms.Label
        Me.u_StackingEventDelayedActionsIfNotMetLabel = New System.Windows.Forms.Label
        Me.u_StackingEventDelayedActionsIfNotMet = New System.Windows.Forms.Label
        Me.u_StackingEventAbortIfNotMetLabel = New System.Windows.Forms.Label
        Me.u_StackingEventAbortIfNotMet = New System.Windows.Forms.CheckBox
        Me.u_DetailsSpacer06 = New System.Windows.Forms.Label
        Me.u_StackEventEnabledLabel = New System.Windows.Forms.Label
        Me.u_StackingEventEnabled = New System.Windows.Forms.CheckBox
        Me.u_StackingEventLastModifiedLabel = New System.Windows.Forms.Label
        Me.u_StackingEventDescriptionLabel = New System.Windows.Forms.Label
        Me.u_StackingEventDetailsLinks = New System.Windows.Forms.TableLayoutPanel
        Me.u_StackingEventPasteLink = New System.Windows.Forms.LinkLabel
        Me.u_StackingEventCopyLink = New System.Windows.Forms.LinkLabel
        Me.u_StackingEventMoveDownLink = New System.Windows.Forms.LinkLabel
        Me.u_StackingEventMoveUpLink = New System.Windows.Forms.LinkLabel
        Me.u_StackingEventCutLink = New System.Windows.Forms.LinkLabel
        Me.u_StackingEventEnabledLabel = New System.Windows.Forms.Label
        Me.u_DelayIfNotMetLabel = New System.Windows.Forms.Label
        Me.u_StackingEventRunOnStart = New System.Windows.Forms.CheckBox
        Me.u_StackingEventDetails = New System.Windows.Forms.Label
        Me.u_StandardButtonsLayoutPanel.SuspendLayout()
        Me.u_MainLayoutPanel.SuspendLayout()
        Me.u_StackingEventGroup_ContextMenu.SuspendLayout()
        Me.u_StackingEventGroupDetailsLayoutPanel.SuspendLayout()
        Me.u_StackingEventsEdge.SuspendLayout()
        Me.u_StackingEventsLayoutPanel.SuspendLayout()
        Me.u_StackingEventsAdvancedButtons.SuspendLayout()
        Me.u_StackingEventsContextMenu.SuspendLayout()
        Me.u_StackingEventsAERButtons.SuspendLayout()
        Me.u_StackingEventDetailsLayoutPanel.SuspendLayout()
        Me.u_StackingEventDetailsLinks.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_OkButton
        '
        Me.u_OkButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_OkButton.Location = New System.Drawing.Point(3, 3)
        Me.u_OkButton.Name = "u_OkButton"
        Me.u_OkButton.Size = New System.Drawing.Size(72, 22)
        Me.u_OkButton.TabIndex = 51
        Me.u_OkButton.Text = "OK"
        Me.u_OkButton.UseVisualStyleBackColor = True
        '
        'u_CancelButton
        '
        Me.u_CancelButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_CancelButton.Location = New System.Drawing.Point(81, 3)
        Me.u_CancelButton.Name = "u_CancelButton"
        Me.u_CancelButton.Size = New System.Drawing.Size(72, 22)
        Me.u_CancelButton.TabIndex = 52
        Me.u_CancelButton.Text = "Cancel"
        Me.u_CancelButton.UseVisualStyleBackColor = True
        '
        'u_ApplyButton
        '
        Me.u_ApplyButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_ApplyButton.Location = New System.Drawing.Point(159, 3)
        Me.u_ApplyButton.Name = "u_ApplyButton"
        Me.u_ApplyButton.Size = New System.Drawing.Size(72, 22)
        Me.u_ApplyButton.TabIndex = 52
        Me.u_ApplyButton.Text = "Apply"
        Me.u_ApplyButton.UseVisualStyleBackColor = True
        '
        'u_StandardButtonsLayoutPanel
        '
        Me.u_StandardButtonsLayoutPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StandardButtonsLayoutPanel.AutoSize = True
        Me.u_StandardButtonsLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StandardButtonsLayoutPanel.ColumnCount = 3
        Me.u_MainLayoutPanel.SetColumnSpan(Me.u_StandardButtonsLayoutPanel, 3)
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StandardButtonsLayoutPanel.Controls.Add(Me.u_OkButton, 0, 0)
        Me.u_StandardButtonsLayoutPanel.Controls.Add(Me.u_CancelButton, 1, 0)
        Me.u_StandardButtonsLayoutPanel.Controls.Add(Me.u_ApplyButton, 2, 0)
        Me.u_StandardButtonsLayoutPanel.Location = New System.Drawing.Point(550, 534)
        Me.u_StandardButtonsLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.u_StandardButtonsLayoutPanel.Name = "u_StandardButtonsLayoutPanel"
        Me.u_StandardButtonsLayoutPanel.RowCount = 1
        Me.u_StandardButtonsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StandardButtonsLayoutPanel.Size = New System.Drawing.Size(234, 28)
        Me.u_StandardButtonsLayoutPanel.TabIndex = 60
        '
        'u_MainLayoutPanel
        '
        Me.u_MainLayoutPanel.ColumnCount = 3
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_MainLayoutPanel.ContextMenuStrip = Me.u_StackingEventGroup_ContextMenu
        Me.u_MainLayoutPanel.Controls.Add(Me.u_StackingEventGroupDetailsLayoutPanel, 0, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_StackingEventsEdge, 0, 1)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_StandardButtonsLayoutPanel, 0, 2)
        Me.u_MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_MainLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.u_MainLayoutPanel.Name = "u_MainLayoutPanel"
        Me.u_MainLayoutPanel.RowCount = 3
        Me.u_MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_MainLayoutPanel.Size = New System.Drawing.Size(784, 562)
        Me.u_MainLayoutPanel.TabIndex = 63
        '
        'u_StackingEventGroup_ContextMenu
        '
        Me.u_StackingEventGroup_ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_StackingEventGroup_Enabled_MenuItem, Me.ToolStripSeparator1, Me.u_StackingEventGroup_LastModifiedLabel_MenuItem, Me.u_StackingEventGroup_LastModified_MenuItem})
        Me.u_StackingEventGroup_ContextMenu.Name = "u_StackingEventGroup_ContextMenu"
        Me.u_StackingEventGroup_ContextMenu.Size = New System.Drawing.Size(214, 76)
        '
        'u_StackingEventGroup_Enabled_MenuItem
        '
        Me.u_StackingEventGroup_Enabled_MenuItem.Name = "u_StackingEventGroup_Enabled_MenuItem"
        Me.u_StackingEventGroup_Enabled_MenuItem.Size = New System.Drawing.Size(213, 22)
        Me.u_StackingEventGroup_Enabled_MenuItem.Text = "Enabled"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(210, 6)
        '
        'u_StackingEventGroup_LastModifiedLabel_MenuItem
        '
        Me.u_StackingEventGroup_LastModifiedLabel_MenuItem.Name = "u_StackingEventGroup_LastModifiedLabel_MenuItem"
        Me.u_StackingEventGroup_LastModifiedLabel_MenuItem.Size = New System.Drawing.Size(213, 22)
        Me.u_StackingEventGroup_LastModifiedLabel_MenuItem.Text = "Last Modified"
        '
        'u_StackingEventGroup_LastModified_MenuItem
        '
        Me.u_StackingEventGroup_LastModified_MenuItem.Name = "u_StackingEventGroup_LastModified_MenuItem"
        Me.u_StackingEventGroup_LastModified_MenuItem.Size = New System.Drawing.Size(213, 22)
        Me.u_StackingEventGroup_LastModified_MenuItem.Text = "##:##:## AM ##/##/####"
        '
        'u_StackingEventGroupDetailsLayoutPanel
        '
        Me.u_StackingEventGroupDetailsLayoutPanel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventGroupDetailsLayoutPanel.AutoSize = True
        Me.u_StackingEventGroupDetailsLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StackingEventGroupDetailsLayoutPanel.ColumnCount = 3
        Me.u_MainLayoutPanel.SetColumnSpan(Me.u_StackingEventGroupDetailsLayoutPanel, 2)
        Me.u_StackingEventGroupDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventGroupDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventGroupDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.u_StackingEventGroupDetailsLayoutPanel.Controls.Add(Me.u_StackingEventGroupNameLabel, 0, 0)
        Me.u_StackingEventGroupDetailsLayoutPanel.Controls.Add(Me.u_StackingEventGroupName, 1, 0)
        Me.u_StackingEventGroupDetailsLayoutPanel.Controls.Add(Me.u_StackingEventGroupDescriptionLabel, 0, 1)
        Me.u_StackingEventGroupDetailsLayoutPanel.Controls.Add(Me.u_StackingEventGroupDescription, 1, 1)
        Me.u_StackingEventGroupDetailsLayoutPanel.Controls.Add(Me.u_StackingEventGroup_DetailsButton, 2, 0)
        Me.u_StackingEventGroupDetailsLayoutPanel.Location = New System.Drawing.Point(0, 3)
        Me.u_StackingEventGroupDetailsLayoutPanel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.u_StackingEventGroupDetailsLayoutPanel.Name = "u_StackingEventGroupDetailsLayoutPanel"
        Me.u_StackingEventGroupDetailsLayoutPanel.RowCount = 2
        Me.u_StackingEventGroupDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_StackingEventGroupDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_StackingEventGroupDetailsLayoutPanel.Size = New System.Drawing.Size(584, 54)
        Me.u_StackingEventGroupDetailsLayoutPanel.TabIndex = 67
        '
        'u_StackingEventGroupNameLabel
        '
        Me.u_StackingEventGroupNameLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventGroupNameLabel.AutoSize = True
        Me.u_StackingEventGroupNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventGroupNameLabel.Location = New System.Drawing.Point(3, 5)
        Me.u_StackingEventGroupNameLabel.Name = "u_StackingEventGroupNameLabel"
        Me.u_StackingEventGroupNameLabel.Size = New System.Drawing.Size(48, 16)
        Me.u_StackingEventGroupNameLabel.TabIndex = 0
        Me.u_StackingEventGroupNameLabel.Text = "Name:"
        Me.u_StackingEventGroupNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventGroupName
        '
        Me.u_StackingEventGroupName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventGroupName.Location = New System.Drawing.Point(88, 3)
        Me.u_StackingEventGroupName.Name = "u_StackingEventGroupName"
        Me.u_StackingEventGroupName.Size = New System.Drawing.Size(293, 21)
        Me.u_StackingEventGroupName.TabIndex = 47
        '
        'u_StackingEventGroupDescriptionLabel
        '
        Me.u_StackingEventGroupDescriptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventGroupDescriptionLabel.AutoSize = True
        Me.u_StackingEventGroupDescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventGroupDescriptionLabel.Location = New System.Drawing.Point(3, 32)
        Me.u_StackingEventGroupDescriptionLabel.Name = "u_StackingEventGroupDescriptionLabel"
        Me.u_StackingEventGroupDescriptionLabel.Size = New System.Drawing.Size(79, 16)
        Me.u_StackingEventGroupDescriptionLabel.TabIndex = 2
        Me.u_StackingEventGroupDescriptionLabel.Text = "Description:"
        Me.u_StackingEventGroupDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventGroupDescription
        '
        Me.u_StackingEventGroupDescription.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventGroupDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventGroupDescription, 2)
        Me.u_StackingEventGroupDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventGroupDescription.Location = New System.Drawing.Point(88, 30)
        Me.u_StackingEventGroupDescription.Name = "u_StackingEventGroupDescription"
        Me.u_StackingEventGroupDescription.Size = New System.Drawing.Size(493, 21)
        Me.u_StackingEventGroupDescription.TabIndex = 3
        '
        'u_StackingEventGroup_DetailsButton
        '
        Me.u_StackingEventGroup_DetailsButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventGroup_DetailsButton.ContextMenuStrip = Me.u_StackingEventGroup_ContextMenu
        Me.u_StackingEventGroup_DetailsButton.Location = New System.Drawing.Point(562, 4)
        Me.u_StackingEventGroup_DetailsButton.Name = "u_StackingEventGroup_DetailsButton"
        Me.u_StackingEventGroup_DetailsButton.Size = New System.Drawing.Size(19, 19)
        Me.u_StackingEventGroup_DetailsButton.TabIndex = 4
        Me.u_StackingEventGroup_DetailsButton.UseVisualStyleBackColor = True
        '
        'u_StackingEventsEdge
        '
        Me.u_StackingEventsEdge.ColumnCount = 4
        Me.u_MainLayoutPanel.SetColumnSpan(Me.u_StackingEventsEdge, 3)
        Me.u_StackingEventsEdge.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventsEdge.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventsEdge.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventsEdge.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventsEdge.Controls.Add(Me.u_RightShadow, 4, 0)
        Me.u_StackingEventsEdge.Controls.Add(Me.u_BottomShadow, 0, 3)
        Me.u_StackingEventsEdge.Controls.Add(Me.u_LeftEdge, 0, 0)
        Me.u_StackingEventsEdge.Controls.Add(Me.u_BottomEdge, 1, 2)
        Me.u_StackingEventsEdge.Controls.Add(Me.u_TopEdge, 1, 0)
        Me.u_StackingEventsEdge.Controls.Add(Me.u_RightEdge, 2, 1)
        Me.u_StackingEventsEdge.Controls.Add(Me.u_StackingEventsLayoutPanel, 1, 1)
        Me.u_StackingEventsEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_StackingEventsEdge.Location = New System.Drawing.Point(3, 60)
        Me.u_StackingEventsEdge.Name = "u_StackingEventsEdge"
        Me.u_StackingEventsEdge.RowCount = 4
        Me.u_StackingEventsEdge.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventsEdge.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventsEdge.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventsEdge.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventsEdge.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_StackingEventsEdge.Size = New System.Drawing.Size(778, 471)
        Me.u_StackingEventsEdge.TabIndex = 68
        '
        'u_RightShadow
        '
        Me.u_RightShadow.BackColor = System.Drawing.Color.Black
        Me.u_RightShadow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_RightShadow.Location = New System.Drawing.Point(777, 0)
        Me.u_RightShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.u_RightShadow.Name = "u_RightShadow"
        Me.u_StackingEventsEdge.SetRowSpan(Me.u_RightShadow, 3)
        Me.u_RightShadow.Size = New System.Drawing.Size(1, 470)
        Me.u_RightShadow.TabIndex = 6
        '
        'u_BottomShadow
        '
        Me.u_BottomShadow.BackColor = System.Drawing.Color.Black
        Me.u_StackingEventsEdge.SetColumnSpan(Me.u_BottomShadow, 4)
        Me.u_BottomShadow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_BottomShadow.Location = New System.Drawing.Point(0, 470)
        Me.u_BottomShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.u_BottomShadow.Name = "u_BottomShadow"
        Me.u_BottomShadow.Size = New System.Drawing.Size(778, 1)
        Me.u_BottomShadow.TabIndex = 5
        '
        'u_LeftEdge
        '
        Me.u_LeftEdge.AutoSize = True
        Me.u_LeftEdge.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.u_LeftEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_LeftEdge.Location = New System.Drawing.Point(0, 0)
        Me.u_LeftEdge.Margin = New System.Windows.Forms.Padding(0)
        Me.u_LeftEdge.Name = "u_LeftEdge"
        Me.u_StackingEventsEdge.SetRowSpan(Me.u_LeftEdge, 3)
        Me.u_LeftEdge.Size = New System.Drawing.Size(1, 470)
        Me.u_LeftEdge.TabIndex = 3
        '
        'u_BottomEdge
        '
        Me.u_BottomEdge.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.u_BottomEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_BottomEdge.Location = New System.Drawing.Point(1, 469)
        Me.u_BottomEdge.Margin = New System.Windows.Forms.Padding(0)
        Me.u_BottomEdge.Name = "u_BottomEdge"
        Me.u_BottomEdge.Size = New System.Drawing.Size(775, 1)
        Me.u_BottomEdge.TabIndex = 2
        '
        'u_TopEdge
        '
        Me.u_TopEdge.AutoSize = True
        Me.u_TopEdge.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.u_StackingEventsEdge.SetColumnSpan(Me.u_TopEdge, 2)
        Me.u_TopEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_TopEdge.Location = New System.Drawing.Point(1, 0)
        Me.u_TopEdge.Margin = New System.Windows.Forms.Padding(0)
        Me.u_TopEdge.Name = "u_TopEdge"
        Me.u_TopEdge.Size = New System.Drawing.Size(776, 1)
        Me.u_TopEdge.TabIndex = 0
        '
        'u_RightEdge
        '
        Me.u_RightEdge.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.u_RightEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_RightEdge.Location = New System.Drawing.Point(776, 1)
        Me.u_RightEdge.Margin = New System.Windows.Forms.Padding(0)
        Me.u_RightEdge.Name = "u_RightEdge"
        Me.u_StackingEventsEdge.SetRowSpan(Me.u_RightEdge, 2)
        Me.u_RightEdge.Size = New System.Drawing.Size(1, 469)
        Me.u_RightEdge.TabIndex = 1
        '
        'u_StackingEventsLayoutPanel
        '
        Me.u_StackingEventsLayoutPanel.ColumnCount = 2
        Me.u_StackingEventsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 380.0!))
        Me.u_StackingEventsLayoutPanel.Controls.Add(Me.u_StackingEventsAdvancedButtons, 1, 2)
        Me.u_StackingEventsLayoutPanel.Controls.Add(Me.u_StackingEventsLabel, 0, 0)
        Me.u_StackingEventsLayoutPanel.Controls.Add(Me.u_StackingEventsList, 0, 1)
        Me.u_StackingEventsLayoutPanel.Controls.Add(Me.u_StackingEventDetailsLabel, 1, 0)
        Me.u_StackingEventsLayoutPanel.Controls.Add(Me.u_StackingEventsAERButtons, 0, 2)
        Me.u_StackingEventsLayoutPanel.Controls.Add(Me.u_StackingEventDetailsLayoutPanel, 1, 1)
        Me.u_StackingEventsLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_StackingEventsLayoutPanel.Location = New System.Drawing.Point(1, 1)
        Me.u_StackingEventsLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.u_StackingEventsLayoutPanel.Name = "u_StackingEventsLayoutPanel"
        Me.u_StackingEventsLayoutPanel.RowCount = 3
        Me.u_StackingEventsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_StackingEventsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_StackingEventsLayoutPanel.Size = New System.Drawing.Size(775, 468)
        Me.u_StackingEventsLayoutPanel.TabIndex = 4
        '
        'u_StackingEventsAdvancedButtons
        '
        Me.u_StackingEventsAdvancedButtons.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.u_StackingEventsAdvancedButtons.AutoSize = True
        Me.u_StackingEventsAdvancedButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StackingEventsAdvancedButtons.ColumnCount = 3
        Me.u_StackingEventsAdvancedButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventsAdvancedButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventsAdvancedButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventsAdvancedButtons.Controls.Add(Me.u_AdvancedButton, 1, 0)
        Me.u_StackingEventsAdvancedButtons.Location = New System.Drawing.Point(546, 437)
        Me.u_StackingEventsAdvancedButtons.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.u_StackingEventsAdvancedButtons.Name = "u_StackingEventsAdvancedButtons"
        Me.u_StackingEventsAdvancedButtons.RowCount = 1
        Me.u_StackingEventsAdvancedButtons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_StackingEventsAdvancedButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.u_StackingEventsAdvancedButtons.Size = New System.Drawing.Size(78, 28)
        Me.u_StackingEventsAdvancedButtons.TabIndex = 72
        '
        'u_AdvancedButton
        '
        Me.u_AdvancedButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_AdvancedButton.FlatAppearance.BorderSize = 0
        Me.u_AdvancedButton.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.u_AdvancedButton.Location = New System.Drawing.Point(3, 3)
        Me.u_AdvancedButton.Name = "u_AdvancedButton"
        Me.u_AdvancedButton.Size = New System.Drawing.Size(72, 22)
        Me.u_AdvancedButton.TabIndex = 52
        Me.u_AdvancedButton.Text = "Advanced"
        '
        'u_StackingEventsLabel
        '
        Me.u_StackingEventsLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventsLabel.AutoSize = True
        Me.u_StackingEventsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventsLabel.Location = New System.Drawing.Point(3, 6)
        Me.u_StackingEventsLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_StackingEventsLabel.Name = "u_StackingEventsLabel"
        Me.u_StackingEventsLabel.Size = New System.Drawing.Size(125, 16)
        Me.u_StackingEventsLabel.TabIndex = 45
        Me.u_StackingEventsLabel.Text = "Stacking Events (0):"
        Me.u_StackingEventsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventsList
        '
        Me.u_StackingEventsList.AllowDrop = True
        Me.u_StackingEventsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.u_NameColumnHeader, Me.u_DescriptionColumnHeader})
        Me.u_StackingEventsList.ContextMenuStrip = Me.u_StackingEventsContextMenu
        Me.u_StackingEventsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_StackingEventsList.FullRowSelect = True
        Me.u_StackingEventsList.GridLines = True
        Me.u_StackingEventsList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.u_StackingEventsList.HideSelection = False
        Me.u_StackingEventsList.Location = New System.Drawing.Point(3, 31)
        Me.u_StackingEventsList.Name = "u_StackingEventsList"
        Me.u_StackingEventsList.ShowGroups = False
        Me.u_StackingEventsList.Size = New System.Drawing.Size(389, 403)
        Me.u_StackingEventsList.TabIndex = 68
        Me.u_StackingEventsList.UseCompatibleStateImageBehavior = False
        Me.u_StackingEventsList.View = System.Windows.Forms.View.Details
        '
        'u_NameColumnHeader
        '
        Me.u_NameColumnHeader.Text = "Name"
        '
        'u_DescriptionColumnHeader
        '
        Me.u_DescriptionColumnHeader.Text = "Description"
        Me.u_DescriptionColumnHeader.Width = 67
        '
        'u_StackingEventsContextMenu
        '
        Me.u_StackingEventsContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_AddMenuItem, Me.u_EditMenuItem, Me.u_RemoveMenuItem, Me.u_ToolStripSeparator01, Me.u_MoveUpMenuItem, Me.u_MoveDownMenuItem, Me.u_ToolStripSeparator02, Me.u_CutMenuItem, Me.u_CopyMenuItem, Me.u_PasteMenuItem, Me.u_ToolStripSeparator03, Me.u_EnableMenuItem, Me.u_DisableMenuItem})
        Me.u_StackingEventsContextMenu.Name = "cmsStackingEvents"
        Me.u_StackingEventsContextMenu.Size = New System.Drawing.Size(139, 242)
        '
        'u_AddMenuItem
        '
        Me.u_AddMenuItem.Name = "u_AddMenuItem"
        Me.u_AddMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_AddMenuItem.Text = "&Add"
        '
        'u_EditMenuItem
        '
        Me.u_EditMenuItem.Name = "u_EditMenuItem"
        Me.u_EditMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_EditMenuItem.Text = "&Edit"
        '
        'u_RemoveMenuItem
        '
        Me.u_RemoveMenuItem.Name = "u_RemoveMenuItem"
        Me.u_RemoveMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_RemoveMenuItem.Text = "&Remove"
        '
        'u_ToolStripSeparator01
        '
        Me.u_ToolStripSeparator01.Name = "u_ToolStripSeparator01"
        Me.u_ToolStripSeparator01.Size = New System.Drawing.Size(135, 6)
        '
        'u_MoveUpMenuItem
        '
        Me.u_MoveUpMenuItem.Name = "u_MoveUpMenuItem"
        Me.u_MoveUpMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_MoveUpMenuItem.Text = "Move Up"
        '
        'u_MoveDownMenuItem
        '
        Me.u_MoveDownMenuItem.Name = "u_MoveDownMenuItem"
        Me.u_MoveDownMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_MoveDownMenuItem.Text = "Move Down"
        '
        'u_ToolStripSeparator02
        '
        Me.u_ToolStripSeparator02.Name = "u_ToolStripSeparator02"
        Me.u_ToolStripSeparator02.Size = New System.Drawing.Size(135, 6)
        '
        'u_CutMenuItem
        '
        Me.u_CutMenuItem.Name = "u_CutMenuItem"
        Me.u_CutMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_CutMenuItem.Text = "Cu&t"
        '
        'u_CopyMenuItem
        '
        Me.u_CopyMenuItem.Name = "u_CopyMenuItem"
        Me.u_CopyMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_CopyMenuItem.Text = "&Copy"
        '
        'u_PasteMenuItem
        '
        Me.u_PasteMenuItem.Name = "u_PasteMenuItem"
        Me.u_PasteMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_PasteMenuItem.Text = "&Paste"
        '
        'u_ToolStripSeparator03
        '
        Me.u_ToolStripSeparator03.Name = "u_ToolStripSeparator03"
        Me.u_ToolStripSeparator03.Size = New System.Drawing.Size(135, 6)
        '
        'u_EnableMenuItem
        '
        Me.u_EnableMenuItem.Name = "u_EnableMenuItem"
        Me.u_EnableMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_EnableMenuItem.Text = "E&nable"
        '
        'u_DisableMenuItem
        '
        Me.u_DisableMenuItem.Name = "u_DisableMenuItem"
        Me.u_DisableMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.u_DisableMenuItem.Text = "D&isable"
        '
        'u_StackingEventDetailsLabel
        '
        Me.u_StackingEventDetailsLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventDetailsLabel.AutoSize = True
        Me.u_StackingEventDetailsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventDetailsLabel.Location = New System.Drawing.Point(398, 6)
        Me.u_StackingEventDetailsLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.u_StackingEventDetailsLabel.Name = "u_StackingEventDetailsLabel"
        Me.u_StackingEventDetailsLabel.Size = New System.Drawing.Size(145, 16)
        Me.u_StackingEventDetailsLabel.TabIndex = 45
        Me.u_StackingEventDetailsLabel.Text = "Stacking Event Details:"
        Me.u_StackingEventDetailsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventsAERButtons
        '
        Me.u_StackingEventsAERButtons.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.u_StackingEventsAERButtons.AutoSize = True
        Me.u_StackingEventsAERButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StackingEventsAERButtons.ColumnCount = 3
        Me.u_StackingEventsAERButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventsAERButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventsAERButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventsAERButtons.Controls.Add(Me.u_AddButton, 0, 0)
        Me.u_StackingEventsAERButtons.Controls.Add(Me.u_EditButton, 1, 0)
        Me.u_StackingEventsAERButtons.Controls.Add(Me.u_RemoveButton, 2, 0)
        Me.u_StackingEventsAERButtons.Location = New System.Drawing.Point(80, 437)
        Me.u_StackingEventsAERButtons.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.u_StackingEventsAERButtons.Name = "u_StackingEventsAERButtons"
        Me.u_StackingEventsAERButtons.RowCount = 1
        Me.u_StackingEventsAERButtons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_StackingEventsAERButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.u_StackingEventsAERButtons.Size = New System.Drawing.Size(234, 28)
        Me.u_StackingEventsAERButtons.TabIndex = 60
        '
        'u_AddButton
        '
        Me.u_AddButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_AddButton.FlatAppearance.BorderSize = 0
        Me.u_AddButton.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.u_AddButton.ImageKey = "(none)"
        Me.u_AddButton.Location = New System.Drawing.Point(3, 3)
        Me.u_AddButton.Name = "u_AddButton"
        Me.u_AddButton.Size = New System.Drawing.Size(72, 22)
        Me.u_AddButton.TabIndex = 51
        Me.u_AddButton.Text = "Add"
        '
        'u_EditButton
        '
        Me.u_EditButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_EditButton.FlatAppearance.BorderSize = 0
        Me.u_EditButton.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.u_EditButton.Location = New System.Drawing.Point(81, 3)
        Me.u_EditButton.Name = "u_EditButton"
        Me.u_EditButton.Size = New System.Drawing.Size(72, 22)
        Me.u_EditButton.TabIndex = 52
        Me.u_EditButton.Text = "Edit"
        '
        'u_RemoveButton
        '
        Me.u_RemoveButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_RemoveButton.FlatAppearance.BorderSize = 0
        Me.u_RemoveButton.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.u_RemoveButton.Location = New System.Drawing.Point(159, 3)
        Me.u_RemoveButton.Name = "u_RemoveButton"
        Me.u_RemoveButton.Size = New System.Drawing.Size(72, 22)
        Me.u_RemoveButton.TabIndex = 52
        Me.u_RemoveButton.Text = "Remove"
        Me.u_RemoveButton.UseVisualStyleBackColor = True
        '
        'u_StackingEventDetailsLayoutPanel
        '
        Me.u_StackingEventDetailsLayoutPanel.BackColor = System.Drawing.SystemColors.Control
        Me.u_StackingEventDetailsLayoutPanel.ColumnCount = 3
        Me.u_StackingEventDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDescription, 1, 1)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventNameLabel, 0, 0)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventName, 1, 0)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_DetailsSpacer01, 0, 4)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventQualifiersLabel, 0, 5)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventLastModified, 1, 3)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventQualifiers, 2, 5)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventEvalQualifiersLabel, 0, 6)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventEvalQualifiers, 2, 6)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_DetailsSpacer02, 0, 7)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfMetLabel, 0, 8)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfMet, 2, 8)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfMetDelayLabel, 0, 9)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfMetDelay, 1, 9)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_DelayIfMetEllipsisButton, 2, 9)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_DetailsSpacer03, 0, 10)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDelayedActionsIfMetLabel, 0, 11)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDelayedActionsIfMet, 2, 11)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventAbortIfMetLabel, 0, 12)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventAbortIfMet, 2, 12)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_DetailsSpacer04, 0, 13)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfNotMetLabel, 0, 14)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfNotMet, 2, 14)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfNotMetDelayLabel, 0, 15)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfNotMetDelay, 1, 15)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_DelayIfNotMetEllipsisButton, 2, 15)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_DetailsSpacer05, 0, 16)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDelayedActionsIfNotMetLabel, 0, 17)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDelayedActionsIfNotMet, 2, 17)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventAbortIfNotMetLabel, 0, 18)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventAbortIfNotMet, 2, 18)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_DetailsSpacer06, 0, 19)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackEventEnabledLabel, 0, 2)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventEnabled, 2, 2)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventLastModifiedLabel, 0, 3)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDescriptionLabel, 0, 1)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDetailsLinks, 0, 20)
        Me.u_StackingEventDetailsLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_StackingEventDetailsLayoutPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventDetailsLayoutPanel.Location = New System.Drawing.Point(398, 31)
        Me.u_StackingEventDetailsLayoutPanel.Name = "u_StackingEventDetailsLayoutPanel"
        Me.u_StackingEventDetailsLayoutPanel.Padding = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.u_StackingEventDetailsLayoutPanel.RowCount = 21
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_StackingEventDetailsLayoutPanel.Size = New System.Drawing.Size(374, 403)
        Me.u_StackingEventDetailsLayoutPanel.TabIndex = 0
        '
        'u_StackingEventDescription
        '
        Me.u_StackingEventDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventDescription, 2)
        Me.u_StackingEventDescription.Location = New System.Drawing.Point(105, 32)
        Me.u_StackingEventDescription.Name = "u_StackingEventDescription"
        Me.u_StackingEventDescription.Size = New System.Drawing.Size(265, 20)
        Me.u_StackingEventDescription.TabIndex = 52
        '
        'u_StackingEventNameLabel
        '
        Me.u_StackingEventNameLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventNameLabel.AutoSize = True
        Me.u_StackingEventNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventNameLabel.Location = New System.Drawing.Point(4, 9)
        Me.u_StackingEventNameLabel.Name = "u_StackingEventNameLabel"
        Me.u_StackingEventNameLabel.Size = New System.Drawing.Size(38, 13)
        Me.u_StackingEventNameLabel.TabIndex = 0
        Me.u_StackingEventNameLabel.Text = "Name:"
        Me.u_StackingEventNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventName
        '
        Me.u_StackingEventName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventName, 2)
        Me.u_StackingEventName.Location = New System.Drawing.Point(105, 6)
        Me.u_StackingEventName.Margin = New System.Windows.Forms.Padding(3, 3, 103, 3)
        Me.u_StackingEventName.Name = "u_StackingEventName"
        Me.u_StackingEventName.Size = New System.Drawing.Size(165, 20)
        Me.u_StackingEventName.TabIndex = 1
        '
        'u_DetailsSpacer01
        '
        Me.u_DetailsSpacer01.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_DetailsSpacer01.AutoSize = True
        Me.u_DetailsSpacer01.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_DetailsSpacer01, 3)
        Me.u_DetailsSpacer01.Location = New System.Drawing.Point(4, 104)
        Me.u_DetailsSpacer01.Name = "u_DetailsSpacer01"
        Me.u_DetailsSpacer01.Size = New System.Drawing.Size(366, 3)
        Me.u_DetailsSpacer01.TabIndex = 0
        '
        'u_StackingEventQualifiersLabel
        '
        Me.u_StackingEventQualifiersLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventQualifiersLabel.AutoSize = True
        Me.u_StackingEventQualifiersLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventQualifiersLabel.Location = New System.Drawing.Point(4, 112)
        Me.u_StackingEventQualifiersLabel.Name = "u_StackingEventQualifiersLabel"
        Me.u_StackingEventQualifiersLabel.Size = New System.Drawing.Size(53, 13)
        Me.u_StackingEventQualifiersLabel.TabIndex = 0
        Me.u_StackingEventQualifiersLabel.Text = "Qualifiers:"
        Me.u_StackingEventQualifiersLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventLastModified
        '
        Me.u_StackingEventLastModified.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventLastModified.AutoSize = True
        Me.u_StackingEventLastModified.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventLastModified, 2)
        Me.u_StackingEventLastModified.Location = New System.Drawing.Point(227, 86)
        Me.u_StackingEventLastModified.Name = "u_StackingEventLastModified"
        Me.u_StackingEventLastModified.Size = New System.Drawing.Size(143, 13)
        Me.u_StackingEventLastModified.TabIndex = 0
        Me.u_StackingEventLastModified.Text = "##:##:## AM ##/##/####"
        Me.u_StackingEventLastModified.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'u_StackingEventQualifiers
        '
        Me.u_StackingEventQualifiers.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventQualifiers.AutoSize = True
        Me.u_StackingEventQualifiers.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventQualifiers.Location = New System.Drawing.Point(349, 112)
        Me.u_StackingEventQualifiers.Name = "u_StackingEventQualifiers"
        Me.u_StackingEventQualifiers.Size = New System.Drawing.Size(21, 13)
        Me.u_StackingEventQualifiers.TabIndex = 0
        Me.u_StackingEventQualifiers.Text = "##"
        Me.u_StackingEventQualifiers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'u_StackingEventEvalQualifiersLabel
        '
        Me.u_StackingEventEvalQualifiersLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventEvalQualifiersLabel.AutoSize = True
        Me.u_StackingEventEvalQualifiersLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventEvalQualifiersLabel, 2)
        Me.u_StackingEventEvalQualifiersLabel.Location = New System.Drawing.Point(4, 135)
        Me.u_StackingEventEvalQualifiersLabel.Name = "u_StackingEventEvalQualifiersLabel"
        Me.u_StackingEventEvalQualifiersLabel.Size = New System.Drawing.Size(146, 13)
        Me.u_StackingEventEvalQualifiersLabel.TabIndex = 0
        Me.u_StackingEventEvalQualifiersLabel.Text = "Evaluate qualifiers on startup:"
        Me.u_StackingEventEvalQualifiersLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventEvalQualifiers
        '
        Me.u_StackingEventEvalQualifiers.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventEvalQualifiers.AutoSize = True
        Me.u_StackingEventEvalQualifiers.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventEvalQualifiers.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventEvalQualifiers.Location = New System.Drawing.Point(349, 134)
        Me.u_StackingEventEvalQualifiers.Name = "u_StackingEventEvalQualifiers"
        Me.u_StackingEventEvalQualifiers.Size = New System.Drawing.Size(21, 14)
        Me.u_StackingEventEvalQualifiers.TabIndex = 2
        Me.u_StackingEventEvalQualifiers.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventEvalQualifiers.UseVisualStyleBackColor = False
        '
        'u_DetailsSpacer02
        '
        Me.u_DetailsSpacer02.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_DetailsSpacer02.AutoSize = True
        Me.u_DetailsSpacer02.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_DetailsSpacer02, 3)
        Me.u_DetailsSpacer02.Location = New System.Drawing.Point(4, 153)
        Me.u_DetailsSpacer02.Name = "u_DetailsSpacer02"
        Me.u_DetailsSpacer02.Size = New System.Drawing.Size(366, 3)
        Me.u_DetailsSpacer02.TabIndex = 0
        '
        'u_StackingEventActionsIfMetLabel
        '
        Me.u_StackingEventActionsIfMetLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventActionsIfMetLabel.AutoSize = True
        Me.u_StackingEventActionsIfMetLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventActionsIfMetLabel.Location = New System.Drawing.Point(4, 161)
        Me.u_StackingEventActionsIfMetLabel.Name = "u_StackingEventActionsIfMetLabel"
        Me.u_StackingEventActionsIfMetLabel.Size = New System.Drawing.Size(75, 13)
        Me.u_StackingEventActionsIfMetLabel.TabIndex = 0
        Me.u_StackingEventActionsIfMetLabel.Text = "Actions If Met:"
        Me.u_StackingEventActionsIfMetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventActionsIfMet
        '
        Me.u_StackingEventActionsIfMet.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventActionsIfMet.AutoSize = True
        Me.u_StackingEventActionsIfMet.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventActionsIfMet.Location = New System.Drawing.Point(349, 161)
        Me.u_StackingEventActionsIfMet.Name = "u_StackingEventActionsIfMet"
        Me.u_StackingEventActionsIfMet.Size = New System.Drawing.Size(21, 13)
        Me.u_StackingEventActionsIfMet.TabIndex = 0
        Me.u_StackingEventActionsIfMet.Text = "##"
        Me.u_StackingEventActionsIfMet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'u_StackingEventActionsIfMetDelayLabel
        '
        Me.u_StackingEventActionsIfMetDelayLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventActionsIfMetDelayLabel.AutoSize = True
        Me.u_StackingEventActionsIfMetDelayLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventActionsIfMetDelayLabel.Location = New System.Drawing.Point(4, 185)
        Me.u_StackingEventActionsIfMetDelayLabel.Name = "u_StackingEventActionsIfMetDelayLabel"
        Me.u_StackingEventActionsIfMetDelayLabel.Size = New System.Drawing.Size(90, 13)
        Me.u_StackingEventActionsIfMetDelayLabel.TabIndex = 0
        Me.u_StackingEventActionsIfMetDelayLabel.Text = "Millisecond delay:"
        Me.u_StackingEventActionsIfMetDelayLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventActionsIfMetDelay
        '
        Me.u_StackingEventActionsIfMetDelay.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventActionsIfMetDelay.Location = New System.Drawing.Point(268, 182)
        Me.u_StackingEventActionsIfMetDelay.Name = "u_StackingEventActionsIfMetDelay"
        Me.u_StackingEventActionsIfMetDelay.Size = New System.Drawing.Size(75, 20)
        Me.u_StackingEventActionsIfMetDelay.TabIndex = 1
        Me.u_StackingEventActionsIfMetDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'u_DelayIfMetEllipsisButton
        '
        Me.u_DelayIfMetEllipsisButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_DelayIfMetEllipsisButton.Location = New System.Drawing.Point(348, 182)
        Me.u_DelayIfMetEllipsisButton.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.u_DelayIfMetEllipsisButton.Name = "u_DelayIfMetEllipsisButton"
        Me.u_DelayIfMetEllipsisButton.Size = New System.Drawing.Size(19, 19)
        Me.u_DelayIfMetEllipsisButton.TabIndex = 69
        Me.u_DelayIfMetEllipsisButton.UseVisualStyleBackColor = True
        '
        'u_DetailsSpacer03
        '
        Me.u_DetailsSpacer03.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_DetailsSpacer03.AutoSize = True
        Me.u_DetailsSpacer03.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_DetailsSpacer03, 3)
        Me.u_DetailsSpacer03.Location = New System.Drawing.Point(4, 205)
        Me.u_DetailsSpacer03.Name = "u_DetailsSpacer03"
        Me.u_DetailsSpacer03.Size = New System.Drawing.Size(366, 3)
        Me.u_DetailsSpacer03.TabIndex = 0
        '
        'u_StackingEventDelayedActionsIfMetLabel
        '
        Me.u_StackingEventDelayedActionsIfMetLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventDelayedActionsIfMetLabel.AutoSize = True
        Me.u_StackingEventDelayedActionsIfMetLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventDelayedActionsIfMetLabel, 2)
        Me.u_StackingEventDelayedActionsIfMetLabel.Location = New System.Drawing.Point(4, 213)
        Me.u_StackingEventDelayedActionsIfMetLabel.Name = "u_StackingEventDelayedActionsIfMetLabel"
        Me.u_StackingEventDelayedActionsIfMetLabel.Size = New System.Drawing.Size(117, 13)
        Me.u_StackingEventDelayedActionsIfMetLabel.TabIndex = 0
        Me.u_StackingEventDelayedActionsIfMetLabel.Text = "Delayed Actions If Met:"
        Me.u_StackingEventDelayedActionsIfMetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventDelayedActionsIfMet
        '
        Me.u_StackingEventDelayedActionsIfMet.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventDelayedActionsIfMet.AutoSize = True
        Me.u_StackingEventDelayedActionsIfMet.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDelayedActionsIfMet.Location = New System.Drawing.Point(349, 213)
        Me.u_StackingEventDelayedActionsIfMet.Name = "u_StackingEventDelayedActionsIfMet"
        Me.u_StackingEventDelayedActionsIfMet.Size = New System.Drawing.Size(21, 13)
        Me.u_StackingEventDelayedActionsIfMet.TabIndex = 0
        Me.u_StackingEventDelayedActionsIfMet.Text = "##"
        Me.u_StackingEventDelayedActionsIfMet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'u_StackingEventAbortIfMetLabel
        '
        Me.u_StackingEventAbortIfMetLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventAbortIfMetLabel.AutoSize = True
        Me.u_StackingEventAbortIfMetLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventAbortIfMetLabel, 2)
        Me.u_StackingEventAbortIfMetLabel.Location = New System.Drawing.Point(4, 236)
        Me.u_StackingEventAbortIfMetLabel.Name = "u_StackingEventAbortIfMetLabel"
        Me.u_StackingEventAbortIfMetLabel.Size = New System.Drawing.Size(299, 13)
        Me.u_StackingEventAbortIfMetLabel.TabIndex = 0
        Me.u_StackingEventAbortIfMetLabel.Text = "Re-evaluate qualifiers before executing delayed actions if met:"
        Me.u_StackingEventAbortIfMetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventAbortIfMet
        '
        Me.u_StackingEventAbortIfMet.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventAbortIfMet.AutoSize = True
        Me.u_StackingEventAbortIfMet.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventAbortIfMet.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventAbortIfMet.Location = New System.Drawing.Point(349, 235)
        Me.u_StackingEventAbortIfMet.Name = "u_StackingEventAbortIfMet"
        Me.u_StackingEventAbortIfMet.Size = New System.Drawing.Size(21, 14)
        Me.u_StackingEventAbortIfMet.TabIndex = 2
        Me.u_StackingEventAbortIfMet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventAbortIfMet.UseVisualStyleBackColor = False
        '
        'u_DetailsSpacer04
        '
        Me.u_DetailsSpacer04.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_DetailsSpacer04.AutoSize = True
        Me.u_DetailsSpacer04.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_DetailsSpacer04, 3)
        Me.u_DetailsSpacer04.Location = New System.Drawing.Point(4, 254)
        Me.u_DetailsSpacer04.Name = "u_DetailsSpacer04"
        Me.u_DetailsSpacer04.Size = New System.Drawing.Size(366, 3)
        Me.u_DetailsSpacer04.TabIndex = 0
        '
        'u_StackingEventActionsIfNotMetLabel
        '
        Me.u_StackingEventActionsIfNotMetLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventActionsIfNotMetLabel.AutoSize = True
        Me.u_StackingEventActionsIfNotMetLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventActionsIfNotMetLabel.Location = New System.Drawing.Point(4, 262)
        Me.u_StackingEventActionsIfNotMetLabel.Name = "u_StackingEventActionsIfNotMetLabel"
        Me.u_StackingEventActionsIfNotMetLabel.Size = New System.Drawing.Size(95, 13)
        Me.u_StackingEventActionsIfNotMetLabel.TabIndex = 0
        Me.u_StackingEventActionsIfNotMetLabel.Text = "Actions If Not Met:"
        Me.u_StackingEventActionsIfNotMetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventActionsIfNotMet
        '
        Me.u_StackingEventActionsIfNotMet.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventActionsIfNotMet.AutoSize = True
        Me.u_StackingEventActionsIfNotMet.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventActionsIfNotMet.Location = New System.Drawing.Point(349, 262)
        Me.u_StackingEventActionsIfNotMet.Name = "u_StackingEventActionsIfNotMet"
        Me.u_StackingEventActionsIfNotMet.Size = New System.Drawing.Size(21, 13)
        Me.u_StackingEventActionsIfNotMet.TabIndex = 0
        Me.u_StackingEventActionsIfNotMet.Text = "##"
        Me.u_StackingEventActionsIfNotMet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'u_StackingEventActionsIfNotMetDelayLabel
        '
        Me.u_StackingEventActionsIfNotMetDelayLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventActionsIfNotMetDelayLabel.AutoSize = True
        Me.u_StackingEventActionsIfNotMetDelayLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventActionsIfNotMetDelayLabel.Location = New System.Drawing.Point(4, 286)
        Me.u_StackingEventActionsIfNotMetDelayLabel.Name = "u_StackingEventActionsIfNotMetDelayLabel"
        Me.u_StackingEventActionsIfNotMetDelayLabel.Size = New System.Drawing.Size(90, 13)
        Me.u_StackingEventActionsIfNotMetDelayLabel.TabIndex = 0
        Me.u_StackingEventActionsIfNotMetDelayLabel.Text = "Millisecond delay:"
        Me.u_StackingEventActionsIfNotMetDelayLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventActionsIfNotMetDelay
        '
        Me.u_StackingEventActionsIfNotMetDelay.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventActionsIfNotMetDelay.Location = New System.Drawing.Point(268, 283)
        Me.u_StackingEventActionsIfNotMetDelay.Name = "u_StackingEventActionsIfNotMetDelay"
        Me.u_StackingEventActionsIfNotMetDelay.Size = New System.Drawing.Size(75, 20)
        Me.u_StackingEventActionsIfNotMetDelay.TabIndex = 1
        Me.u_StackingEventActionsIfNotMetDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'u_DelayIfNotMetEllipsisButton
        '
        Me.u_DelayIfNotMetEllipsisButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_DelayIfNotMetEllipsisButton.Location = New System.Drawing.Point(348, 283)
        Me.u_DelayIfNotMetEllipsisButton.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.u_DelayIfNotMetEllipsisButton.Name = "u_DelayIfNotMetEllipsisButton"
        Me.u_DelayIfNotMetEllipsisButton.Size = New System.Drawing.Size(19, 19)
        Me.u_DelayIfNotMetEllipsisButton.TabIndex = 69
        Me.u_DelayIfNotMetEllipsisButton.UseVisualStyleBackColor = True
        '
        'u_DetailsSpacer05
        '
        Me.u_DetailsSpacer05.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_DetailsSpacer05.AutoSize = True
        Me.u_DetailsSpacer05.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_DetailsSpacer05, 3)
        Me.u_DetailsSpacer05.Location = New System.Drawing.Point(4, 306)
        Me.u_DetailsSpacer05.Name = "u_DetailsSpacer05"
        Me.u_DetailsSpacer05.Size = New System.Drawing.Size(366, 3)
        Me.u_DetailsSpacer05.TabIndex = 0
        '
        'u_StackingEventDelayedActionsIfNotMetLabel
        '
        Me.u_StackingEventDelayedActionsIfNotMetLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventDelayedActionsIfNotMetLabel.AutoSize = True
        Me.u_StackingEventDelayedActionsIfNotMetLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventDelayedActionsIfNotMetLabel, 2)
        Me.u_StackingEventDelayedActionsIfNotMetLabel.Location = New System.Drawing.Point(4, 314)
        Me.u_StackingEventDelayedActionsIfNotMetLabel.Name = "u_StackingEventDelayedActionsIfNotMetLabel"
        Me.u_StackingEventDelayedActionsIfNotMetLabel.Size = New System.Drawing.Size(137, 13)
        Me.u_StackingEventDelayedActionsIfNotMetLabel.TabIndex = 0
        Me.u_StackingEventDelayedActionsIfNotMetLabel.Text = "Delayed Actions If Not Met:"
        Me.u_StackingEventDelayedActionsIfNotMetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventDelayedActionsIfNotMet
        '
        Me.u_StackingEventDelayedActionsIfNotMet.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventDelayedActionsIfNotMet.AutoSize = True
        Me.u_StackingEventDelayedActionsIfNotMet.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDelayedActionsIfNotMet.Location = New System.Drawing.Point(349, 314)
        Me.u_StackingEventDelayedActionsIfNotMet.Name = "u_StackingEventDelayedActionsIfNotMet"
        Me.u_StackingEventDelayedActionsIfNotMet.Size = New System.Drawing.Size(21, 13)
        Me.u_StackingEventDelayedActionsIfNotMet.TabIndex = 0
        Me.u_StackingEventDelayedActionsIfNotMet.Text = "##"
        Me.u_StackingEventDelayedActionsIfNotMet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'u_StackingEventAbortIfNotMetLabel
        '
        Me.u_StackingEventAbortIfNotMetLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventAbortIfNotMetLabel.AutoSize = True
        Me.u_StackingEventAbortIfNotMetLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventAbortIfNotMetLabel, 2)
        Me.u_StackingEventAbortIfNotMetLabel.Location = New System.Drawing.Point(4, 337)
        Me.u_StackingEventAbortIfNotMetLabel.Name = "u_StackingEventAbortIfNotMetLabel"
        Me.u_StackingEventAbortIfNotMetLabel.Size = New System.Drawing.Size(317, 13)
        Me.u_StackingEventAbortIfNotMetLabel.TabIndex = 0
        Me.u_StackingEventAbortIfNotMetLabel.Text = "Re-evaluate qualifiers before executing delayed actions if not met:"
        Me.u_StackingEventAbortIfNotMetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventAbortIfNotMet
        '
        Me.u_StackingEventAbortIfNotMet.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventAbortIfNotMet.AutoSize = True
        Me.u_StackingEventAbortIfNotMet.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventAbortIfNotMet.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventAbortIfNotMet.Location = New System.Drawing.Point(349, 336)
        Me.u_StackingEventAbortIfNotMet.Name = "u_StackingEventAbortIfNotMet"
        Me.u_StackingEventAbortIfNotMet.Size = New System.Drawing.Size(21, 14)
        Me.u_StackingEventAbortIfNotMet.TabIndex = 2
        Me.u_StackingEventAbortIfNotMet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventAbortIfNotMet.UseVisualStyleBackColor = False
        '
        'u_DetailsSpacer06
        '
        Me.u_DetailsSpacer06.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_DetailsSpacer06.AutoSize = True
        Me.u_DetailsSpacer06.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_DetailsSpacer06, 3)
        Me.u_DetailsSpacer06.Location = New System.Drawing.Point(4, 355)
        Me.u_DetailsSpacer06.Name = "u_DetailsSpacer06"
        Me.u_DetailsSpacer06.Size = New System.Drawing.Size(366, 3)
        Me.u_DetailsSpacer06.TabIndex = 0
        '
        'u_StackEventEnabledLabel
        '
        Me.u_StackEventEnabledLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackEventEnabledLabel.AutoSize = True
        Me.u_StackEventEnabledLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackEventEnabledLabel.Location = New System.Drawing.Point(4, 61)
        Me.u_StackEventEnabledLabel.Name = "u_StackEventEnabledLabel"
        Me.u_StackEventEnabledLabel.Size = New System.Drawing.Size(49, 13)
        Me.u_StackEventEnabledLabel.TabIndex = 0
        Me.u_StackEventEnabledLabel.Text = "Enabled:"
        Me.u_StackEventEnabledLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventEnabled
        '
        Me.u_StackingEventEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventEnabled.AutoSize = True
        Me.u_StackingEventEnabled.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventEnabled.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventEnabled.Location = New System.Drawing.Point(349, 61)
        Me.u_StackingEventEnabled.Name = "u_StackingEventEnabled"
        Me.u_StackingEventEnabled.Size = New System.Drawing.Size(21, 14)
        Me.u_StackingEventEnabled.TabIndex = 2
        Me.u_StackingEventEnabled.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventEnabled.UseVisualStyleBackColor = False
        '
        'u_StackingEventLastModifiedLabel
        '
        Me.u_StackingEventLastModifiedLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventLastModifiedLabel.AutoSize = True
        Me.u_StackingEventLastModifiedLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventLastModifiedLabel.Location = New System.Drawing.Point(4, 86)
        Me.u_StackingEventLastModifiedLabel.Name = "u_StackingEventLastModifiedLabel"
        Me.u_StackingEventLastModifiedLabel.Size = New System.Drawing.Size(73, 13)
        Me.u_StackingEventLastModifiedLabel.TabIndex = 0
        Me.u_StackingEventLastModifiedLabel.Text = "Last Modified:"
        Me.u_StackingEventLastModifiedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventDescriptionLabel
        '
        Me.u_StackingEventDescriptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventDescriptionLabel.AutoSize = True
        Me.u_StackingEventDescriptionLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDescriptionLabel.Location = New System.Drawing.Point(4, 35)
        Me.u_StackingEventDescriptionLabel.Name = "u_StackingEventDescriptionLabel"
        Me.u_StackingEventDescriptionLabel.Size = New System.Drawing.Size(63, 13)
        Me.u_StackingEventDescriptionLabel.TabIndex = 0
        Me.u_StackingEventDescriptionLabel.Text = "Description:"
        Me.u_StackingEventDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventDetailsLinks
        '
        Me.u_StackingEventDetailsLinks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventDetailsLinks.AutoSize = True
        Me.u_StackingEventDetailsLinks.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StackingEventDetailsLinks.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDetailsLinks.ColumnCount = 8
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventDetailsLinks, 3)
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventPasteLink, 6, 0)
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventCopyLink, 5, 0)
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventMoveDownLink, 2, 0)
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventMoveUpLink, 1, 0)
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventCutLink, 4, 0)
        Me.u_StackingEventDetailsLinks.Location = New System.Drawing.Point(1, 358)
        Me.u_StackingEventDetailsLinks.Margin = New System.Windows.Forms.Padding(0)
        Me.u_StackingEventDetailsLinks.Name = "u_StackingEventDetailsLinks"
        Me.u_StackingEventDetailsLinks.RowCount = 1
        Me.u_StackingEventDetailsLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventDetailsLinks.Size = New System.Drawing.Size(372, 19)
        Me.u_StackingEventDetailsLinks.TabIndex = 70
        '
        'u_StackingEventPasteLink
        '
        Me.u_StackingEventPasteLink.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_StackingEventPasteLink.AutoSize = True
        Me.u_StackingEventPasteLink.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventPasteLink.LinkColor = System.Drawing.SystemColors.ActiveCaption
        Me.u_StackingEventPasteLink.Location = New System.Drawing.Point(289, 3)
        Me.u_StackingEventPasteLink.Margin = New System.Windows.Forms.Padding(3)
        Me.u_StackingEventPasteLink.Name = "u_StackingEventPasteLink"
        Me.u_StackingEventPasteLink.Size = New System.Drawing.Size(34, 13)
        Me.u_StackingEventPasteLink.TabIndex = 0
        Me.u_StackingEventPasteLink.TabStop = True
        Me.u_StackingEventPasteLink.Text = "Paste"
        '
        'u_StackingEventCopyLink
        '
        Me.u_StackingEventCopyLink.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_StackingEventCopyLink.AutoSize = True
        Me.u_StackingEventCopyLink.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventCopyLink.LinkColor = System.Drawing.SystemColors.ActiveCaption
        Me.u_StackingEventCopyLink.Location = New System.Drawing.Point(252, 3)
        Me.u_StackingEventCopyLink.Margin = New System.Windows.Forms.Padding(3)
        Me.u_StackingEventCopyLink.Name = "u_StackingEventCopyLink"
        Me.u_StackingEventCopyLink.Size = New System.Drawing.Size(31, 13)
        Me.u_StackingEventCopyLink.TabIndex = 0
        Me.u_StackingEventCopyLink.TabStop = True
        Me.u_StackingEventCopyLink.Text = "Copy"
        '
        'u_StackingEventMoveDownLink
        '
        Me.u_StackingEventMoveDownLink.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_StackingEventMoveDownLink.AutoSize = True
        Me.u_StackingEventMoveDownLink.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventMoveDownLink.LinkColor = System.Drawing.SystemColors.ActiveCaption
        Me.u_StackingEventMoveDownLink.Location = New System.Drawing.Point(106, 3)
        Me.u_StackingEventMoveDownLink.Margin = New System.Windows.Forms.Padding(3)
        Me.u_StackingEventMoveDownLink.Name = "u_StackingEventMoveDownLink"
        Me.u_StackingEventMoveDownLink.Size = New System.Drawing.Size(65, 13)
        Me.u_StackingEventMoveDownLink.TabIndex = 0
        Me.u_StackingEventMoveDownLink.TabStop = True
        Me.u_StackingEventMoveDownLink.Text = "Move Down"
        '
        'u_StackingEventMoveUpLink
        '
        Me.u_StackingEventMoveUpLink.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_StackingEventMoveUpLink.AutoSize = True
        Me.u_StackingEventMoveUpLink.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventMoveUpLink.LinkColor = System.Drawing.SystemColors.ActiveCaption
        Me.u_StackingEventMoveUpLink.Location = New System.Drawing.Point(49, 3)
        Me.u_StackingEventMoveUpLink.Margin = New System.Windows.Forms.Padding(3)
        Me.u_StackingEventMoveUpLink.Name = "u_StackingEventMoveUpLink"
        Me.u_StackingEventMoveUpLink.Size = New System.Drawing.Size(51, 13)
        Me.u_StackingEventMoveUpLink.TabIndex = 0
        Me.u_StackingEventMoveUpLink.TabStop = True
        Me.u_StackingEventMoveUpLink.Text = "Move Up"
        '
        'u_StackingEventCutLink
        '
        Me.u_StackingEventCutLink.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_StackingEventCutLink.AutoSize = True
        Me.u_StackingEventCutLink.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventCutLink.LinkColor = System.Drawing.SystemColors.ActiveCaption
        Me.u_StackingEventCutLink.Location = New System.Drawing.Point(223, 3)
        Me.u_StackingEventCutLink.Margin = New System.Windows.Forms.Padding(3)
        Me.u_StackingEventCutLink.Name = "u_StackingEventCutLink"
        Me.u_StackingEventCutLink.Size = New System.Drawing.Size(23, 13)
        Me.u_StackingEventCutLink.TabIndex = 0
        Me.u_StackingEventCutLink.TabStop = True
        Me.u_StackingEventCutLink.Text = "Cut"
        '
        'u_StackingEventEnabledLabel
        '
        Me.u_StackingEventEnabledLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventEnabledLabel.AutoSize = True
        Me.u_StackingEventEnabledLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventEnabledLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventEnabledLabel.Location = New System.Drawing.Point(6, 6)
        Me.u_StackingEventEnabledLabel.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.u_StackingEventEnabledLabel.Name = "u_StackingEventEnabledLabel"
        Me.u_StackingEventEnabledLabel.Size = New System.Drawing.Size(49, 13)
        Me.u_StackingEventEnabledLabel.TabIndex = 1
        Me.u_StackingEventEnabledLabel.Text = "Enabled:"
        Me.u_StackingEventEnabledLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_DelayIfNotMetLabel
        '
        Me.u_DelayIfNotMetLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_DelayIfNotMetLabel.AutoSize = True
        Me.u_DelayIfNotMetLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_DelayIfNotMetLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_DelayIfNotMetLabel.Location = New System.Drawing.Point(3, 131)
        Me.u_DelayIfNotMetLabel.Name = "u_DelayIfNotMetLabel"
        Me.u_DelayIfNotMetLabel.Size = New System.Drawing.Size(295, 13)
        Me.u_DelayIfNotMetLabel.TabIndex = 48
        Me.u_DelayIfNotMetLabel.Text = "Millisecond delay before executing delayed actions if not met:"
        Me.u_DelayIfNotMetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventRunOnStart
        '
        Me.u_StackingEventRunOnStart.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventRunOnStart.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.u_StackingEventRunOnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.u_StackingEventRunOnStart.Location = New System.Drawing.Point(358, 30)
        Me.u_StackingEventRunOnStart.Name = "u_StackingEventRunOnStart"
        Me.u_StackingEventRunOnStart.Size = New System.Drawing.Size(15, 14)
        Me.u_StackingEventRunOnStart.TabIndex = 0
        Me.u_StackingEventRunOnStart.UseVisualStyleBackColor = True
        '
        'u_StackingEventDetails
        '
        Me.u_StackingEventDetails.Location = New System.Drawing.Point(0, 0)
        Me.u_StackingEventDetails.Name = "u_StackingEventDetails"
        Me.u_StackingEventDetails.Size = New System.Drawing.Size(100, 23)
        Me.u_StackingEventDetails.TabIndex = 0
        '
        'StackingEventGroupList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.u_MainLayoutPanel)
        Me.Name = "StackingEventGroupList"
        Me.Size = New System.Drawing.Size(784, 562)
        Me.u_StandardButtonsLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.PerformLayout()
        Me.u_StackingEventGroup_ContextMenu.ResumeLayout(False)
        Me.u_StackingEventGroupDetailsLayoutPanel.ResumeLayout(False)
        Me.u_StackingEventGroupDetailsLayoutPanel.PerformLayout()
        Me.u_StackingEventsEdge.ResumeLayout(False)
        Me.u_StackingEventsEdge.PerformLayout()
        Me.u_StackingEventsLayoutPanel.ResumeLayout(False)
        Me.u_StackingEventsLayoutPanel.PerformLayout()
        Me.u_StackingEventsAdvancedButtons.ResumeLayout(False)
        Me.u_StackingEventsContextMenu.ResumeLayout(False)
        Me.u_StackingEventsAERButtons.ResumeLayout(False)
        Me.u_StackingEventDetailsLayoutPanel.ResumeLayout(False)
        Me.u_StackingEventDetailsLayoutPanel.PerformLayout()
        Me.u_StackingEventDetailsLinks.ResumeLayout(False)
        Me.u_StackingEventDetailsLinks.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
