Partial Class StackingEventList
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents u_MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_StackingEventDetailsLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_StackingEventNameLabel As System.Windows.Forms.Label
    Friend WithEvents u_StackingEventDescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents u_StackingEventName As System.Windows.Forms.TextBox
    Friend WithEvents u_StackingEventDescription As System.Windows.Forms.TextBox
    Friend WithEvents u_StandardButtonsLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_ApplyButton As System.Windows.Forms.Button
    Friend WithEvents u_CancelButton As System.Windows.Forms.Button
    Friend WithEvents u_OkButton As System.Windows.Forms.Button
    Friend WithEvents u_FactorContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents u_AddMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_EditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_RemoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_FactorToolStripSeparator01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents u_CutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_CopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_PasteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_QualifiersListView As System.Windows.Forms.ListView
    Friend WithEvents u_QualifiersNameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_QualifiersTypeColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_QualifiersDescriptionColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_ActionsIfMetListView As System.Windows.Forms.ListView
    Friend WithEvents u_ActionsIfMet_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_ActionsIfMet_Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_ActionsIfMet_Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_ActionsIfNotMetListView As System.Windows.Forms.ListView
    Friend WithEvents u_ActionsIfNotMet_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_ActionsIfNotMet_Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_ActionsIfNotMet_Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_DelayedActionsIfMetListView As System.Windows.Forms.ListView
    Friend WithEvents u_DelayedActionsIfMet_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_DelayedActionsIfMet_Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_DelayedActionsIfMet_Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_DelayedActionsIfNotMetListView As System.Windows.Forms.ListView
    Friend WithEvents u_DelayedActionsIfNotMet_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_DelayedActionsIfNotMet_Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_DelayedActionsIfNotMet_Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_StackingEventFactorLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_FactorTypesImageList As System.Windows.Forms.ImageList
    Friend WithEvents u_FactorTypesImageListSmall As System.Windows.Forms.ImageList
    Friend WithEvents u_StackingEventFactorsEdgeLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_LeftEdge As System.Windows.Forms.Label
    Friend WithEvents u_TopEdge As System.Windows.Forms.Label
    Friend WithEvents u_BottomEdge As System.Windows.Forms.Label
    Friend WithEvents u_RightEdge As System.Windows.Forms.Label
    Friend WithEvents u_RightShadow As System.Windows.Forms.Label
    Friend WithEvents u_BottomShadow As System.Windows.Forms.Label

End Class
