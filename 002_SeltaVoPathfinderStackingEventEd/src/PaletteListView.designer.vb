<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaletteListView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides Dispose to clean up the component list.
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
        Me.u_MainListView = New DoubleBufferedListView
        Me.u_NameColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.u_DescriptionColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.u_PrimaryContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.u_CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_ChangeViewMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_IconViewMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_DetailsViewMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_ListViewMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_TileViewMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.u_MenuSeparator01 = New System.Windows.Forms.ToolStripSeparator
        Me.u_PrimaryContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_MainListView
        '
        Me.u_MainListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.u_MainListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.u_NameColumnHeader, Me.u_DescriptionColumnHeader})
        Me.u_MainListView.ContextMenuStrip = Me.u_PrimaryContextMenu
        Me.u_MainListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.u_MainListView.FullRowSelect = True
        Me.u_MainListView.GridLines = True
        Me.u_MainListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.u_MainListView.HideSelection = False
        Me.u_MainListView.Location = New System.Drawing.Point(0, 0)
        Me.u_MainListView.Margin = New System.Windows.Forms.Padding(0)
        Me.u_MainListView.MultiSelect = False
        Me.u_MainListView.Name = "u_MainListView"
        Me.u_MainListView.ShowGroups = False
        Me.u_MainListView.Size = New System.Drawing.Size(311, 358)
        Me.u_MainListView.TabIndex = 0
        Me.u_MainListView.UseCompatibleStateImageBehavior = False
        '
        'u_NameColumnHeader
        '
        Me.u_NameColumnHeader.Text = "Name"
        '
        'u_DescriptionColumnHeader
        '
        Me.u_DescriptionColumnHeader.Text = "Description"
        '
        'u_PrimaryContextMenu
        '
        Me.u_PrimaryContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.u_CopyMenuItem, Me.u_MenuSeparator01, Me.u_ChangeViewMenuItem})
        Me.u_PrimaryContextMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.u_PrimaryContextMenu.Name = "u_PrimaryContextMenu"
        Me.u_PrimaryContextMenu.Size = New System.Drawing.Size(156, 76)
        '
        'u_CopyMenuItem
        '
        Me.u_CopyMenuItem.Name = "u_CopyMenuItem"
        Me.u_CopyMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.u_CopyMenuItem.Text = "Copy"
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
        'u_MenuSeparator01
        '
        Me.u_MenuSeparator01.Name = "u_MenuSeparator01"
        Me.u_MenuSeparator01.Size = New System.Drawing.Size(152, 6)
        '
        'PaletteListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.u_MainListView)
        Me.Name = "PaletteListView"
        Me.Size = New System.Drawing.Size(311, 358)
        Me.u_PrimaryContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents u_MainListView As DoubleBufferedListView
    Friend WithEvents u_NameColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_DescriptionColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents u_PrimaryContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents u_CopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_ChangeViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_IconViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_DetailsViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_ListViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_TileViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_MenuSeparator01 As System.Windows.Forms.ToolStripSeparator

End Class
