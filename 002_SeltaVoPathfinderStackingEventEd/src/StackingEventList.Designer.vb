Partial Class StackingEventList
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StackingEventList))
        Me.u_MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_StackingEventDetailsLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_StackingEvent_DetailsButton = New SeltaVo.Pathfinder.StackingEventEditor.CenteredDownArrowButton()
        Me.u_StackingEvent_ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.u_StackingEvent_Enabled_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_StackingEvent_EvaluateQualifiers_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_StackingEvent_OnStartup_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_StackingEvent_EvaluateQualifiersSeparator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.u_StackingEvent_BeforeExecuting_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_StackingEvent_IfMet_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_StackingEvent_IfNotMet_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_StackingEvent_Separator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.u_StackingEvent_LastModifiedLabel_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_StackingEvent_LastModified_MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_StackingEventNameLabel = New System.Windows.Forms.Label()
        Me.u_StackingEventName = New System.Windows.Forms.TextBox()
        Me.u_StackingEventDescriptionLabel = New System.Windows.Forms.Label()
        Me.u_StackingEventDescription = New System.Windows.Forms.TextBox()
        Me.u_StackingEvent_OptionsLabel = New System.Windows.Forms.Label()
        Me.u_StackingEventFactorsEdgeLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_RightShadow = New System.Windows.Forms.Label()
        Me.u_BottomShadow = New System.Windows.Forms.Label()
        Me.u_LeftEdge = New System.Windows.Forms.Label()
        Me.u_TopEdge = New System.Windows.Forms.Label()
        Me.u_BottomEdge = New System.Windows.Forms.Label()
        Me.u_RightEdge = New System.Windows.Forms.Label()
        Me.u_StackingEventFactorLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_FactorListsLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_QualifiersListLabel = New System.Windows.Forms.Label()
        Me.u_QualifiersListView = New System.Windows.Forms.ListView()
        Me.u_QualifiersNameColumn = New System.Windows.Forms.ColumnHeader()
        Me.u_QualifiersTypeColumn = New System.Windows.Forms.ColumnHeader()
        Me.u_QualifiersDescriptionColumn = New System.Windows.Forms.ColumnHeader()
        Me.u_FactorContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.u_AddMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_EditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_RemoveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_FactorToolStripSeparator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.u_MoveUpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_MoveDownMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_FactorToolStripSeparator02 = New System.Windows.Forms.ToolStripSeparator()
        Me.u_CutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_PasteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_FactorToolStripSeparator03 = New System.Windows.Forms.ToolStripSeparator()
        Me.u_ChangeViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_IconViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_DetailsViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_ListViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_TileViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_FactorTypesImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.u_FactorTypesImageListSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.u_StackingEventQualifierLogicLabel = New System.Windows.Forms.Label()
        Me.u_StackingEventQualifierLogic = New System.Windows.Forms.ComboBox()
        Me.u_ActionsIfMetListLabel = New System.Windows.Forms.Label()
        Me.u_ActionsIfMetListView = New System.Windows.Forms.ListView()
        Me.u_ActionsIfMet_Name = New System.Windows.Forms.ColumnHeader()
        Me.u_ActionsIfMet_Type = New System.Windows.Forms.ColumnHeader()
        Me.u_ActionsIfMet_Description = New System.Windows.Forms.ColumnHeader()
        Me.u_DelayedActionsIfMetListLabel = New System.Windows.Forms.Label()
        Me.u_DelayedActionsIfMetListView = New System.Windows.Forms.ListView()
        Me.u_DelayedActionsIfMet_Name = New System.Windows.Forms.ColumnHeader()
        Me.u_DelayedActionsIfMet_Type = New System.Windows.Forms.ColumnHeader()
        Me.u_DelayedActionsIfMet_Description = New System.Windows.Forms.ColumnHeader()
        Me.u_StackingEventActionsIfMetDelayLabel = New System.Windows.Forms.Label()
        Me.u_StackingEventActionsIfMetDelay = New System.Windows.Forms.TextBox()
        Me.u_DelayIfMetEllipsisButton = New SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton()
        Me.u_ActionsIfNotMetListLabel = New System.Windows.Forms.Label()
        Me.u_ActionsIfNotMetListView = New System.Windows.Forms.ListView()
        Me.u_ActionsIfNotMet_Name = New System.Windows.Forms.ColumnHeader()
        Me.u_ActionsIfNotMet_Type = New System.Windows.Forms.ColumnHeader()
        Me.u_ActionsIfNotMet_Description = New System.Windows.Forms.ColumnHeader()
        Me.u_DelayedActionsIfNotMetListLabel = New System.Windows.Forms.Label()
        Me.u_DelayedActionsIfNotMetListView = New System.Windows.Forms.ListView()
        Me.u_DelayedActionsIfNotMet_Name = New System.Windows.Forms.ColumnHeader()
        Me.u_DelayedActionsIfNotMet_Type = New System.Windows.Forms.ColumnHeader()
        Me.u_DelayedActionsIfNotMet_Description = New System.Windows.Forms.ColumnHeader()
        Me.u_StackingEventActionsIfNotMetDelayLabel = New System.Windows.Forms.Label()
        Me.u_StackingEventActionsIfNotMetDelay = New System.Windows.Forms.TextBox()
        Me.u_DelayIfNotMetEllipsisButton = New SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton()
        Me.u_StackingEventsAERButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.u_AddButton = New SeltaVo.Pathfinder.StackingEventEditor.RightSideDownArrowButton()
        Me.u_AddFactorMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.u_AddQualifierMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_AddToolStripSeparator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.u_AddActionIfMetMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_AddDelayedActionIfMetMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_AddToolStripSeparator02 = New System.Windows.Forms.ToolStripSeparator()
        Me.u_AddActionIfNotMetMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_AddDelayedActionIfNotMetMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_EditButton = New System.Windows.Forms.Button()
        Me.u_RemoveButton = New System.Windows.Forms.Button()
        Me.u_RightSideLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_FactorDetailsLabel = New System.Windows.Forms.Label()
        Me.u_PaletteButton = New SeltaVo.Pathfinder.StackingEventEditor.RightSideDownArrowButton()
        Me.u_PaletteMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.u_PaletteExternalMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_PaletteToolStripSeparator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.u_PaletteQualifiersMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_PaletteActionsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.u_FactorDetailsLayoutPanel = New SeltaVo.Pathfinder.StackingEventEditor.GradientTableLayoutPanel()
        Me.u_FactorNameLabel = New System.Windows.Forms.Label()
        Me.u_FactorName = New System.Windows.Forms.TextBox()
        Me.u_FactorDescriptionLabel = New System.Windows.Forms.Label()
        Me.u_FactorDescription = New System.Windows.Forms.TextBox()
        Me.u_FactorTypePictureBox = New System.Windows.Forms.PictureBox()
        Me.u_FactorDetailsSeparator01 = New System.Windows.Forms.Label()
        Me.u_FactorDetailsSeparator02 = New System.Windows.Forms.Label()
        Me.u_StackingEventDetailsLinks = New System.Windows.Forms.TableLayoutPanel()
        Me.u_StackingEventPasteLink = New System.Windows.Forms.LinkLabel()
        Me.u_StackingEventCopyLink = New System.Windows.Forms.LinkLabel()
        Me.u_StackingEventMoveDownLink = New System.Windows.Forms.LinkLabel()
        Me.u_StackingEventMoveUpLink = New System.Windows.Forms.LinkLabel()
        Me.u_StackingEventCutLink = New System.Windows.Forms.LinkLabel()
        Me.u_QualifierPaletteListView = New SeltaVo.Pathfinder.StackingEventEditor.PaletteListView()
        Me.u_ActionPaletteListView = New SeltaVo.Pathfinder.StackingEventEditor.PaletteListView()
        Me.u_DoubleClickToAddLabel = New System.Windows.Forms.Label()
        Me.u_FactorDetailsLayoutPanelHost = New System.Windows.Forms.Panel()
        Me.u_FactorTraitsLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_FactorTraitDescription = New System.Windows.Forms.Label()
        Me.u_StandardButtonsLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_OkButton = New System.Windows.Forms.Button()
        Me.u_CancelButton = New System.Windows.Forms.Button()
        Me.u_ApplyButton = New System.Windows.Forms.Button()
        Me.u_PrimaryToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.u_MainLayoutPanel.SuspendLayout()
        Me.u_StackingEventDetailsLayoutPanel.SuspendLayout()
        Me.u_StackingEvent_ContextMenu.SuspendLayout()
        Me.u_StackingEventFactorsEdgeLayoutPanel.SuspendLayout()
        Me.u_StackingEventFactorLayoutPanel.SuspendLayout()
        Me.u_FactorListsLayoutPanel.SuspendLayout()
        Me.u_FactorContextMenu.SuspendLayout()
        Me.u_StackingEventsAERButtons.SuspendLayout()
        Me.u_AddFactorMenu.SuspendLayout()
        Me.u_RightSideLayoutPanel.SuspendLayout()
        Me.u_PaletteMenu.SuspendLayout()
        Me.u_FactorDetailsLayoutPanel.SuspendLayout()
        CType(Me.u_FactorTypePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.u_StackingEventDetailsLinks.SuspendLayout()
        Me.u_FactorDetailsLayoutPanelHost.SuspendLayout()
        Me.u_FactorTraitsLayoutPanel.SuspendLayout()
        Me.u_StandardButtonsLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_MainLayoutPanel
        '
        Me.u_MainLayoutPanel.ColumnCount = 3
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_MainLayoutPanel.Controls.Add(Me.u_StackingEventDetailsLayoutPanel, 0, 0)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_StackingEventFactorsEdgeLayoutPanel, 0, 1)
        Me.u_MainLayoutPanel.Controls.Add(Me.u_StandardButtonsLayoutPanel, 0, 2)
        Me.u_MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_MainLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.u_MainLayoutPanel.Name = "u_MainLayoutPanel"
        Me.u_MainLayoutPanel.RowCount = 3
        Me.u_MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_MainLayoutPanel.Size = New System.Drawing.Size(784, 562)
        Me.u_MainLayoutPanel.TabIndex = 64
        '
        'u_StackingEventDetailsLayoutPanel
        '
        Me.u_StackingEventDetailsLayoutPanel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventDetailsLayoutPanel.AutoSize = True
        Me.u_StackingEventDetailsLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StackingEventDetailsLayoutPanel.ColumnCount = 4
        Me.u_MainLayoutPanel.SetColumnSpan(Me.u_StackingEventDetailsLayoutPanel, 2)
        Me.u_StackingEventDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEvent_DetailsButton, 3, 0)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventNameLabel, 0, 0)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventName, 1, 0)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDescriptionLabel, 0, 1)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDescription, 1, 1)
        Me.u_StackingEventDetailsLayoutPanel.Controls.Add(Me.u_StackingEvent_OptionsLabel, 2, 0)
        Me.u_StackingEventDetailsLayoutPanel.Location = New System.Drawing.Point(0, 3)
        Me.u_StackingEventDetailsLayoutPanel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.u_StackingEventDetailsLayoutPanel.Name = "u_StackingEventDetailsLayoutPanel"
        Me.u_StackingEventDetailsLayoutPanel.RowCount = 2
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_StackingEventDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_StackingEventDetailsLayoutPanel.Size = New System.Drawing.Size(609, 54)
        Me.u_StackingEventDetailsLayoutPanel.TabIndex = 61
        '
        'u_StackingEvent_DetailsButton
        '
        Me.u_StackingEvent_DetailsButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEvent_DetailsButton.ContextMenuStrip = Me.u_StackingEvent_ContextMenu
        Me.u_StackingEvent_DetailsButton.Location = New System.Drawing.Point(587, 4)
        Me.u_StackingEvent_DetailsButton.Name = "u_StackingEvent_DetailsButton"
        Me.u_StackingEvent_DetailsButton.Size = New System.Drawing.Size(19, 19)
        Me.u_StackingEvent_DetailsButton.TabIndex = 4
        Me.u_StackingEvent_DetailsButton.UseVisualStyleBackColor = True
        '
        'u_StackingEvent_ContextMenu
        '
        Me.u_StackingEvent_ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_StackingEvent_Enabled_MenuItem, Me.u_StackingEvent_EvaluateQualifiers_MenuItem, Me.u_StackingEvent_Separator01, Me.u_StackingEvent_LastModifiedLabel_MenuItem, Me.u_StackingEvent_LastModified_MenuItem})
        Me.u_StackingEvent_ContextMenu.Name = "u_StackingEventGroup_ContextMenu"
        Me.u_StackingEvent_ContextMenu.Size = New System.Drawing.Size(214, 98)
        '
        'u_StackingEvent_Enabled_MenuItem
        '
        Me.u_StackingEvent_Enabled_MenuItem.Name = "u_StackingEvent_Enabled_MenuItem"
        Me.u_StackingEvent_Enabled_MenuItem.Size = New System.Drawing.Size(213, 22)
        Me.u_StackingEvent_Enabled_MenuItem.Text = "Enabled"
        '
        'u_StackingEvent_EvaluateQualifiers_MenuItem
        '
        Me.u_StackingEvent_EvaluateQualifiers_MenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_StackingEvent_OnStartup_MenuItem, Me.u_StackingEvent_EvaluateQualifiersSeparator01, Me.u_StackingEvent_BeforeExecuting_MenuItem, Me.u_StackingEvent_IfMet_MenuItem, Me.u_StackingEvent_IfNotMet_MenuItem})
        Me.u_StackingEvent_EvaluateQualifiers_MenuItem.Name = "u_StackingEvent_EvaluateQualifiers_MenuItem"
        Me.u_StackingEvent_EvaluateQualifiers_MenuItem.Size = New System.Drawing.Size(213, 22)
        Me.u_StackingEvent_EvaluateQualifiers_MenuItem.Text = "Evaluate Qualifiers"
        '
        'u_StackingEvent_OnStartup_MenuItem
        '
        Me.u_StackingEvent_OnStartup_MenuItem.Name = "u_StackingEvent_OnStartup_MenuItem"
        Me.u_StackingEvent_OnStartup_MenuItem.Size = New System.Drawing.Size(216, 22)
        Me.u_StackingEvent_OnStartup_MenuItem.Text = "On Startup"
        '
        'u_StackingEvent_EvaluateQualifiersSeparator01
        '
        Me.u_StackingEvent_EvaluateQualifiersSeparator01.Name = "u_StackingEvent_EvaluateQualifiersSeparator01"
        Me.u_StackingEvent_EvaluateQualifiersSeparator01.Size = New System.Drawing.Size(213, 6)
        '
        'u_StackingEvent_BeforeExecuting_MenuItem
        '
        Me.u_StackingEvent_BeforeExecuting_MenuItem.Name = "u_StackingEvent_BeforeExecuting_MenuItem"
        Me.u_StackingEvent_BeforeExecuting_MenuItem.Size = New System.Drawing.Size(216, 22)
        Me.u_StackingEvent_BeforeExecuting_MenuItem.Text = "Before Executing:"
        '
        'u_StackingEvent_IfMet_MenuItem
        '
        Me.u_StackingEvent_IfMet_MenuItem.Name = "u_StackingEvent_IfMet_MenuItem"
        Me.u_StackingEvent_IfMet_MenuItem.Size = New System.Drawing.Size(216, 22)
        Me.u_StackingEvent_IfMet_MenuItem.Text = "Delayed Actions If Met"
        '
        'u_StackingEvent_IfNotMet_MenuItem
        '
        Me.u_StackingEvent_IfNotMet_MenuItem.Name = "u_StackingEvent_IfNotMet_MenuItem"
        Me.u_StackingEvent_IfNotMet_MenuItem.Size = New System.Drawing.Size(216, 22)
        Me.u_StackingEvent_IfNotMet_MenuItem.Text = "Delayed Actions If Not Met"
        '
        'u_StackingEvent_Separator01
        '
        Me.u_StackingEvent_Separator01.Name = "u_StackingEvent_Separator01"
        Me.u_StackingEvent_Separator01.Size = New System.Drawing.Size(210, 6)
        '
        'u_StackingEvent_LastModifiedLabel_MenuItem
        '
        Me.u_StackingEvent_LastModifiedLabel_MenuItem.Name = "u_StackingEvent_LastModifiedLabel_MenuItem"
        Me.u_StackingEvent_LastModifiedLabel_MenuItem.Size = New System.Drawing.Size(213, 22)
        Me.u_StackingEvent_LastModifiedLabel_MenuItem.Text = "Last Modified:"
        '
        'u_StackingEvent_LastModified_MenuItem
        '
        Me.u_StackingEvent_LastModified_MenuItem.Name = "u_StackingEvent_LastModified_MenuItem"
        Me.u_StackingEvent_LastModified_MenuItem.Size = New System.Drawing.Size(213, 22)
        Me.u_StackingEvent_LastModified_MenuItem.Text = "##:##:## AM ##/##/####"
        '
        'u_StackingEventNameLabel
        '
        Me.u_StackingEventNameLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventNameLabel.AutoSize = True
        Me.u_StackingEventNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventNameLabel.Location = New System.Drawing.Point(3, 5)
        Me.u_StackingEventNameLabel.Name = "u_StackingEventNameLabel"
        Me.u_StackingEventNameLabel.Size = New System.Drawing.Size(48, 16)
        Me.u_StackingEventNameLabel.TabIndex = 0
        Me.u_StackingEventNameLabel.Text = "Name:"
        Me.u_StackingEventNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventName
        '
        Me.u_StackingEventName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventName.Location = New System.Drawing.Point(88, 3)
        Me.u_StackingEventName.Name = "u_StackingEventName"
        Me.u_StackingEventName.Size = New System.Drawing.Size(399, 21)
        Me.u_StackingEventName.TabIndex = 1
        '
        'u_StackingEventDescriptionLabel
        '
        Me.u_StackingEventDescriptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventDescriptionLabel.AutoSize = True
        Me.u_StackingEventDescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventDescriptionLabel.Location = New System.Drawing.Point(3, 32)
        Me.u_StackingEventDescriptionLabel.Name = "u_StackingEventDescriptionLabel"
        Me.u_StackingEventDescriptionLabel.Size = New System.Drawing.Size(79, 16)
        Me.u_StackingEventDescriptionLabel.TabIndex = 2
        Me.u_StackingEventDescriptionLabel.Text = "Description:"
        Me.u_StackingEventDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventDescription
        '
        Me.u_StackingEventDescription.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventDescription, 3)
        Me.u_StackingEventDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventDescription.Location = New System.Drawing.Point(88, 30)
        Me.u_StackingEventDescription.Name = "u_StackingEventDescription"
        Me.u_StackingEventDescription.Size = New System.Drawing.Size(518, 21)
        Me.u_StackingEventDescription.TabIndex = 3
        '
        'u_StackingEvent_OptionsLabel
        '
        Me.u_StackingEvent_OptionsLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEvent_OptionsLabel.AutoSize = True
        Me.u_StackingEvent_OptionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEvent_OptionsLabel.Location = New System.Drawing.Point(493, 5)
        Me.u_StackingEvent_OptionsLabel.Name = "u_StackingEvent_OptionsLabel"
        Me.u_StackingEvent_OptionsLabel.Size = New System.Drawing.Size(88, 16)
        Me.u_StackingEvent_OptionsLabel.TabIndex = 0
        Me.u_StackingEvent_OptionsLabel.Text = "Other Details:"
        Me.u_StackingEvent_OptionsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventFactorsEdgeLayoutPanel
        '
        Me.u_StackingEventFactorsEdgeLayoutPanel.ColumnCount = 4
        Me.u_MainLayoutPanel.SetColumnSpan(Me.u_StackingEventFactorsEdgeLayoutPanel, 3)
        Me.u_StackingEventFactorsEdgeLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.Controls.Add(Me.u_RightShadow, 4, 0)
        Me.u_StackingEventFactorsEdgeLayoutPanel.Controls.Add(Me.u_BottomShadow, 0, 3)
        Me.u_StackingEventFactorsEdgeLayoutPanel.Controls.Add(Me.u_LeftEdge, 0, 0)
        Me.u_StackingEventFactorsEdgeLayoutPanel.Controls.Add(Me.u_TopEdge, 1, 0)
        Me.u_StackingEventFactorsEdgeLayoutPanel.Controls.Add(Me.u_BottomEdge, 1, 2)
        Me.u_StackingEventFactorsEdgeLayoutPanel.Controls.Add(Me.u_RightEdge, 2, 1)
        Me.u_StackingEventFactorsEdgeLayoutPanel.Controls.Add(Me.u_StackingEventFactorLayoutPanel, 1, 1)
        Me.u_StackingEventFactorsEdgeLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_StackingEventFactorsEdgeLayoutPanel.Location = New System.Drawing.Point(3, 60)
        Me.u_StackingEventFactorsEdgeLayoutPanel.Name = "u_StackingEventFactorsEdgeLayoutPanel"
        Me.u_StackingEventFactorsEdgeLayoutPanel.RowCount = 4
        Me.u_StackingEventFactorsEdgeLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_StackingEventFactorsEdgeLayoutPanel.Size = New System.Drawing.Size(778, 471)
        Me.u_StackingEventFactorsEdgeLayoutPanel.TabIndex = 63
        '
        'u_RightShadow
        '
        Me.u_RightShadow.BackColor = System.Drawing.Color.Black
        Me.u_RightShadow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_RightShadow.Location = New System.Drawing.Point(777, 0)
        Me.u_RightShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.u_RightShadow.Name = "u_RightShadow"
        Me.u_StackingEventFactorsEdgeLayoutPanel.SetRowSpan(Me.u_RightShadow, 3)
        Me.u_RightShadow.Size = New System.Drawing.Size(1, 470)
        Me.u_RightShadow.TabIndex = 9
        '
        'u_BottomShadow
        '
        Me.u_BottomShadow.BackColor = System.Drawing.Color.Black
        Me.u_StackingEventFactorsEdgeLayoutPanel.SetColumnSpan(Me.u_BottomShadow, 4)
        Me.u_BottomShadow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_BottomShadow.Location = New System.Drawing.Point(0, 470)
        Me.u_BottomShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.u_BottomShadow.Name = "u_BottomShadow"
        Me.u_BottomShadow.Size = New System.Drawing.Size(778, 1)
        Me.u_BottomShadow.TabIndex = 8
        '
        'u_LeftEdge
        '
        Me.u_LeftEdge.AutoSize = True
        Me.u_LeftEdge.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.u_LeftEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_LeftEdge.Location = New System.Drawing.Point(0, 0)
        Me.u_LeftEdge.Margin = New System.Windows.Forms.Padding(0)
        Me.u_LeftEdge.Name = "u_LeftEdge"
        Me.u_StackingEventFactorsEdgeLayoutPanel.SetRowSpan(Me.u_LeftEdge, 3)
        Me.u_LeftEdge.Size = New System.Drawing.Size(1, 470)
        Me.u_LeftEdge.TabIndex = 4
        '
        'u_TopEdge
        '
        Me.u_TopEdge.AutoSize = True
        Me.u_TopEdge.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.u_StackingEventFactorsEdgeLayoutPanel.SetColumnSpan(Me.u_TopEdge, 2)
        Me.u_TopEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_TopEdge.Location = New System.Drawing.Point(1, 0)
        Me.u_TopEdge.Margin = New System.Windows.Forms.Padding(0)
        Me.u_TopEdge.Name = "u_TopEdge"
        Me.u_TopEdge.Size = New System.Drawing.Size(776, 1)
        Me.u_TopEdge.TabIndex = 5
        '
        'u_BottomEdge
        '
        Me.u_BottomEdge.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.u_BottomEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_BottomEdge.Location = New System.Drawing.Point(1, 469)
        Me.u_BottomEdge.Margin = New System.Windows.Forms.Padding(0)
        Me.u_BottomEdge.Name = "u_BottomEdge"
        Me.u_BottomEdge.Size = New System.Drawing.Size(775, 1)
        Me.u_BottomEdge.TabIndex = 6
        '
        'u_RightEdge
        '
        Me.u_RightEdge.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.u_RightEdge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_RightEdge.Location = New System.Drawing.Point(776, 1)
        Me.u_RightEdge.Margin = New System.Windows.Forms.Padding(0)
        Me.u_RightEdge.Name = "u_RightEdge"
        Me.u_StackingEventFactorsEdgeLayoutPanel.SetRowSpan(Me.u_RightEdge, 2)
        Me.u_RightEdge.Size = New System.Drawing.Size(1, 469)
        Me.u_RightEdge.TabIndex = 7
        '
        'u_StackingEventFactorLayoutPanel
        '
        Me.u_StackingEventFactorLayoutPanel.BackColor = System.Drawing.SystemColors.Control
        Me.u_StackingEventFactorLayoutPanel.ColumnCount = 2
        Me.u_StackingEventFactorLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventFactorLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 380.0!))
        Me.u_StackingEventFactorLayoutPanel.Controls.Add(Me.u_FactorListsLayoutPanel, 0, 0)
        Me.u_StackingEventFactorLayoutPanel.Controls.Add(Me.u_StackingEventsAERButtons, 0, 1)
        Me.u_StackingEventFactorLayoutPanel.Controls.Add(Me.u_RightSideLayoutPanel, 1, 0)
        Me.u_StackingEventFactorLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_StackingEventFactorLayoutPanel.Location = New System.Drawing.Point(1, 1)
        Me.u_StackingEventFactorLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.u_StackingEventFactorLayoutPanel.Name = "u_StackingEventFactorLayoutPanel"
        Me.u_StackingEventFactorLayoutPanel.RowCount = 2
        Me.u_StackingEventFactorLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventFactorLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_StackingEventFactorLayoutPanel.Size = New System.Drawing.Size(775, 468)
        Me.u_StackingEventFactorLayoutPanel.TabIndex = 0
        '
        'u_FactorListsLayoutPanel
        '
        Me.u_FactorListsLayoutPanel.ColumnCount = 4
        Me.u_FactorListsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_FactorListsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_FactorListsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_FactorListsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_FactorListsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_FactorListsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_QualifiersListLabel, 0, 0)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_QualifiersListView, 0, 1)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_StackingEventQualifierLogicLabel, 1, 0)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_StackingEventQualifierLogic, 2, 0)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_ActionsIfMetListLabel, 0, 2)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_ActionsIfMetListView, 0, 3)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_DelayedActionsIfMetListLabel, 0, 4)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_DelayedActionsIfMetListView, 0, 5)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfMetDelayLabel, 1, 4)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfMetDelay, 2, 4)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_DelayIfMetEllipsisButton, 3, 4)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_ActionsIfNotMetListLabel, 0, 6)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_ActionsIfNotMetListView, 0, 7)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_DelayedActionsIfNotMetListLabel, 0, 8)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_DelayedActionsIfNotMetListView, 0, 9)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfNotMetDelayLabel, 1, 8)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_StackingEventActionsIfNotMetDelay, 2, 8)
        Me.u_FactorListsLayoutPanel.Controls.Add(Me.u_DelayIfNotMetEllipsisButton, 3, 8)
        Me.u_FactorListsLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_FactorListsLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.u_FactorListsLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.u_FactorListsLayoutPanel.Name = "u_FactorListsLayoutPanel"
        Me.u_FactorListsLayoutPanel.RowCount = 10
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_FactorListsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.u_FactorListsLayoutPanel.Size = New System.Drawing.Size(395, 437)
        Me.u_FactorListsLayoutPanel.TabIndex = 71
        '
        'u_QualifiersListLabel
        '
        Me.u_QualifiersListLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_QualifiersListLabel.AutoSize = True
        Me.u_QualifiersListLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_QualifiersListLabel.Location = New System.Drawing.Point(3, 6)
        Me.u_QualifiersListLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_QualifiersListLabel.Name = "u_QualifiersListLabel"
        Me.u_QualifiersListLabel.Size = New System.Drawing.Size(85, 16)
        Me.u_QualifiersListLabel.TabIndex = 69
        Me.u_QualifiersListLabel.Text = "Qualifiers (0):"
        Me.u_QualifiersListLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_QualifiersListView
        '
        Me.u_QualifiersListView.AllowDrop = True
        Me.u_QualifiersListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.u_QualifiersNameColumn, Me.u_QualifiersTypeColumn, Me.u_QualifiersDescriptionColumn})
        Me.u_FactorListsLayoutPanel.SetColumnSpan(Me.u_QualifiersListView, 4)
        Me.u_QualifiersListView.ContextMenuStrip = Me.u_FactorContextMenu
        Me.u_QualifiersListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_QualifiersListView.FullRowSelect = True
        Me.u_QualifiersListView.GridLines = True
        Me.u_QualifiersListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.u_QualifiersListView.HideSelection = False
        Me.u_QualifiersListView.LargeImageList = Me.u_FactorTypesImageList
        Me.u_QualifiersListView.Location = New System.Drawing.Point(3, 32)
        Me.u_QualifiersListView.MultiSelect = False
        Me.u_QualifiersListView.Name = "u_QualifiersListView"
        Me.u_QualifiersListView.ShowGroups = False
        Me.u_QualifiersListView.Size = New System.Drawing.Size(389, 81)
        Me.u_QualifiersListView.SmallImageList = Me.u_FactorTypesImageListSmall
        Me.u_QualifiersListView.TabIndex = 66
        Me.u_QualifiersListView.UseCompatibleStateImageBehavior = False
        Me.u_QualifiersListView.View = System.Windows.Forms.View.Details
        '
        'u_QualifiersNameColumn
        '
        Me.u_QualifiersNameColumn.Text = "Name"
        '
        'u_QualifiersTypeColumn
        '
        Me.u_QualifiersTypeColumn.Text = "Type"
        Me.u_QualifiersTypeColumn.Width = 61
        '
        'u_QualifiersDescriptionColumn
        '
        Me.u_QualifiersDescriptionColumn.Text = "Description"
        Me.u_QualifiersDescriptionColumn.Width = 61
        '
        'u_FactorContextMenu
        '
        Me.u_FactorContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_AddMenuItem, Me.u_EditMenuItem, Me.u_RemoveMenuItem, Me.u_FactorToolStripSeparator01, Me.u_MoveUpMenuItem, Me.u_MoveDownMenuItem, Me.u_FactorToolStripSeparator02, Me.u_CutMenuItem, Me.u_CopyMenuItem, Me.u_PasteMenuItem, Me.u_FactorToolStripSeparator03, Me.u_ChangeViewMenuItem})
        Me.u_FactorContextMenu.Name = "cmsStackingEvents"
        Me.u_FactorContextMenu.Size = New System.Drawing.Size(156, 220)
        '
        'u_AddMenuItem
        '
        Me.u_AddMenuItem.Name = "u_AddMenuItem"
        Me.u_AddMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_AddMenuItem.Text = "&Add"
        '
        'u_EditMenuItem
        '
        Me.u_EditMenuItem.Name = "u_EditMenuItem"
        Me.u_EditMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_EditMenuItem.Text = "&Edit"
        '
        'u_RemoveMenuItem
        '
        Me.u_RemoveMenuItem.Name = "u_RemoveMenuItem"
        Me.u_RemoveMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_RemoveMenuItem.Text = "&Remove"
        '
        'u_FactorToolStripSeparator01
        '
        Me.u_FactorToolStripSeparator01.Name = "u_FactorToolStripSeparator01"
        Me.u_FactorToolStripSeparator01.Size = New System.Drawing.Size(152, 6)
        '
        'u_MoveUpMenuItem
        '
        Me.u_MoveUpMenuItem.Name = "u_MoveUpMenuItem"
        Me.u_MoveUpMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_MoveUpMenuItem.Text = "Move Up"
        '
        'u_MoveDownMenuItem
        '
        Me.u_MoveDownMenuItem.Name = "u_MoveDownMenuItem"
        Me.u_MoveDownMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_MoveDownMenuItem.Text = "Move Down"
        '
        'u_FactorToolStripSeparator02
        '
        Me.u_FactorToolStripSeparator02.Name = "u_FactorToolStripSeparator02"
        Me.u_FactorToolStripSeparator02.Size = New System.Drawing.Size(152, 6)
        '
        'u_CutMenuItem
        '
        Me.u_CutMenuItem.Name = "u_CutMenuItem"
        Me.u_CutMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_CutMenuItem.Text = "Cu&t"
        '
        'u_CopyMenuItem
        '
        Me.u_CopyMenuItem.Name = "u_CopyMenuItem"
        Me.u_CopyMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_CopyMenuItem.Text = "&Copy"
        '
        'u_PasteMenuItem
        '
        Me.u_PasteMenuItem.Name = "u_PasteMenuItem"
        Me.u_PasteMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_PasteMenuItem.Text = "&Paste"
        '
        'u_FactorToolStripSeparator03
        '
        Me.u_FactorToolStripSeparator03.Name = "u_FactorToolStripSeparator03"
        Me.u_FactorToolStripSeparator03.Size = New System.Drawing.Size(152, 6)
        '
        'u_ChangeViewMenuItem
        '
        Me.u_ChangeViewMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_IconViewMenuItem, Me.u_DetailsViewMenuItem, Me.u_ListViewMenuItem, Me.u_TileViewMenuItem})
        Me.u_ChangeViewMenuItem.Name = "u_ChangeViewMenuItem"
        Me.u_ChangeViewMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_ChangeViewMenuItem.Text = "Change View ..."
        '
        'u_IconViewMenuItem
        '
        Me.u_IconViewMenuItem.Name = "u_IconViewMenuItem"
        Me.u_IconViewMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.u_IconViewMenuItem.Text = "Icon"
        '
        'u_DetailsViewMenuItem
        '
        Me.u_DetailsViewMenuItem.Name = "u_DetailsViewMenuItem"
        Me.u_DetailsViewMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.u_DetailsViewMenuItem.Text = "Details"
        '
        'u_ListViewMenuItem
        '
        Me.u_ListViewMenuItem.Name = "u_ListViewMenuItem"
        Me.u_ListViewMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.u_ListViewMenuItem.Text = "List"
        '
        'u_TileViewMenuItem
        '
        Me.u_TileViewMenuItem.Name = "u_TileViewMenuItem"
        Me.u_TileViewMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.u_TileViewMenuItem.Text = "Tile"
        '
        'u_FactorTypesImageList
        '
        Me.u_FactorTypesImageList.ImageStream = CType(resources.GetObject("u_FactorTypesImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.u_FactorTypesImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.u_FactorTypesImageList.Images.SetKeyName(0, "CodecControl")
        Me.u_FactorTypesImageList.Images.SetKeyName(1, "ActivateScene")
        Me.u_FactorTypesImageList.Images.SetKeyName(2, "AudioPlayback")
        Me.u_FactorTypesImageList.Images.SetKeyName(3, "GainChange")
        Me.u_FactorTypesImageList.Images.SetKeyName(4, "Clipping")
        Me.u_FactorTypesImageList.Images.SetKeyName(5, "ConsoleLWChannel")
        Me.u_FactorTypesImageList.Images.SetKeyName(6, "DeviceFailure")
        Me.u_FactorTypesImageList.Images.SetKeyName(7, "EventSystemStart")
        Me.u_FactorTypesImageList.Images.SetKeyName(8, "ExecuteShellCommand")
        Me.u_FactorTypesImageList.Images.SetKeyName(9, "GPIStateChange")
        Me.u_FactorTypesImageList.Images.SetKeyName(10, "GPOStateChange")
        Me.u_FactorTypesImageList.Images.SetKeyName(11, "LevelPresent")
        Me.u_FactorTypesImageList.Images.SetKeyName(12, "MemoryMatrix")
        Me.u_FactorTypesImageList.Images.SetKeyName(13, "MemorySlot")
        Me.u_FactorTypesImageList.Images.SetKeyName(14, "ProfileChange")
        Me.u_FactorTypesImageList.Images.SetKeyName(15, "ProtTransCommand")
        Me.u_FactorTypesImageList.Images.SetKeyName(16, "Route")
        Me.u_FactorTypesImageList.Images.SetKeyName(17, "RunSACommand")
        Me.u_FactorTypesImageList.Images.SetKeyName(18, "RunScript")
        Me.u_FactorTypesImageList.Images.SetKeyName(19, "SendEmail")
        Me.u_FactorTypesImageList.Images.SetKeyName(20, "Silence")
        Me.u_FactorTypesImageList.Images.SetKeyName(21, "TimeRange")
        Me.u_FactorTypesImageList.Images.SetKeyName(22, "UserButton")
        Me.u_FactorTypesImageList.Images.SetKeyName(23, "UserLogMessage")
        Me.u_FactorTypesImageList.Images.SetKeyName(24, "VMixChange")
        Me.u_FactorTypesImageList.Images.SetKeyName(25, "_Blank")
        Me.u_FactorTypesImageList.Images.SetKeyName(26, "_Unknown")
        Me.u_FactorTypesImageList.Images.SetKeyName(27, "AESSyncLoss")
        Me.u_FactorTypesImageList.Images.SetKeyName(28, "LWMuteOnAESLoss")
        Me.u_FactorTypesImageList.Images.SetKeyName(29, "LWStreamFail")
        Me.u_FactorTypesImageList.Images.SetKeyName(30, "ZipOneControl")
        Me.u_FactorTypesImageList.Images.SetKeyName(31, "System")
        Me.u_FactorTypesImageList.Images.SetKeyName(32, "IPortControl")
        '
        'u_FactorTypesImageListSmall
        '
        Me.u_FactorTypesImageListSmall.ImageStream = CType(resources.GetObject("u_FactorTypesImageListSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.u_FactorTypesImageListSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(0, "CodecControl")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(1, "ActivateScene")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(2, "AudioPlayback")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(3, "GainChange")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(4, "Clipping")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(5, "ConsoleLWChannel")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(6, "DeviceFailure")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(7, "EventSystemStart")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(8, "ExecuteShellCommand")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(9, "GPIStateChange")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(10, "GPOStateChange")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(11, "LevelPresent")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(12, "MemoryMatrix")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(13, "MemorySlot")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(14, "ProfileChange")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(15, "ProtTransCommand")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(16, "Route")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(17, "RunSACommand")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(18, "RunScript")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(19, "SendEmail")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(20, "Silence")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(21, "TimeRange")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(22, "UserButton")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(23, "UserLogMessage")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(24, "VMixChange")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(25, "_Blank")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(26, "_Unknown")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(27, "AESSyncLoss")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(28, "LWMuteOnAESLoss")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(29, "LWStreamFail")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(30, "ZipOneControl")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(31, "System")
        Me.u_FactorTypesImageListSmall.Images.SetKeyName(32, "IPortControl")
        '
        'u_StackingEventQualifierLogicLabel
        '
        Me.u_StackingEventQualifierLogicLabel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventQualifierLogicLabel.AutoSize = True
        Me.u_StackingEventQualifierLogicLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventQualifierLogicLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventQualifierLogicLabel.Location = New System.Drawing.Point(273, 8)
        Me.u_StackingEventQualifierLogicLabel.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.u_StackingEventQualifierLogicLabel.Name = "u_StackingEventQualifierLogicLabel"
        Me.u_StackingEventQualifierLogicLabel.Size = New System.Drawing.Size(36, 13)
        Me.u_StackingEventQualifierLogicLabel.TabIndex = 1
        Me.u_StackingEventQualifierLogicLabel.Text = "Logic:"
        Me.u_StackingEventQualifierLogicLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventQualifierLogic
        '
        Me.u_StackingEventQualifierLogic.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_FactorListsLayoutPanel.SetColumnSpan(Me.u_StackingEventQualifierLogic, 2)
        Me.u_StackingEventQualifierLogic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.u_StackingEventQualifierLogic.FormattingEnabled = True
        Me.u_StackingEventQualifierLogic.Items.AddRange(New Object() {"Any", "All"})
        Me.u_StackingEventQualifierLogic.Location = New System.Drawing.Point(312, 4)
        Me.u_StackingEventQualifierLogic.Margin = New System.Windows.Forms.Padding(3, 4, 6, 4)
        Me.u_StackingEventQualifierLogic.Name = "u_StackingEventQualifierLogic"
        Me.u_StackingEventQualifierLogic.Size = New System.Drawing.Size(77, 21)
        Me.u_StackingEventQualifierLogic.TabIndex = 52
        '
        'u_ActionsIfMetListLabel
        '
        Me.u_ActionsIfMetListLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_ActionsIfMetListLabel.AutoSize = True
        Me.u_ActionsIfMetListLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_ActionsIfMetListLabel.Location = New System.Drawing.Point(3, 119)
        Me.u_ActionsIfMetListLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_ActionsIfMetListLabel.Name = "u_ActionsIfMetListLabel"
        Me.u_ActionsIfMetListLabel.Size = New System.Drawing.Size(107, 16)
        Me.u_ActionsIfMetListLabel.TabIndex = 69
        Me.u_ActionsIfMetListLabel.Text = "Actions If Met (0):"
        Me.u_ActionsIfMetListLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_ActionsIfMetListView
        '
        Me.u_ActionsIfMetListView.AllowDrop = True
        Me.u_ActionsIfMetListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.u_ActionsIfMet_Name, Me.u_ActionsIfMet_Type, Me.u_ActionsIfMet_Description})
        Me.u_FactorListsLayoutPanel.SetColumnSpan(Me.u_ActionsIfMetListView, 4)
        Me.u_ActionsIfMetListView.ContextMenuStrip = Me.u_FactorContextMenu
        Me.u_ActionsIfMetListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_ActionsIfMetListView.FullRowSelect = True
        Me.u_ActionsIfMetListView.GridLines = True
        Me.u_ActionsIfMetListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.u_ActionsIfMetListView.HideSelection = False
        Me.u_ActionsIfMetListView.LargeImageList = Me.u_FactorTypesImageList
        Me.u_ActionsIfMetListView.Location = New System.Drawing.Point(3, 141)
        Me.u_ActionsIfMetListView.MultiSelect = False
        Me.u_ActionsIfMetListView.Name = "u_ActionsIfMetListView"
        Me.u_ActionsIfMetListView.ShowGroups = False
        Me.u_ActionsIfMetListView.Size = New System.Drawing.Size(389, 50)
        Me.u_ActionsIfMetListView.SmallImageList = Me.u_FactorTypesImageListSmall
        Me.u_ActionsIfMetListView.TabIndex = 66
        Me.u_ActionsIfMetListView.UseCompatibleStateImageBehavior = False
        Me.u_ActionsIfMetListView.View = System.Windows.Forms.View.Details
        '
        'u_ActionsIfMet_Name
        '
        Me.u_ActionsIfMet_Name.Text = "Name"
        '
        'u_ActionsIfMet_Type
        '
        Me.u_ActionsIfMet_Type.Text = "Type"
        '
        'u_ActionsIfMet_Description
        '
        Me.u_ActionsIfMet_Description.Text = "Description"
        '
        'u_DelayedActionsIfMetListLabel
        '
        Me.u_DelayedActionsIfMetListLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_DelayedActionsIfMetListLabel.AutoSize = True
        Me.u_DelayedActionsIfMetListLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_DelayedActionsIfMetListLabel.Location = New System.Drawing.Point(3, 199)
        Me.u_DelayedActionsIfMetListLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_DelayedActionsIfMetListLabel.Name = "u_DelayedActionsIfMetListLabel"
        Me.u_DelayedActionsIfMetListLabel.Size = New System.Drawing.Size(162, 16)
        Me.u_DelayedActionsIfMetListLabel.TabIndex = 69
        Me.u_DelayedActionsIfMetListLabel.Text = "Delayed Actions If Met (0):"
        Me.u_DelayedActionsIfMetListLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_DelayedActionsIfMetListView
        '
        Me.u_DelayedActionsIfMetListView.AllowDrop = True
        Me.u_DelayedActionsIfMetListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.u_DelayedActionsIfMet_Name, Me.u_DelayedActionsIfMet_Type, Me.u_DelayedActionsIfMet_Description})
        Me.u_FactorListsLayoutPanel.SetColumnSpan(Me.u_DelayedActionsIfMetListView, 4)
        Me.u_DelayedActionsIfMetListView.ContextMenuStrip = Me.u_FactorContextMenu
        Me.u_DelayedActionsIfMetListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_DelayedActionsIfMetListView.FullRowSelect = True
        Me.u_DelayedActionsIfMetListView.GridLines = True
        Me.u_DelayedActionsIfMetListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.u_DelayedActionsIfMetListView.HideSelection = False
        Me.u_DelayedActionsIfMetListView.LargeImageList = Me.u_FactorTypesImageList
        Me.u_DelayedActionsIfMetListView.Location = New System.Drawing.Point(3, 223)
        Me.u_DelayedActionsIfMetListView.MultiSelect = False
        Me.u_DelayedActionsIfMetListView.Name = "u_DelayedActionsIfMetListView"
        Me.u_DelayedActionsIfMetListView.ShowGroups = False
        Me.u_DelayedActionsIfMetListView.Size = New System.Drawing.Size(389, 50)
        Me.u_DelayedActionsIfMetListView.SmallImageList = Me.u_FactorTypesImageListSmall
        Me.u_DelayedActionsIfMetListView.TabIndex = 66
        Me.u_DelayedActionsIfMetListView.UseCompatibleStateImageBehavior = False
        Me.u_DelayedActionsIfMetListView.View = System.Windows.Forms.View.Details
        '
        'u_DelayedActionsIfMet_Name
        '
        Me.u_DelayedActionsIfMet_Name.Text = "Name"
        '
        'u_DelayedActionsIfMet_Type
        '
        Me.u_DelayedActionsIfMet_Type.Text = "Type"
        '
        'u_DelayedActionsIfMet_Description
        '
        Me.u_DelayedActionsIfMet_Description.Text = "Description"
        '
        'u_StackingEventActionsIfMetDelayLabel
        '
        Me.u_StackingEventActionsIfMetDelayLabel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventActionsIfMetDelayLabel.AutoSize = True
        Me.u_StackingEventActionsIfMetDelayLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventActionsIfMetDelayLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventActionsIfMetDelayLabel.Location = New System.Drawing.Point(272, 200)
        Me.u_StackingEventActionsIfMetDelayLabel.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.u_StackingEventActionsIfMetDelayLabel.Name = "u_StackingEventActionsIfMetDelayLabel"
        Me.u_StackingEventActionsIfMetDelayLabel.Size = New System.Drawing.Size(37, 13)
        Me.u_StackingEventActionsIfMetDelayLabel.TabIndex = 1
        Me.u_StackingEventActionsIfMetDelayLabel.Text = "Delay:"
        Me.u_StackingEventActionsIfMetDelayLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventActionsIfMetDelay
        '
        Me.u_StackingEventActionsIfMetDelay.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventActionsIfMetDelay.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.u_StackingEventActionsIfMetDelay.Location = New System.Drawing.Point(312, 197)
        Me.u_StackingEventActionsIfMetDelay.Name = "u_StackingEventActionsIfMetDelay"
        Me.u_StackingEventActionsIfMetDelay.Size = New System.Drawing.Size(55, 20)
        Me.u_StackingEventActionsIfMetDelay.TabIndex = 72
        Me.u_StackingEventActionsIfMetDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'u_DelayIfMetEllipsisButton
        '
        Me.u_DelayIfMetEllipsisButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_DelayIfMetEllipsisButton.Location = New System.Drawing.Point(370, 197)
        Me.u_DelayIfMetEllipsisButton.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.u_DelayIfMetEllipsisButton.Name = "u_DelayIfMetEllipsisButton"
        Me.u_DelayIfMetEllipsisButton.Size = New System.Drawing.Size(19, 19)
        Me.u_DelayIfMetEllipsisButton.TabIndex = 71
        Me.u_DelayIfMetEllipsisButton.UseVisualStyleBackColor = True
        '
        'u_ActionsIfNotMetListLabel
        '
        Me.u_ActionsIfNotMetListLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_ActionsIfNotMetListLabel.AutoSize = True
        Me.u_ActionsIfNotMetListLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_ActionsIfNotMetListLabel.Location = New System.Drawing.Point(3, 279)
        Me.u_ActionsIfNotMetListLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_ActionsIfNotMetListLabel.Name = "u_ActionsIfNotMetListLabel"
        Me.u_ActionsIfNotMetListLabel.Size = New System.Drawing.Size(131, 16)
        Me.u_ActionsIfNotMetListLabel.TabIndex = 69
        Me.u_ActionsIfNotMetListLabel.Text = "Actions If Not Met (0):"
        Me.u_ActionsIfNotMetListLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_ActionsIfNotMetListView
        '
        Me.u_ActionsIfNotMetListView.AllowDrop = True
        Me.u_ActionsIfNotMetListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.u_ActionsIfNotMet_Name, Me.u_ActionsIfNotMet_Type, Me.u_ActionsIfNotMet_Description})
        Me.u_FactorListsLayoutPanel.SetColumnSpan(Me.u_ActionsIfNotMetListView, 4)
        Me.u_ActionsIfNotMetListView.ContextMenuStrip = Me.u_FactorContextMenu
        Me.u_ActionsIfNotMetListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_ActionsIfNotMetListView.FullRowSelect = True
        Me.u_ActionsIfNotMetListView.GridLines = True
        Me.u_ActionsIfNotMetListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.u_ActionsIfNotMetListView.HideSelection = False
        Me.u_ActionsIfNotMetListView.LargeImageList = Me.u_FactorTypesImageList
        Me.u_ActionsIfNotMetListView.Location = New System.Drawing.Point(3, 301)
        Me.u_ActionsIfNotMetListView.MultiSelect = False
        Me.u_ActionsIfNotMetListView.Name = "u_ActionsIfNotMetListView"
        Me.u_ActionsIfNotMetListView.ShowGroups = False
        Me.u_ActionsIfNotMetListView.Size = New System.Drawing.Size(389, 50)
        Me.u_ActionsIfNotMetListView.SmallImageList = Me.u_FactorTypesImageListSmall
        Me.u_ActionsIfNotMetListView.TabIndex = 66
        Me.u_ActionsIfNotMetListView.UseCompatibleStateImageBehavior = False
        Me.u_ActionsIfNotMetListView.View = System.Windows.Forms.View.Details
        '
        'u_ActionsIfNotMet_Name
        '
        Me.u_ActionsIfNotMet_Name.Text = "Name"
        '
        'u_ActionsIfNotMet_Type
        '
        Me.u_ActionsIfNotMet_Type.Text = "Type"
        '
        'u_ActionsIfNotMet_Description
        '
        Me.u_ActionsIfNotMet_Description.Text = "Description"
        '
        'u_DelayedActionsIfNotMetListLabel
        '
        Me.u_DelayedActionsIfNotMetListLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_DelayedActionsIfNotMetListLabel.AutoSize = True
        Me.u_DelayedActionsIfNotMetListLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_DelayedActionsIfNotMetListLabel.Location = New System.Drawing.Point(3, 359)
        Me.u_DelayedActionsIfNotMetListLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_DelayedActionsIfNotMetListLabel.Name = "u_DelayedActionsIfNotMetListLabel"
        Me.u_DelayedActionsIfNotMetListLabel.Size = New System.Drawing.Size(186, 16)
        Me.u_DelayedActionsIfNotMetListLabel.TabIndex = 69
        Me.u_DelayedActionsIfNotMetListLabel.Text = "Delayed Actions If Not Met (0):"
        Me.u_DelayedActionsIfNotMetListLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_DelayedActionsIfNotMetListView
        '
        Me.u_DelayedActionsIfNotMetListView.AllowDrop = True
        Me.u_DelayedActionsIfNotMetListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.u_DelayedActionsIfNotMet_Name, Me.u_DelayedActionsIfNotMet_Type, Me.u_DelayedActionsIfNotMet_Description})
        Me.u_FactorListsLayoutPanel.SetColumnSpan(Me.u_DelayedActionsIfNotMetListView, 4)
        Me.u_DelayedActionsIfNotMetListView.ContextMenuStrip = Me.u_FactorContextMenu
        Me.u_DelayedActionsIfNotMetListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_DelayedActionsIfNotMetListView.FullRowSelect = True
        Me.u_DelayedActionsIfNotMetListView.GridLines = True
        Me.u_DelayedActionsIfNotMetListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.u_DelayedActionsIfNotMetListView.HideSelection = False
        Me.u_DelayedActionsIfNotMetListView.LargeImageList = Me.u_FactorTypesImageList
        Me.u_DelayedActionsIfNotMetListView.Location = New System.Drawing.Point(3, 383)
        Me.u_DelayedActionsIfNotMetListView.MultiSelect = False
        Me.u_DelayedActionsIfNotMetListView.Name = "u_DelayedActionsIfNotMetListView"
        Me.u_DelayedActionsIfNotMetListView.ShowGroups = False
        Me.u_DelayedActionsIfNotMetListView.Size = New System.Drawing.Size(389, 51)
        Me.u_DelayedActionsIfNotMetListView.SmallImageList = Me.u_FactorTypesImageListSmall
        Me.u_DelayedActionsIfNotMetListView.TabIndex = 66
        Me.u_DelayedActionsIfNotMetListView.UseCompatibleStateImageBehavior = False
        Me.u_DelayedActionsIfNotMetListView.View = System.Windows.Forms.View.Details
        '
        'u_DelayedActionsIfNotMet_Name
        '
        Me.u_DelayedActionsIfNotMet_Name.Text = "Name"
        '
        'u_DelayedActionsIfNotMet_Type
        '
        Me.u_DelayedActionsIfNotMet_Type.Text = "Type"
        '
        'u_DelayedActionsIfNotMet_Description
        '
        Me.u_DelayedActionsIfNotMet_Description.Text = "Description"
        '
        'u_StackingEventActionsIfNotMetDelayLabel
        '
        Me.u_StackingEventActionsIfNotMetDelayLabel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_StackingEventActionsIfNotMetDelayLabel.AutoSize = True
        Me.u_StackingEventActionsIfNotMetDelayLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventActionsIfNotMetDelayLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_StackingEventActionsIfNotMetDelayLabel.Location = New System.Drawing.Point(272, 360)
        Me.u_StackingEventActionsIfNotMetDelayLabel.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.u_StackingEventActionsIfNotMetDelayLabel.Name = "u_StackingEventActionsIfNotMetDelayLabel"
        Me.u_StackingEventActionsIfNotMetDelayLabel.Size = New System.Drawing.Size(37, 13)
        Me.u_StackingEventActionsIfNotMetDelayLabel.TabIndex = 1
        Me.u_StackingEventActionsIfNotMetDelayLabel.Text = "Delay:"
        Me.u_StackingEventActionsIfNotMetDelayLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_StackingEventActionsIfNotMetDelay
        '
        Me.u_StackingEventActionsIfNotMetDelay.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_StackingEventActionsIfNotMetDelay.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.u_StackingEventActionsIfNotMetDelay.Location = New System.Drawing.Point(312, 357)
        Me.u_StackingEventActionsIfNotMetDelay.Name = "u_StackingEventActionsIfNotMetDelay"
        Me.u_StackingEventActionsIfNotMetDelay.Size = New System.Drawing.Size(55, 20)
        Me.u_StackingEventActionsIfNotMetDelay.TabIndex = 72
        Me.u_StackingEventActionsIfNotMetDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'u_DelayIfNotMetEllipsisButton
        '
        Me.u_DelayIfNotMetEllipsisButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_DelayIfNotMetEllipsisButton.Location = New System.Drawing.Point(370, 357)
        Me.u_DelayIfNotMetEllipsisButton.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.u_DelayIfNotMetEllipsisButton.Name = "u_DelayIfNotMetEllipsisButton"
        Me.u_DelayIfNotMetEllipsisButton.Size = New System.Drawing.Size(19, 19)
        Me.u_DelayIfNotMetEllipsisButton.TabIndex = 71
        Me.u_DelayIfNotMetEllipsisButton.UseVisualStyleBackColor = True
        '
        'u_StackingEventsAERButtons
        '
        Me.u_StackingEventsAERButtons.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.u_StackingEventsAERButtons.AutoSize = True
        Me.u_StackingEventsAERButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StackingEventsAERButtons.ColumnCount = 3
        Me.u_StackingEventsAERButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventsAERButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventsAERButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventsAERButtons.Controls.Add(Me.u_AddButton, 0, 0)
        Me.u_StackingEventsAERButtons.Controls.Add(Me.u_EditButton, 1, 0)
        Me.u_StackingEventsAERButtons.Controls.Add(Me.u_RemoveButton, 2, 0)
        Me.u_StackingEventsAERButtons.Location = New System.Drawing.Point(80, 437)
        Me.u_StackingEventsAERButtons.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.u_StackingEventsAERButtons.Name = "u_StackingEventsAERButtons"
        Me.u_StackingEventsAERButtons.RowCount = 1
        Me.u_StackingEventsAERButtons.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_StackingEventsAERButtons.Size = New System.Drawing.Size(234, 28)
        Me.u_StackingEventsAERButtons.TabIndex = 72
        '
        'u_AddButton
        '
        Me.u_AddButton.ContextMenuStrip = Me.u_AddFactorMenu
        Me.u_AddButton.Location = New System.Drawing.Point(3, 3)
        Me.u_AddButton.Name = "u_AddButton"
        Me.u_AddButton.Size = New System.Drawing.Size(72, 22)
        Me.u_AddButton.TabIndex = 53
        Me.u_AddButton.Text = "Add"
        Me.u_AddButton.UseVisualStyleBackColor = True
        '
        'u_AddFactorMenu
        '
        Me.u_AddFactorMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_AddQualifierMenuItem, Me.u_AddToolStripSeparator01, Me.u_AddActionIfMetMenuItem, Me.u_AddDelayedActionIfMetMenuItem, Me.u_AddToolStripSeparator02, Me.u_AddActionIfNotMetMenuItem, Me.u_AddDelayedActionIfNotMetMenuItem})
        Me.u_AddFactorMenu.Name = "u_AddFactorMenu"
        Me.u_AddFactorMenu.Size = New System.Drawing.Size(212, 126)
        '
        'u_AddQualifierMenuItem
        '
        Me.u_AddQualifierMenuItem.Name = "u_AddQualifierMenuItem"
        Me.u_AddQualifierMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.u_AddQualifierMenuItem.Text = "Qualifier"
        '
        'u_AddToolStripSeparator01
        '
        Me.u_AddToolStripSeparator01.Name = "u_AddToolStripSeparator01"
        Me.u_AddToolStripSeparator01.Size = New System.Drawing.Size(208, 6)
        '
        'u_AddActionIfMetMenuItem
        '
        Me.u_AddActionIfMetMenuItem.Name = "u_AddActionIfMetMenuItem"
        Me.u_AddActionIfMetMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.u_AddActionIfMetMenuItem.Text = "Action If Met"
        '
        'u_AddDelayedActionIfMetMenuItem
        '
        Me.u_AddDelayedActionIfMetMenuItem.Name = "u_AddDelayedActionIfMetMenuItem"
        Me.u_AddDelayedActionIfMetMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.u_AddDelayedActionIfMetMenuItem.Text = "Delayed Action If Met"
        '
        'u_AddToolStripSeparator02
        '
        Me.u_AddToolStripSeparator02.Name = "u_AddToolStripSeparator02"
        Me.u_AddToolStripSeparator02.Size = New System.Drawing.Size(208, 6)
        '
        'u_AddActionIfNotMetMenuItem
        '
        Me.u_AddActionIfNotMetMenuItem.Name = "u_AddActionIfNotMetMenuItem"
        Me.u_AddActionIfNotMetMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.u_AddActionIfNotMetMenuItem.Text = "Action If Not Met"
        '
        'u_AddDelayedActionIfNotMetMenuItem
        '
        Me.u_AddDelayedActionIfNotMetMenuItem.Name = "u_AddDelayedActionIfNotMetMenuItem"
        Me.u_AddDelayedActionIfNotMetMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.u_AddDelayedActionIfNotMetMenuItem.Text = "Delayed Action If Not Met"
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
        'u_RightSideLayoutPanel
        '
        Me.u_RightSideLayoutPanel.ColumnCount = 2
        Me.u_RightSideLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_RightSideLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_RightSideLayoutPanel.Controls.Add(Me.u_FactorDetailsLabel, 0, 0)
        Me.u_RightSideLayoutPanel.Controls.Add(Me.u_PaletteButton, 1, 0)
        Me.u_RightSideLayoutPanel.Controls.Add(Me.u_FactorDetailsLayoutPanel, 0, 1)
        Me.u_RightSideLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_RightSideLayoutPanel.Location = New System.Drawing.Point(395, 0)
        Me.u_RightSideLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.u_RightSideLayoutPanel.Name = "u_RightSideLayoutPanel"
        Me.u_RightSideLayoutPanel.RowCount = 2
        Me.u_RightSideLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_RightSideLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_RightSideLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_RightSideLayoutPanel.Size = New System.Drawing.Size(380, 437)
        Me.u_RightSideLayoutPanel.TabIndex = 71
        '
        'u_FactorDetailsLabel
        '
        Me.u_FactorDetailsLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_FactorDetailsLabel.AutoSize = True
        Me.u_FactorDetailsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.u_FactorDetailsLabel.Location = New System.Drawing.Point(3, 6)
        Me.u_FactorDetailsLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_FactorDetailsLabel.Name = "u_FactorDetailsLabel"
        Me.u_FactorDetailsLabel.Size = New System.Drawing.Size(105, 16)
        Me.u_FactorDetailsLabel.TabIndex = 69
        Me.u_FactorDetailsLabel.Text = "Qualifier Details:"
        Me.u_FactorDetailsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_PaletteButton
        '
        Me.u_PaletteButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_PaletteButton.AutoSize = True
        Me.u_PaletteButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_PaletteButton.ContextMenuStrip = Me.u_PaletteMenu
        Me.u_PaletteButton.Location = New System.Drawing.Point(291, 3)
        Me.u_PaletteButton.Margin = New System.Windows.Forms.Padding(3, 3, 4, 3)
        Me.u_PaletteButton.Name = "u_PaletteButton"
        Me.u_PaletteButton.Size = New System.Drawing.Size(85, 23)
        Me.u_PaletteButton.TabIndex = 70
        Me.u_PaletteButton.Text = "Open Palette  "
        Me.u_PaletteButton.UseVisualStyleBackColor = True
        '
        'u_PaletteMenu
        '
        Me.u_PaletteMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_PaletteExternalMenuItem, Me.u_PaletteToolStripSeparator01, Me.u_PaletteQualifiersMenuItem, Me.u_PaletteActionsMenuItem})
        Me.u_PaletteMenu.Name = "u_PaletteMenu"
        Me.u_PaletteMenu.Size = New System.Drawing.Size(125, 76)
        '
        'u_PaletteExternalMenuItem
        '
        Me.u_PaletteExternalMenuItem.Name = "u_PaletteExternalMenuItem"
        Me.u_PaletteExternalMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.u_PaletteExternalMenuItem.Text = "External"
        '
        'u_PaletteToolStripSeparator01
        '
        Me.u_PaletteToolStripSeparator01.Name = "u_PaletteToolStripSeparator01"
        Me.u_PaletteToolStripSeparator01.Size = New System.Drawing.Size(121, 6)
        '
        'u_PaletteQualifiersMenuItem
        '
        Me.u_PaletteQualifiersMenuItem.Name = "u_PaletteQualifiersMenuItem"
        Me.u_PaletteQualifiersMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.u_PaletteQualifiersMenuItem.Text = "Qualifiers"
        '
        'u_PaletteActionsMenuItem
        '
        Me.u_PaletteActionsMenuItem.Name = "u_PaletteActionsMenuItem"
        Me.u_PaletteActionsMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.u_PaletteActionsMenuItem.Text = "Actions"
        '
        'u_FactorDetailsLayoutPanel
        '
        Me.u_FactorDetailsLayoutPanel.AutoScroll = True
        Me.u_FactorDetailsLayoutPanel.ColumnCount = 3
        Me.u_RightSideLayoutPanel.SetColumnSpan(Me.u_FactorDetailsLayoutPanel, 2)
        Me.u_FactorDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_FactorDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_FactorDetailsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_FactorNameLabel, 0, 0)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_FactorName, 1, 0)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_FactorDescriptionLabel, 0, 1)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_FactorDescription, 1, 1)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_FactorTypePictureBox, 2, 0)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_FactorDetailsSeparator01, 0, 2)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_FactorDetailsSeparator02, 1, 6)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_StackingEventDetailsLinks, 0, 8)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_QualifierPaletteListView, 0, 4)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_ActionPaletteListView, 0, 5)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_DoubleClickToAddLabel, 0, 3)
        Me.u_FactorDetailsLayoutPanel.Controls.Add(Me.u_FactorDetailsLayoutPanelHost, 0, 6)
        Me.u_FactorDetailsLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_FactorDetailsLayoutPanel.Location = New System.Drawing.Point(3, 32)
        Me.u_FactorDetailsLayoutPanel.Name = "u_FactorDetailsLayoutPanel"
        Me.u_FactorDetailsLayoutPanel.Padding = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.u_FactorDetailsLayoutPanel.RowCount = 9
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.u_FactorDetailsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 19.0!))
        Me.u_FactorDetailsLayoutPanel.Size = New System.Drawing.Size(374, 402)
        Me.u_FactorDetailsLayoutPanel.TabIndex = 69
        '
        'u_FactorNameLabel
        '
        Me.u_FactorNameLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_FactorNameLabel.AutoSize = True
        Me.u_FactorNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_FactorNameLabel.Location = New System.Drawing.Point(4, 9)
        Me.u_FactorNameLabel.Name = "u_FactorNameLabel"
        Me.u_FactorNameLabel.Size = New System.Drawing.Size(38, 13)
        Me.u_FactorNameLabel.TabIndex = 0
        Me.u_FactorNameLabel.Text = "Name:"
        Me.u_FactorNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_FactorName
        '
        Me.u_FactorName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_FactorName.Location = New System.Drawing.Point(73, 6)
        Me.u_FactorName.Margin = New System.Windows.Forms.Padding(3, 3, 103, 3)
        Me.u_FactorName.Name = "u_FactorName"
        Me.u_FactorName.Size = New System.Drawing.Size(153, 20)
        Me.u_FactorName.TabIndex = 1
        '
        'u_FactorDescriptionLabel
        '
        Me.u_FactorDescriptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_FactorDescriptionLabel.AutoSize = True
        Me.u_FactorDescriptionLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_FactorDescriptionLabel.Location = New System.Drawing.Point(4, 35)
        Me.u_FactorDescriptionLabel.Name = "u_FactorDescriptionLabel"
        Me.u_FactorDescriptionLabel.Size = New System.Drawing.Size(63, 13)
        Me.u_FactorDescriptionLabel.TabIndex = 0
        Me.u_FactorDescriptionLabel.Text = "Description:"
        Me.u_FactorDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_FactorDescription
        '
        Me.u_FactorDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_FactorDescription.Location = New System.Drawing.Point(73, 32)
        Me.u_FactorDescription.Name = "u_FactorDescription"
        Me.u_FactorDescription.Size = New System.Drawing.Size(253, 20)
        Me.u_FactorDescription.TabIndex = 1
        '
        'u_FactorTypePictureBox
        '
        Me.u_FactorTypePictureBox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_FactorTypePictureBox.BackColor = System.Drawing.Color.Transparent
        Me.u_FactorTypePictureBox.Location = New System.Drawing.Point(332, 13)
        Me.u_FactorTypePictureBox.Margin = New System.Windows.Forms.Padding(3, 3, 9, 3)
        Me.u_FactorTypePictureBox.Name = "u_FactorTypePictureBox"
        Me.u_FactorDetailsLayoutPanel.SetRowSpan(Me.u_FactorTypePictureBox, 2)
        Me.u_FactorTypePictureBox.Size = New System.Drawing.Size(32, 32)
        Me.u_FactorTypePictureBox.TabIndex = 72
        Me.u_FactorTypePictureBox.TabStop = False
        '
        'u_FactorDetailsSeparator01
        '
        Me.u_FactorDetailsSeparator01.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_FactorDetailsSeparator01.AutoSize = True
        Me.u_FactorDetailsSeparator01.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.u_FactorDetailsLayoutPanel.SetColumnSpan(Me.u_FactorDetailsSeparator01, 3)
        Me.u_FactorDetailsSeparator01.Location = New System.Drawing.Point(4, 55)
        Me.u_FactorDetailsSeparator01.Name = "u_FactorDetailsSeparator01"
        Me.u_FactorDetailsSeparator01.Size = New System.Drawing.Size(366, 3)
        Me.u_FactorDetailsSeparator01.TabIndex = 0
        '
        'u_FactorDetailsSeparator02
        '
        Me.u_FactorDetailsSeparator02.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_FactorDetailsSeparator02.AutoSize = True
        Me.u_FactorDetailsSeparator02.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.u_FactorDetailsLayoutPanel.SetColumnSpan(Me.u_FactorDetailsSeparator02, 3)
        Me.u_FactorDetailsSeparator02.Location = New System.Drawing.Point(4, 375)
        Me.u_FactorDetailsSeparator02.Name = "u_FactorDetailsSeparator02"
        Me.u_FactorDetailsSeparator02.Size = New System.Drawing.Size(366, 3)
        Me.u_FactorDetailsSeparator02.TabIndex = 4
        '
        'u_StackingEventDetailsLinks
        '
        Me.u_StackingEventDetailsLinks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StackingEventDetailsLinks.AutoSize = True
        Me.u_StackingEventDetailsLinks.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StackingEventDetailsLinks.BackColor = System.Drawing.Color.Transparent
        Me.u_StackingEventDetailsLinks.ColumnCount = 8
        Me.u_FactorDetailsLayoutPanel.SetColumnSpan(Me.u_StackingEventDetailsLinks, 3)
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StackingEventDetailsLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventPasteLink, 6, 0)
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventCopyLink, 5, 0)
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventMoveDownLink, 2, 0)
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventMoveUpLink, 1, 0)
        Me.u_StackingEventDetailsLinks.Controls.Add(Me.u_StackingEventCutLink, 4, 0)
        Me.u_StackingEventDetailsLinks.Location = New System.Drawing.Point(1, 378)
        Me.u_StackingEventDetailsLinks.Margin = New System.Windows.Forms.Padding(0)
        Me.u_StackingEventDetailsLinks.Name = "u_StackingEventDetailsLinks"
        Me.u_StackingEventDetailsLinks.RowCount = 1
        Me.u_StackingEventDetailsLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_StackingEventDetailsLinks.Size = New System.Drawing.Size(372, 19)
        Me.u_StackingEventDetailsLinks.TabIndex = 71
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
        'u_QualifierPaletteListView
        '
        Me.u_QualifierPaletteListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_QualifierPaletteListView.BackColor = System.Drawing.SystemColors.Window
        Me.u_FactorDetailsLayoutPanel.SetColumnSpan(Me.u_QualifierPaletteListView, 3)
        Me.u_QualifierPaletteListView.FactorTypeConstraint = SeltaVo.Pathfinder.StackingEventEditor.StackingEventFactorTypeRole.Q
        Me.u_QualifierPaletteListView.LargeImageList = Me.u_FactorTypesImageList
        Me.u_QualifierPaletteListView.Location = New System.Drawing.Point(4, 81)
        Me.u_QualifierPaletteListView.Name = "u_QualifierPaletteListView"
        Me.u_QualifierPaletteListView.Size = New System.Drawing.Size(366, 83)
        Me.u_QualifierPaletteListView.SmallImageList = Me.u_FactorTypesImageList
        Me.u_QualifierPaletteListView.TabIndex = 74
        Me.u_QualifierPaletteListView.View = System.Windows.Forms.View.Tile
        '
        'u_ActionPaletteListView
        '
        Me.u_ActionPaletteListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_ActionPaletteListView.BackColor = System.Drawing.SystemColors.Window
        Me.u_FactorDetailsLayoutPanel.SetColumnSpan(Me.u_ActionPaletteListView, 3)
        Me.u_ActionPaletteListView.FactorTypeConstraint = SeltaVo.Pathfinder.StackingEventEditor.StackingEventFactorTypeRole.A
        Me.u_ActionPaletteListView.LargeImageList = Me.u_FactorTypesImageList
        Me.u_ActionPaletteListView.Location = New System.Drawing.Point(4, 170)
        Me.u_ActionPaletteListView.Name = "u_ActionPaletteListView"
        Me.u_ActionPaletteListView.Size = New System.Drawing.Size(366, 83)
        Me.u_ActionPaletteListView.SmallImageList = Me.u_FactorTypesImageList
        Me.u_ActionPaletteListView.TabIndex = 74
        Me.u_ActionPaletteListView.View = System.Windows.Forms.View.Tile
        '
        'u_DoubleClickToAddLabel
        '
        Me.u_DoubleClickToAddLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_DoubleClickToAddLabel.AutoSize = True
        Me.u_DoubleClickToAddLabel.BackColor = System.Drawing.Color.Transparent
        Me.u_FactorDetailsLayoutPanel.SetColumnSpan(Me.u_DoubleClickToAddLabel, 3)
        Me.u_DoubleClickToAddLabel.Location = New System.Drawing.Point(66, 63)
        Me.u_DoubleClickToAddLabel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.u_DoubleClickToAddLabel.Name = "u_DoubleClickToAddLabel"
        Me.u_DoubleClickToAddLabel.Size = New System.Drawing.Size(242, 13)
        Me.u_DoubleClickToAddLabel.TabIndex = 75
        Me.u_DoubleClickToAddLabel.Text = "(double click to add an item and close the palette)"
        '
        'u_FactorDetailsLayoutPanelHost
        '
        Me.u_FactorDetailsLayoutPanelHost.AutoScroll = True
        Me.u_FactorDetailsLayoutPanelHost.BackColor = System.Drawing.Color.Transparent
        Me.u_FactorDetailsLayoutPanel.SetColumnSpan(Me.u_FactorDetailsLayoutPanelHost, 3)
        Me.u_FactorDetailsLayoutPanelHost.Controls.Add(Me.u_FactorTraitsLayoutPanel)
        Me.u_FactorDetailsLayoutPanelHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_FactorDetailsLayoutPanelHost.Location = New System.Drawing.Point(1, 256)
        Me.u_FactorDetailsLayoutPanelHost.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.u_FactorDetailsLayoutPanelHost.Name = "u_FactorDetailsLayoutPanelHost"
        Me.u_FactorDetailsLayoutPanelHost.Size = New System.Drawing.Size(369, 119)
        Me.u_FactorDetailsLayoutPanelHost.TabIndex = 76
        '
        'u_FactorTraitsLayoutPanel
        '
        Me.u_FactorTraitsLayoutPanel.AutoSize = True
        Me.u_FactorTraitsLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_FactorTraitsLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.u_FactorTraitsLayoutPanel.ColumnCount = 1
        Me.u_FactorTraitsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.u_FactorTraitsLayoutPanel.Controls.Add(Me.u_FactorTraitDescription, 0, 0)
        Me.u_FactorTraitsLayoutPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.u_FactorTraitsLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.u_FactorTraitsLayoutPanel.Margin = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.u_FactorTraitsLayoutPanel.Name = "u_FactorTraitsLayoutPanel"
        Me.u_FactorTraitsLayoutPanel.RowCount = 1
        Me.u_FactorTraitsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.u_FactorTraitsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 19.0!))
        Me.u_FactorTraitsLayoutPanel.Size = New System.Drawing.Size(369, 19)
        Me.u_FactorTraitsLayoutPanel.TabIndex = 73
        '
        'u_FactorTraitDescription
        '
        Me.u_FactorTraitDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.u_FactorTraitDescription.AutoSize = True
        Me.u_FactorTraitDescription.Location = New System.Drawing.Point(3, 3)
        Me.u_FactorTraitDescription.Margin = New System.Windows.Forms.Padding(3)
        Me.u_FactorTraitDescription.Name = "u_FactorTraitDescription"
        Me.u_FactorTraitDescription.Size = New System.Drawing.Size(0, 13)
        Me.u_FactorTraitDescription.TabIndex = 0
        Me.u_FactorTraitDescription.Visible = False
        '
        'u_StandardButtonsLayoutPanel
        '
        Me.u_StandardButtonsLayoutPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_StandardButtonsLayoutPanel.AutoSize = True
        Me.u_StandardButtonsLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.u_StandardButtonsLayoutPanel.ColumnCount = 3
        Me.u_MainLayoutPanel.SetColumnSpan(Me.u_StandardButtonsLayoutPanel, 3)
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.u_StandardButtonsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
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
        'u_PrimaryToolTip
        '
        Me.u_PrimaryToolTip.IsBalloon = True
        '
        'StackingEventList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.u_MainLayoutPanel)
        Me.Name = "StackingEventList"
        Me.Size = New System.Drawing.Size(784, 562)
        Me.u_MainLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.PerformLayout()
        Me.u_StackingEventDetailsLayoutPanel.ResumeLayout(False)
        Me.u_StackingEventDetailsLayoutPanel.PerformLayout()
        Me.u_StackingEvent_ContextMenu.ResumeLayout(False)
        Me.u_StackingEventFactorsEdgeLayoutPanel.ResumeLayout(False)
        Me.u_StackingEventFactorsEdgeLayoutPanel.PerformLayout()
        Me.u_StackingEventFactorLayoutPanel.ResumeLayout(False)
        Me.u_StackingEventFactorLayoutPanel.PerformLayout()
        Me.u_FactorListsLayoutPanel.ResumeLayout(False)
        Me.u_FactorListsLayoutPanel.PerformLayout()
        Me.u_FactorContextMenu.ResumeLayout(False)
        Me.u_StackingEventsAERButtons.ResumeLayout(False)
        Me.u_AddFactorMenu.ResumeLayout(False)
        Me.u_RightSideLayoutPanel.ResumeLayout(False)
        Me.u_RightSideLayoutPanel.PerformLayout()
        Me.u_PaletteMenu.ResumeLayout(False)
        Me.u_FactorDetailsLayoutPanel.ResumeLayout(False)
        Me.u_FactorDetailsLayoutPanel.PerformLayout()
        CType(Me.u_FactorTypePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.u_StackingEventDetailsLinks.ResumeLayout(False)
        Me.u_StackingEventDetailsLinks.PerformLayout()
        Me.u_FactorDetailsLayoutPanelHost.ResumeLayout(False)
        Me.u_FactorDetailsLayoutPanelHost.PerformLayout()
        Me.u_FactorTraitsLayoutPanel.ResumeLayout(False)
        Me.u_FactorTraitsLayoutPanel.PerformLayout()
        Me.u_StandardButtonsLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
