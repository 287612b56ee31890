<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DTraitFullSelectionGrid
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
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.SearchTextBox = New System.Windows.Forms.TextBox()
        Me.u_SearchLabel = New System.Windows.Forms.Label()
        Me.SelectButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.MainListView = New System.Windows.Forms.ListView()
        Me.MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.u_MatchCaseCheckBox = New System.Windows.Forms.CheckBox()
        Me.u_NarrowingSearchCheckBox = New System.Windows.Forms.CheckBox()
        Me.u_FilterLabel = New System.Windows.Forms.Label()
        Me.u_FilterConcatLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.MainLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SearchButton
        '
        Me.SearchButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.SearchButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SearchButton.BackgroundImage = Global.SeltaVo.Pathfinder.StackingEventEditor.My.Resources.Resources.Knob_Search
        Me.SearchButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SearchButton.Location = New System.Drawing.Point(344, 3)
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Size = New System.Drawing.Size(24, 24)
        Me.SearchButton.TabIndex = 1
        Me.SearchButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'SearchTextBox
        '
        Me.SearchTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchTextBox.Location = New System.Drawing.Point(63, 5)
        Me.SearchTextBox.Name = "SearchTextBox"
        Me.SearchTextBox.Size = New System.Drawing.Size(275, 20)
        Me.SearchTextBox.TabIndex = 2
        '
        'u_SearchLabel
        '
        Me.u_SearchLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.u_SearchLabel.AutoSize = True
        Me.u_SearchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.u_SearchLabel.Location = New System.Drawing.Point(3, 7)
        Me.u_SearchLabel.Name = "u_SearchLabel"
        Me.u_SearchLabel.Size = New System.Drawing.Size(54, 16)
        Me.u_SearchLabel.TabIndex = 0
        Me.u_SearchLabel.Text = "Search:"
        '
        'SelectButton
        '
        Me.SelectButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.SelectButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SelectButton.Location = New System.Drawing.Point(591, 3)
        Me.SelectButton.Name = "SelectButton"
        Me.SelectButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectButton.TabIndex = 0
        Me.SelectButton.Text = "Select"
        Me.SelectButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(672, 3)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 0
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 8
        Me.MainLayoutPanel.SetColumnSpan(Me.TableLayoutPanel3, 3)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.SearchButton, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.SearchTextBox, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.u_SearchLabel, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.SelectButton, 6, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CancelButton, 7, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.u_MatchCaseCheckBox, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.u_NarrowingSearchCheckBox, 4, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 498)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(750, 30)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'MainListView
        '
        Me.MainListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.MainLayoutPanel.SetColumnSpan(Me.MainListView, 3)
        Me.MainListView.FullRowSelect = True
        Me.MainListView.GridLines = True
        Me.MainListView.HideSelection = False
        Me.MainListView.Location = New System.Drawing.Point(3, 22)
        Me.MainListView.Name = "MainListView"
        Me.MainListView.ShowGroups = False
        Me.MainListView.Size = New System.Drawing.Size(744, 473)
        Me.MainListView.TabIndex = 2
        Me.MainListView.UseCompatibleStateImageBehavior = False
        Me.MainListView.View = System.Windows.Forms.View.Details
        '
        'MainLayoutPanel
        '
        Me.MainLayoutPanel.ColumnCount = 3
        Me.MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainLayoutPanel.Controls.Add(Me.TableLayoutPanel3, 0, 3)
        Me.MainLayoutPanel.Controls.Add(Me.MainListView, 0, 2)
        Me.MainLayoutPanel.Controls.Add(Me.u_FilterLabel, 0, 0)
        Me.MainLayoutPanel.Controls.Add(Me.u_FilterConcatLabel, 1, 0)
        Me.MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayoutPanel.Location = New System.Drawing.Point(6, 6)
        Me.MainLayoutPanel.Name = "MainLayoutPanel"
        Me.MainLayoutPanel.RowCount = 4
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainLayoutPanel.Size = New System.Drawing.Size(750, 528)
        Me.MainLayoutPanel.TabIndex = 1
        '
        'u_MatchCaseCheckBox
        '
        Me.u_MatchCaseCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_MatchCaseCheckBox.AutoSize = True
        Me.u_MatchCaseCheckBox.Location = New System.Drawing.Point(374, 7)
        Me.u_MatchCaseCheckBox.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.u_MatchCaseCheckBox.Name = "u_MatchCaseCheckBox"
        Me.u_MatchCaseCheckBox.Size = New System.Drawing.Size(82, 17)
        Me.u_MatchCaseCheckBox.TabIndex = 3
        Me.u_MatchCaseCheckBox.Text = "Match case"
        Me.u_MatchCaseCheckBox.UseVisualStyleBackColor = True
        '
        'u_NarrowingSearchCheckBox
        '
        Me.u_NarrowingSearchCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_NarrowingSearchCheckBox.AutoSize = True
        Me.u_NarrowingSearchCheckBox.Checked = True
        Me.u_NarrowingSearchCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.u_NarrowingSearchCheckBox.Location = New System.Drawing.Point(462, 7)
        Me.u_NarrowingSearchCheckBox.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.u_NarrowingSearchCheckBox.Name = "u_NarrowingSearchCheckBox"
        Me.u_NarrowingSearchCheckBox.Size = New System.Drawing.Size(111, 17)
        Me.u_NarrowingSearchCheckBox.TabIndex = 3
        Me.u_NarrowingSearchCheckBox.Text = "Narrowing Search"
        Me.u_NarrowingSearchCheckBox.UseVisualStyleBackColor = True
        '
        'u_FilterLabel
        '
        Me.u_FilterLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_FilterLabel.AutoSize = True
        Me.u_FilterLabel.Location = New System.Drawing.Point(3, 3)
        Me.u_FilterLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_FilterLabel.Name = "u_FilterLabel"
        Me.u_FilterLabel.Size = New System.Drawing.Size(69, 13)
        Me.u_FilterLabel.TabIndex = 3
        Me.u_FilterLabel.Text = "Search Filter:"
        Me.u_FilterLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'u_FilterConcatLabel
        '
        Me.u_FilterConcatLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.u_FilterConcatLabel.AutoEllipsis = True
        Me.u_FilterConcatLabel.AutoSize = True
        Me.u_FilterConcatLabel.Location = New System.Drawing.Point(78, 3)
        Me.u_FilterConcatLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.u_FilterConcatLabel.Name = "u_FilterConcatLabel"
        Me.u_FilterConcatLabel.Size = New System.Drawing.Size(0, 13)
        Me.u_FilterConcatLabel.TabIndex = 3
        Me.u_FilterConcatLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DTraitFullSelectionGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(762, 540)
        Me.Controls.Add(Me.MainLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DTraitFullSelectionGrid"
        Me.Padding = New System.Windows.Forms.Padding(6)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select ..."
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.MainLayoutPanel.ResumeLayout(False)
        Me.MainLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SearchButton As System.Windows.Forms.Button
    Friend WithEvents SearchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents u_SearchLabel As System.Windows.Forms.Label
    Friend WithEvents SelectButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents MainListView As System.Windows.Forms.ListView
    Friend WithEvents u_MatchCaseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents u_NarrowingSearchCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents u_FilterLabel As System.Windows.Forms.Label
    Friend WithEvents u_FilterConcatLabel As System.Windows.Forms.Label
End Class
