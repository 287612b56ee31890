Option Explicit On
Option Strict On

Imports System.ComponentModel

''' <summary>
''' The members of the one-event screen that its callers use: exposing an event, the five factor
''' lists and their selection, the palettes and the trait editors of the selected factor. Written in
''' the manner of the group screen (StackingEventGroupList), which does the same for events.
''' </summary>
Partial Public Class StackingEventList
    Inherits System.Windows.Forms.UserControl

    Private Shared ReadOnly FactorRoles As StackingEventFactorFullRole() = {StackingEventFactorFullRole.Qualifier, _
        StackingEventFactorFullRole.IfMetAction, StackingEventFactorFullRole.DelayedIfMetAction, _
        StackingEventFactorFullRole.IfNotMetAction, StackingEventFactorFullRole.DelayedIfNotMetAction}
    Private Shared ReadOnly FactorListCaptions As String() = {"Qualifiers ({0}):", "Actions If Met ({0}):", _
        "Delayed Actions If Met ({0}):", "Actions If Not Met ({0}):", "Delayed Actions If Not Met ({0}):"}

    Private Function FactorListLabels() As Label()
        Return {u_QualifiersListLabel, u_ActionsIfMetListLabel, u_DelayedActionsIfMetListLabel, u_ActionsIfNotMetListLabel, u_DelayedActionsIfNotMetListLabel}
    End Function

    ''' <summary>
    ''' Each list's caption with its count, e.g. "Qualifiers (2):".
    ''' </summary>
    Private Sub _ShowFactorCounts()
        Dim labels As Label() = FactorListLabels()
        For i As Integer = 0 To FactorRoles.Length - 1
            labels(i).Text = String.Format(FactorListCaptions(i), m_StackingEvent.Get_FactorItems(FactorRoles(i)).Length)
        Next
    End Sub

    ' The event's and the factor's fields are bound once, to these; showing another event or
    ' factor changes only what they hold. (Under Mono a removed binding still writes into its
    ' old object when its field is left.)
    Private ReadOnly m_StackingEventSource As New BindingSource
    Private ReadOnly m_FactorSource As New BindingSource

#Region "Expose"

    ''' <summary>
    ''' Shows the event: its five lists, name, description, delays, logic and options.
    ''' </summary>
    Public Sub Expose(ByRef source As StackingEvent)
        m_StackingEvent = source
        m_LastSelectedFactor = Nothing

        For Each role As StackingEventFactorFullRole In FactorRoles
            Return_SelectedListView(role).Items.Clear()
            _AddStackingEventFactors(role, m_StackingEvent.Get_FactorItems(role), False)
        Next

        m_StackingEventSource.DataSource = m_StackingEvent
        If u_StackingEventName.DataBindings.Count = 0 Then
            u_StackingEventName.DataBindings.Add("Text", m_StackingEventSource, "Name")
            u_StackingEventDescription.DataBindings.Add("Text", m_StackingEventSource, "Description")
            u_StackingEventActionsIfMetDelay.DataBindings.Add("Text", m_StackingEventSource, "IfMetDelay_Caption")
            u_StackingEventActionsIfNotMetDelay.DataBindings.Add("Text", m_StackingEventSource, "IfNotMetDelay_Caption")
            u_StackingEventQualifierLogic.DataBindings.Add("SelectedItem", m_StackingEventSource, "Logic_Caption")
        End If

        _ShowStackingEventOptions()
        _ShowFactorCounts()
        _ClearFactorDetails()
        _HideInternalPalette()
        _ChangePrimarySelector(StackingEventFactorFullRole.Qualifier)

        'Make sure this thing will show up, even when embedded in Pathfinder
        Me.Show()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' The ticks of the event's options menu and its last-modified time.
    ''' </summary>
    Private Sub _ShowStackingEventOptions()
        u_StackingEvent_Enabled_MenuItem.Checked = m_StackingEvent.Enabled
        u_StackingEvent_OnStartup_MenuItem.Checked = m_StackingEvent.RunOnStart
        u_StackingEvent_IfMet_MenuItem.Checked = m_StackingEvent.AbortDelayedMet
        u_StackingEvent_IfNotMet_MenuItem.Checked = m_StackingEvent.AbortDelayedNotMet
        u_StackingEvent_LastModified_MenuItem.Text = m_StackingEvent.LastModified.ToString("G")
    End Sub

    Public Sub Expose_FactorPaletteTypes(ByVal source As List(Of StackingEventFactorType))
        u_StackingEventFactorPalette.Expose_FactorTypes(source)
        u_QualifierPaletteListView.Expose_FactorTypes(source)
        u_ActionPaletteListView.Expose_FactorTypes(source)
    End Sub

    Public Sub Expose_FactorPaletteTraits(ByVal typeXmlName As String, ByVal traits As List(Of StackingEventFactorTrait))
        u_StackingEventFactorPalette.Expose_FactorTraits(typeXmlName, traits)
        u_QualifierPaletteListView.Expose_FactorTraits(typeXmlName, traits)
        u_ActionPaletteListView.Expose_FactorTraits(typeXmlName, traits)
    End Sub

    ''' <summary>
    ''' Adds one trait editor of the selected factor below the others; entering it shows its
    ''' description.
    ''' </summary>
    Public Sub Expose_FactorTraitEditor(ByVal editor As IStackingEventFactorTraitEditor)
        Dim editorControl As Control = DirectCast(editor, Control)
        editorControl.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        u_FactorTraitsLayoutPanel.RowCount += 1
        ' Each row takes its editor's height (an AutoSize row squashes a multi-line editor to a
        ' line). The row's own style is set, as the styles outlast the rows that a clear removes.
        If u_FactorTraitsLayoutPanel.RowStyles.Count < u_FactorTraitsLayoutPanel.RowCount Then u_FactorTraitsLayoutPanel.RowStyles.Add(New RowStyle)
        With u_FactorTraitsLayoutPanel.RowStyles(u_FactorTraitsLayoutPanel.RowCount - 1)
            .SizeType = SizeType.Absolute
            .Height = editorControl.Height + editorControl.Margin.Vertical
        End With
        u_FactorTraitsLayoutPanel.Controls.Add(editorControl, 0, u_FactorTraitsLayoutPanel.RowCount - 1)
        AddHandler editor._ExposeTraitDescription, AddressOf TraitEditor__ExposeTraitDescription
    End Sub

    Private Sub TraitEditor__ExposeTraitDescription(ByVal sender As Object, ByVal e As EventArgs)
        Dim editor As IStackingEventFactorTraitEditor = TryCast(sender, IStackingEventFactorTraitEditor)
        If editor IsNot Nothing Then
            u_FactorTraitDescription.Text = editor.TraitDescription
            u_FactorTraitDescription.Visible = True
        End If
    End Sub

#End Region

#Region "Factor lists"

    Public Function Return_SelectedListView(ByVal selector As StackingEventFactorFullRole) As ListView
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier : Return u_QualifiersListView
            Case StackingEventFactorFullRole.IfMetAction : Return u_ActionsIfMetListView
            Case StackingEventFactorFullRole.DelayedIfMetAction : Return u_DelayedActionsIfMetListView
            Case StackingEventFactorFullRole.IfNotMetAction : Return u_ActionsIfNotMetListView
            Case StackingEventFactorFullRole.DelayedIfNotMetAction : Return u_DelayedActionsIfNotMetListView
        End Select
        Return Nothing
    End Function

    Public Function Return_SelectedFactorFullRole(ByVal listView As ListView) As StackingEventFactorFullRole
        For Each role As StackingEventFactorFullRole In FactorRoles
            If Return_SelectedListView(role) Is listView Then Return role
        Next
        Return StackingEventFactorFullRole.None
    End Function

    ''' <summary>
    ''' The factors selected in the list of the role; an empty list when none is.
    ''' </summary>
    Public Function Return_SelectedStackingEventFactors(ByVal selector As StackingEventFactorFullRole) As List(Of IStackingEventFactor)
        Dim selected As New List(Of IStackingEventFactor)
        Dim listView As ListView = Return_SelectedListView(selector)
        If listView IsNot Nothing AndAlso m_StackingEvent IsNot Nothing Then
            For Each index As Integer In listView.SelectedIndices
                Dim factor As IStackingEventFactor = m_StackingEvent.Get_FactorItem(selector, index)
                If factor IsNot Nothing Then selected.Add(factor)
            Next
        End If
        Return selected
    End Function

    ''' <summary>
    ''' Clears the selection of the role's list; with showDetails the factor details follow.
    ''' </summary>
    Public Sub UnSelect_AllStackingEventFactors(ByVal selector As StackingEventFactorFullRole, ByVal showDetails As Boolean)
        Dim listView As ListView = Return_SelectedListView(selector)
        If listView Is Nothing Then Exit Sub
        For Each thisItem As ListViewItem In listView.Items
            thisItem.Selected = False
        Next
        If showDetails Then _SelectStackingEventFactors(listView, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Makes the role's list the one that the menus, links and palettes act on; its caption is
    ''' shown in bold.
    ''' </summary>
    Private Sub _ChangePrimarySelector(ByVal selector As StackingEventFactorFullRole)
        m_PrimarySelector = selector
        Dim labels As Label() = FactorListLabels()
        For i As Integer = 0 To FactorRoles.Length - 1
            labels(i).Font = New Font(labels(i).Font, If(FactorRoles(i) = selector, FontStyle.Bold, FontStyle.Regular))
        Next
    End Sub

    ''' <summary>
    ''' The twin of the group screen's _CheckSelection: the clicked list becomes the primary one,
    ''' and a single selected factor shows its name, description and type, and is edited in place
    ''' when it differs from the last one shown.
    ''' </summary>
    Private Sub _SelectStackingEventFactors(ByVal sender As Object, ByVal e As EventArgs)
        Dim listView As ListView = TryCast(sender, ListView)
        If listView Is Nothing OrElse m_StackingEvent Is Nothing Then Exit Sub
        Dim role As StackingEventFactorFullRole = Return_SelectedFactorFullRole(listView)
        If role = StackingEventFactorFullRole.None Then Exit Sub
        If m_PrimarySelector <> role Then _ChangePrimarySelector(role)

        Dim selected As List(Of IStackingEventFactor) = Return_SelectedStackingEventFactors(role)
        If selected.Count <> 1 Then
            _ClearFactorDetails()
            Exit Sub
        End If

        Dim factor As IStackingEventFactor = selected(0)
        If factor Is m_LastSelectedFactor Then Exit Sub
        _ClearFactorDetails()
        m_LastSelectedFactor = factor

        m_FactorSource.DataSource = factor
        If u_FactorName.DataBindings.Count = 0 Then
            u_FactorName.DataBindings.Add("Text", m_FactorSource, "Name")
            u_FactorDescription.DataBindings.Add("Text", m_FactorSource, "Description")
        End If
        m_FactorSource.ResetBindings(False)
        u_FactorName.Enabled = True
        u_FactorDescription.Enabled = True
        If u_FactorTypesImageList.Images.ContainsKey(factor.Type) Then u_FactorTypePictureBox.Image = u_FactorTypesImageList.Images(factor.Type)

        Dim indexes As New List(Of Integer)
        For Each index As Integer In listView.SelectedIndices
            indexes.Add(index)
        Next
        OnEditStackingEventFactorInPlace(New StackingEventFactorEditEventArgs(role, indexes.ToArray))
    End Sub

    ''' <summary>
    ''' Empties the factor details and the trait editors of the last factor shown.
    ''' </summary>
    Private Sub _ClearFactorDetails()
        m_LastSelectedFactor = Nothing
        u_FactorName.Text = ""
        u_FactorDescription.Text = ""
        u_FactorName.Enabled = False
        u_FactorDescription.Enabled = False
        u_FactorTypePictureBox.Image = Nothing
        u_FactorTraitsLayoutPanel.SuspendLayout()
        For Each editorControl As Control In u_FactorTraitsLayoutPanel.Controls.Cast(Of Control).ToArray
            If editorControl IsNot u_FactorTraitDescription Then
                u_FactorTraitsLayoutPanel.Controls.Remove(editorControl)
                editorControl.Dispose()
            End If
        Next
        u_FactorTraitsLayoutPanel.RowCount = 1
        u_FactorTraitDescription.Visible = False
        u_FactorTraitsLayoutPanel.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Edits the factor selected in the role's list again, even when it is the one shown.
    ''' </summary>
    Private Sub _EditSelectedStackingEventFactor(ByVal selector As StackingEventFactorFullRole)
        If m_InternalPaletteActive Then _HideInternalPalette()
        m_LastSelectedFactor = Nothing
        _SelectStackingEventFactors(Return_SelectedListView(selector), EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The keys that the group screen handles for events, here for the factors of one list.
    ''' </summary>
    Private Sub _ListView_KeyUp(ByVal selector As StackingEventFactorFullRole, ByVal e As System.Windows.Forms.KeyEventArgs)
        _SelectStackingEventFactors(Return_SelectedListView(selector), EventArgs.Empty)

        If e.KeyCode = Keys.Return Then
            _EditSelectedStackingEventFactor(selector)
        ElseIf e.KeyCode = Keys.Delete Then
            _RemoveSelectedStackingEventFactors(selector, True)
        ElseIf e.KeyCode = Keys.Escape Then
            UnSelect_AllStackingEventFactors(selector, True)
        ElseIf e.Control Then
            Select Case e.KeyCode
                Case Keys.C
                    _CopySelectedStackingEventFactors(selector)
                Case Keys.X
                    _CutSelectedStackingEventFactors(selector)
                Case Keys.V
                    _PasteStackingEventFactors(selector)
                Case Keys.A
                    For Each thisItem As ListViewItem In Return_SelectedListView(selector).Items
                        thisItem.Selected = True
                    Next
            End Select
            _SelectStackingEventFactors(Return_SelectedListView(selector), EventArgs.Empty)
        End If
    End Sub

    Private Sub _ListView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles u_QualifiersListView.MouseUp, _
                u_ActionsIfMetListView.MouseUp, _
                u_DelayedActionsIfMetListView.MouseUp, _
                u_ActionsIfNotMetListView.MouseUp, _
                u_DelayedActionsIfNotMetListView.MouseUp
        _SelectStackingEventFactors(sender, e)
    End Sub

    Private Sub _ChangeGlobalView(ByVal view As View)
        For Each role As StackingEventFactorFullRole In FactorRoles
            Return_SelectedListView(role).View = view
        Next
        u_IconViewMenuItem.Checked = (view = View.LargeIcon)
        u_DetailsViewMenuItem.Checked = (view = View.Details)
        u_ListViewMenuItem.Checked = (view = View.List)
        u_TileViewMenuItem.Checked = (view = View.Tile)
    End Sub

    ''' <summary>
    ''' The event's lists changed: the editor is told, and the rows show the factors' names and
    ''' descriptions again.
    ''' </summary>
    Private Sub m_StackingEvent_ListItemChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Handles m_StackingEvent.ListItemChanged
        For Each role As StackingEventFactorFullRole In FactorRoles
            Dim listView As ListView = Return_SelectedListView(role)
            Dim factors As IStackingEventFactor() = m_StackingEvent.Get_FactorItems(role)
            If factors.Length = listView.Items.Count Then
                For i As Integer = 0 To factors.Length - 1
                    If listView.Items(i).Text <> factors(i).Name Then listView.Items(i).Text = factors(i).Name
                Next
            End If
        Next
        _ShowFactorCounts()
        RaiseEvent _ChangesMadeToStackingEvent(Me, EventArgs.Empty)
    End Sub

    Private Sub u_EditMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_EditMenuItem.Click
        _EditSelectedStackingEventFactor(m_PrimarySelector)
    End Sub

#End Region

#Region "Palettes"

    ''' <summary>
    ''' Shows the palette of qualifiers or of actions inside the screen, for the role given, and
    ''' asks for its factor types.
    ''' </summary>
    Private Sub _ShowInternalPalette(ByVal selector As StackingEventFactorFullRole)
        _ChangePrimarySelector(selector)
        m_InternalPaletteActive = True
        m_InternalPaletteActive_Role = If(selector = StackingEventFactorFullRole.Qualifier, StackingEventFactorBaseRole.Qualifier, StackingEventFactorBaseRole.Action)
        u_QualifierPaletteListView.Visible = (m_InternalPaletteActive_Role = StackingEventFactorBaseRole.Qualifier)
        u_ActionPaletteListView.Visible = (m_InternalPaletteActive_Role = StackingEventFactorBaseRole.Action)
        u_DoubleClickToAddLabel.Visible = True
        RaiseEvent _FillFactorPalette(Me, EventArgs.Empty)
    End Sub

    Private Sub _HideInternalPalette()
        m_InternalPaletteActive = False
        u_QualifierPaletteListView.Visible = False
        u_ActionPaletteListView.Visible = False
        u_DoubleClickToAddLabel.Visible = False
    End Sub

    Public Sub Show_ExternalFactorPalette(ByVal sender As Object, ByVal e As EventArgs)
        If u_StackingEventFactorPalette.Owner Is Nothing AndAlso Me.ParentForm IsNot Nothing Then u_StackingEventFactorPalette.Owner = Me.ParentForm
        u_StackingEventFactorPalette.Show()
        u_PaletteExternalMenuItem.Checked = True
        RaiseEvent _FillFactorPalette(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Hides the external palette; True when it was shown.
    ''' </summary>
    Public Function Hide_ExternalFactorPalette(ByVal sender As Object, ByVal e As EventArgs) As Boolean
        Dim wasShown As Boolean = u_StackingEventFactorPalette.Visible
        u_StackingEventFactorPalette.Hide()
        u_PaletteExternalMenuItem.Checked = False
        Return wasShown
    End Function

    Private Sub u_StackingEventFactorPalette__ExternalFactorPaletteHidden(ByVal sender As Object, ByVal e As EventArgs) Handles u_StackingEventFactorPalette._ExternalFactorPaletteHidden
        u_PaletteExternalMenuItem.Checked = False
    End Sub

#End Region

End Class
