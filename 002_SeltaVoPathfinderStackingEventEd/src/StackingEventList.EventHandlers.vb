' Connects the editor's controls to the shared routines of this partial class. The five list views
' (qualifiers and four action lists) share drag, drop, key and focus handlers, and each handler
' turns its list into a StackingEventFactorFullRole. Menu items, link labels and buttons call the
' same routines with m_PrimarySelector, the role of the list that last got focus. Drag and drop
' carries factors as an XML string: the source list serializes its selection, DragEnter and
' DragOver parse that string as a stacking event to pick the effect, and a Move result makes the
' source delete its originals. QueryContinueDrag and DragOver share m_LastKeyState and
' m_RecheckDragDrop, so the effect is only recomputed after the key or mouse state changes, and
' OK, Apply, Cancel and property changes reach the host as events.
Imports System.ComponentModel

''' <summary>
''' This class represents the editor for a stacking event. Creating this class creates all of the fancy, slick UI. The calling UI simply instantiates the class, adds it to
''' the parent's collection of children, and sets the Dock property to Fill... the latter step, in Visual Studio, can be automatic.
''' </summary>
Partial Public Class StackingEventList
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised on the drag source again and again while DoDragDrop runs. Escape cancels the whole
    ''' drag. Any change in KeyState since DragEnter last recorded it sets m_RecheckDragDrop, so the
    ''' next DragOver works out the effect again. For example, pressing Shift mid-drag adds 4 to
    ''' KeyState, which flags a recheck so Move can be offered.
    ''' </summary>
    Private Sub _ListView_QueryContinueDrag(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs) _
        Handles u_QualifiersListView.QueryContinueDrag, _
                u_ActionsIfMetListView.QueryContinueDrag, _
                u_ActionsIfNotMetListView.QueryContinueDrag, _
                u_DelayedActionsIfMetListView.QueryContinueDrag, _
                u_DelayedActionsIfNotMetListView.QueryContinueDrag
        If e.EscapePressed Then e.Action = DragAction.Cancel
        If e.KeyState <> m_LastKeyState Then
            m_RecheckDragDrop = True
        End If
    End Sub

    ''' <summary>
    ''' DragOver fires on every pointer move over a list. Re-running the DragEnter evaluation only
    ''' when flagged avoids parsing the XML payload on each move, while still reacting when the user
    ''' presses or releases Shift or Ctrl.
    ''' </summary>
    Private Sub _ListView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles u_QualifiersListView.DragOver, _
                u_ActionsIfMetListView.DragOver, _
                u_ActionsIfNotMetListView.DragOver, _
                u_DelayedActionsIfMetListView.DragOver, _
                u_DelayedActionsIfNotMetListView.DragOver
        If m_RecheckDragDrop Then
            _ListView_DragEnter(DirectCast(sender, ListView), e)
        End If
    End Sub

    ''' <summary>
    ''' Starts a drag from one list view. The selected factors for that list's role are serialized
    ''' with ToCopy into a string, and DoDragDrop blocks until the drop finishes or is cancelled.
    ''' The effect the target reports then decides whether the originals stay or are removed.
    ''' </summary>
    Private Sub _ListView_DragItem(ByRef sender As ListView)
        With sender
            ' With nothing selected, no drag starts and DoDragDrop is never called.
            If .SelectedItems.Count < 1 Then Exit Sub

            ' The role comes from the list the drag started in and picks which serializer builds
            ' the payload below.
            Dim srcRole As StackingEventFactorFullRole = Return_SelectedFactorFullRole(sender)

            Dim SelectedFactors As List(Of IStackingEventFactor) = Return_SelectedStackingEventFactors(srcRole)

            If SelectedFactors Is Nothing Then Exit Sub

            Dim payload As String = ""
            ' For qualifiers, TryCast drops any selected factor that is not a
            ' StackingEventQualifier, so only real qualifiers reach ToCopy.
            If srcRole = StackingEventFactorFullRole.Qualifier Then
                Dim qualifiers As New List(Of StackingEventQualifier)
                For Each factor As IStackingEventFactor In SelectedFactors
                    Dim qual As StackingEventQualifier = TryCast(factor, StackingEventQualifier)
                    If qual IsNot Nothing Then qualifiers.Add(qual)
                Next
                payload = StackingEventQualifier.ToCopy(qualifiers.ToArray).ToString()
            ElseIf (srcRole = StackingEventFactorFullRole.IfMetAction OrElse _
                    srcRole = StackingEventFactorFullRole.DelayedIfMetAction OrElse _
                    srcRole = StackingEventFactorFullRole.IfNotMetAction OrElse _
                    srcRole = StackingEventFactorFullRole.DelayedIfNotMetAction) Then
                ' All four action roles share one serializer. The drop target, not this payload,
                ' decides which action list receives the factors.
                Dim actions As New List(Of StackingEventAction)
                For Each factor As IStackingEventFactor In SelectedFactors
                    Dim act As StackingEventAction = TryCast(factor, StackingEventAction)
                    If act IsNot Nothing Then actions.Add(act)
                Next
                payload = StackingEventAction.ToCopy(actions.ToArray).ToString()
            End If

            Dim result As DragDropEffects
            ' If DoDragDrop throws, result keeps the enum's default value, which is
            ' DragDropEffects.None (0), so the Move branch below is skipped and nothing is
            ' removed.
            Try
                result = .DoDragDrop(payload, DragDropEffects.Copy Or DragDropEffects.Move)
            Catch ex As Exception

            End Try
            ' Only a Move result deletes the originals; Copy or None leaves the source list
            ' unchanged. This drag-move removal passes False as the last argument, while the
            ' Remove menu item and button pass True.
            If result = DragDropEffects.Move Then
                _RemoveStackingEventFactors(srcRole, SelectedFactors.ToArray, False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets the drop effect for a list view. The data must be a string that starts with the root
    ''' tag of a stacking event's XML and parses through Ingest_FromXML. The qualifiers list then
    ''' needs at least one qualifier in the parsed event. The action lists accept any event holding
    ''' an action in any of the four action collections, so actions can move between action lists.
    ''' </summary>
    Private Sub _ListView_DragEnter(ByRef sender As ListView, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim sender_is_last_canvas As Boolean = e.Data.GetDataPresent(DataFormats.StringFormat)
        Dim sender_can_accept_payload As Boolean = False
        Dim sender_is_stacking_events_qualifiers_payload As Boolean = False
        If sender_is_last_canvas Then
            ' Builds the expected opening tag from the root element name that a new StackingEvent
            ' writes, so if that name were X the prefix would be "<X>". A root written with
            ' attributes would start "<X " instead and be rejected by the StartsWith test.
            Dim payload_se_xml As String = String.Concat("<", (New StackingEvent).ToXML.Name.ToString, ">")
            Dim data As String = e.Data.GetData(DataFormats.StringFormat).ToString
            sender_is_stacking_events_qualifiers_payload = data.StartsWith(payload_se_xml)
            ' Parsing arbitrary dragged text can throw; the empty Catch leaves
            ' sender_can_accept_payload False, so malformed or foreign strings end with Effect
            ' None.
            Try
                Dim XEle As XElement = XElement.Parse(data)
                Dim se As StackingEvent = StackingEvent.Ingest_FromXML(XEle)
                ' Targets are matched by control Name, so each of the five list views must keep a
                ' distinct Name for this Select Case to tell them apart.
                Select Case sender.Name
                    Case u_QualifiersListView.Name
                        sender_can_accept_payload = (se.Qualifiers.Count > 0)
                    Case u_ActionsIfMetListView.Name, u_ActionsIfNotMetListView.Name, u_DelayedActionsIfMetListView.Name, u_DelayedActionsIfNotMetListView.Name
                        sender_can_accept_payload = (se.ActionsIfMet.Count > 0 OrElse se.ActionsIfNotMet.Count > 0 OrElse se.DelayedActionsIfMet.Count > 0 OrElse se.DelayedActionsIfNotMet.Count > 0)
                End Select
            Catch
            End Try
        End If
        ' All three checks must hold: the data is a string, it starts with the stacking-event tag,
        ' and the parsed event has something this list can take.
        Dim sender_is_last_canvas_and_can_accept_payload As Boolean = (sender_is_last_canvas AndAlso sender_is_stacking_events_qualifiers_payload AndAlso sender_can_accept_payload)
        Dim sender_can_accept_copy As Boolean = ((e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy)
        Dim sender_can_accept_move As Boolean = ((e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move)
        ' These are the standard KeyState bits: 8 is Ctrl and 4 is Shift; 1, 2 and 16 are the
        ' mouse buttons and 32 is Alt.
        Dim ctrl_pressed As Boolean = ((e.KeyState And 8) = 8)
        Dim shft_pressed As Boolean = ((e.KeyState And 4) = 4)
        ' Precedence is Shift-for-Move first, then Copy. With both effects allowed, Ctrl+Shift
        ' gives Move because Shift is tested first. A plain drag and a Ctrl drag both give Copy.
        If Not sender_is_last_canvas_and_can_accept_payload Then
            e.Effect = DragDropEffects.None
        ElseIf sender_can_accept_move And shft_pressed Then
            e.Effect = DragDropEffects.Move
        ElseIf sender_can_accept_copy And ctrl_pressed Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.Copy
        End If

        ' Records the key state that QueryContinueDrag compares against. Clearing the flag stops
        ' DragOver from re-evaluating until the keys change again.
        m_LastKeyState = e.KeyState
        m_RecheckDragDrop = False

    End Sub

    ''' <summary>
    ''' Focus entering any list makes that list's role the primary selector, which every menu item,
    ''' link and button below acts on. _ChangePrimarySelector is only called when the role actually
    ''' changes.
    ''' </summary>
    Private Sub _ListView_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles u_QualifiersListView.Enter, _
                u_ActionsIfMetListView.Enter, _
                u_ActionsIfNotMetListView.Enter, _
                u_DelayedActionsIfMetListView.Enter, _
                u_DelayedActionsIfNotMetListView.Enter
        Dim sender_view As ListView = TryCast(sender, ListView)
        If sender_view IsNot Nothing Then
            Dim role As StackingEventFactorFullRole = Return_SelectedFactorFullRole(sender_view)
            If m_PrimarySelector <> role Then
                _ChangePrimarySelector(role)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Escape restores the text box from the name held by m_StackingEvent, dropping whatever was
    ''' typed since then.
    ''' </summary>
    Private Sub u_StackingEventName_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_StackingEventName.KeyUp
        If e.KeyCode = Keys.Escape Then
            u_StackingEventName.Text = m_StackingEvent.Name
        End If
    End Sub
    ''' <summary>
    ''' Same Escape revert as the name box, using the stored Description.
    ''' </summary>
    Private Sub u_StackingEventDescription_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_StackingEventDescription.KeyUp
        If e.KeyCode = Keys.Escape Then
            u_StackingEventDescription.Text = m_StackingEvent.Description
        End If
    End Sub

    ''' <summary>
    ''' The control neither saves nor closes itself. OK, Apply and Cancel only raise events, and the
    ''' host decides what to do with them.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_OkButton.Click
        RaiseEvent _SaveStackingEvent(Me, EventArgs.Empty)
    End Sub
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_ApplyButton.Click
        RaiseEvent _ApplyStackingEvent(Me, EventArgs.Empty)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_CancelButton.Click
        RaiseEvent _CloseStackingEventList(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The Add menu item opens the internal palette for whichever list last got focus, not for a
    ''' fixed role.
    ''' </summary>
    Private Sub u_AddMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_AddMenuItem.Click
        _ShowInternalPalette(m_PrimarySelector)
    End Sub

    Private Sub u_RemoveMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_RemoveMenuItem.Click
        ' Removal from the menu passes True, unlike the drag-move removal in _ListView_DragItem,
        ' which passes False.
        _RemoveSelectedStackingEventFactors(m_PrimarySelector, True)
    End Sub

    Private Sub u_CutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_CutMenuItem.Click
        _CutSelectedStackingEventFactors(m_PrimarySelector)
    End Sub

    Private Sub u_CopyMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_CopyMenuItem.Click
        _CopySelectedStackingEventFactors(m_PrimarySelector)
    End Sub

    Private Sub u_PasteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_PasteMenuItem.Click
        _PasteStackingEventFactors(m_PrimarySelector)
    End Sub

#Region "Qualifiers"
    Private Sub u_QualifiersListView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_QualifiersListView.DragEnter
        _ListView_DragEnter(DirectCast(sender, ListView), e)
    End Sub
    Private Sub u_QualifiersListView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles u_QualifiersListView.ItemDrag
        _ListView_DragItem(u_QualifiersListView)
    End Sub
    ''' <summary>
    ''' Routes a factor from the external palette. A qualifier always goes to its own role. An
    ''' action goes to the focused action list when one is focused, and otherwise to its own role.
    ''' Example: an IfMetAction factor with DelayedIfNotMetAction focused goes to
    ''' DelayedIfNotMetAction; with Qualifier focused it goes to IfMetAction.
    ''' </summary>
    Private Sub StackingEventFactorPalette__AddFactor(ByVal sender As Object, ByVal e As IStackingEventFactor) Handles u_StackingEventFactorPalette._AddFactor
        If e.FullRole <> StackingEventFactorFullRole.Qualifier AndAlso _
            m_PrimarySelector <> StackingEventFactorFullRole.Qualifier AndAlso _
            m_PrimarySelector <> e.FullRole Then
            _AddStackingEventFactorFromExternalPalette(m_PrimarySelector, e)
        Else
            _AddStackingEventFactorFromExternalPalette(e.FullRole, e)
        End If
    End Sub
#End Region

#Region "IFMET ACTIONS"
    ''' <summary>
    ''' Each ItemDrag handler passes its own list view, so the drag role comes from that list rather
    ''' than from the event's sender.
    ''' </summary>
    Private Sub u_ActionsIfMetListView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles u_ActionsIfMetListView.ItemDrag
        _ListView_DragItem(u_ActionsIfMetListView)
    End Sub
#End Region

#Region "IFNOT ACTIONS"
    Private Sub u_ActionsIfNotMetListView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles u_ActionsIfNotMetListView.ItemDrag
        _ListView_DragItem(u_ActionsIfNotMetListView)
    End Sub
#End Region

    Private Sub u_DelayedActionsIfMetListView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles u_DelayedActionsIfMetListView.ItemDrag
        _ListView_DragItem(u_DelayedActionsIfMetListView)
    End Sub

    Private Sub u_DelayedActionsIfNotMetListView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles u_DelayedActionsIfNotMetListView.ItemDrag
        _ListView_DragItem(u_DelayedActionsIfNotMetListView)
    End Sub

    ''' <summary>
    ''' Each action list's DragEnter runs the same evaluation; DragOver repeats it later only when
    ''' the key state changes.
    ''' </summary>
    Private Sub u_ActionsIfMetListView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_ActionsIfMetListView.DragEnter
        _ListView_DragEnter(DirectCast(sender, ListView), e)
    End Sub

    Private Sub u_ActionsIfNotMetListView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_ActionsIfNotMetListView.DragEnter
        _ListView_DragEnter(DirectCast(sender, ListView), e)
    End Sub

    Private Sub u_DelayedActionsIfMetListView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_DelayedActionsIfMetListView.DragEnter
        _ListView_DragEnter(DirectCast(sender, ListView), e)
    End Sub

    Private Sub u_DelayedActionsIfNotMetListView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_DelayedActionsIfNotMetListView.DragEnter
        _ListView_DragEnter(DirectCast(sender, ListView), e)
    End Sub

    ''' <summary>
    ''' Each DragDrop handler gives _DropStackingEventFactors a fixed role for its list along with
    ''' the drag data.
    ''' </summary>
    Private Sub u_QualifiersListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_QualifiersListView.DragDrop
        _DropStackingEventFactors(StackingEventFactorFullRole.Qualifier, e)
    End Sub

    Private Sub u_ActionsIfMetListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_ActionsIfMetListView.DragDrop
        _DropStackingEventFactors(StackingEventFactorFullRole.IfMetAction, e)
    End Sub
    Private Sub u_ActionsIfNotMetListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_ActionsIfNotMetListView.DragDrop
        _DropStackingEventFactors(StackingEventFactorFullRole.IfNotMetAction, e)
    End Sub

    Private Sub u_DelayedActionsIfMetListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_DelayedActionsIfMetListView.DragDrop
        _DropStackingEventFactors(StackingEventFactorFullRole.DelayedIfMetAction, e)
    End Sub

    Private Sub u_DelayedActionsIfNotMetListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_DelayedActionsIfNotMetListView.DragDrop
        _DropStackingEventFactors(StackingEventFactorFullRole.DelayedIfNotMetAction, e)
    End Sub

    ''' <summary>
    ''' Each KeyUp handler passes its own list's role, so _ListView_KeyUp never has to inspect the
    ''' sender.
    ''' </summary>
    Private Sub u_QualifiersListView_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_QualifiersListView.KeyUp
        _ListView_KeyUp(StackingEventFactorFullRole.Qualifier, e)
    End Sub

    Private Sub u_ActionsIfMetListView_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_ActionsIfMetListView.KeyUp
        _ListView_KeyUp(StackingEventFactorFullRole.IfMetAction, e)
    End Sub

    Private Sub u_DelayedActionsIfNotMetListView_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_DelayedActionsIfNotMetListView.KeyUp
        _ListView_KeyUp(StackingEventFactorFullRole.DelayedIfNotMetAction, e)
    End Sub

    Private Sub u_ActionsIfNotMetListView_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_ActionsIfNotMetListView.KeyUp
        _ListView_KeyUp(StackingEventFactorFullRole.IfNotMetAction, e)
    End Sub

    Private Sub u_DelayedActionsIfMetListView_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_DelayedActionsIfMetListView.KeyUp
        _ListView_KeyUp(StackingEventFactorFullRole.DelayedIfMetAction, e)
    End Sub

    ''' <summary>
    ''' Any property change on the stacking event is passed on as _ChangesMadeToStackingEvent, so
    ''' the host can mark the rule as unsaved, and the options menu shows the new values.
    ''' </summary>
    Private Sub m_StackingEvent_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles m_StackingEvent.PropertyChanged
        ' The host hears about the change first; the options menu is then rebuilt so its items
        ' show the event's current values.
        RaiseEvent _ChangesMadeToStackingEvent(Me, EventArgs.Empty)
        _ShowStackingEventOptions()
    End Sub

    Private Sub u_AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_AddButton.Click
        ' Opens the add-factor menu at a 3,3 pixel offset inside the button's client area.
        u_AddFactorMenu.Show(u_AddButton, 3, 3)
    End Sub

    ''' <summary>
    ''' Opens the delay dialog modally over the parent form. On OK, the chosen TimeValue goes into
    ''' the text box, and WriteValue pushes it through the "Text" binding to the data source right
    ''' away instead of waiting for validation. A "Text" binding must exist on this box, or
    ''' DataBindings("Text") returns Nothing.
    ''' </summary>
    Private Sub u_DelayIfMetEllipsisButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_DelayIfMetEllipsisButton.Click
        Using dialog As New DDelayTime
            Dim result As DialogResult = dialog.ShowDialog(ParentForm)
            If result = Windows.Forms.DialogResult.OK Then
                u_StackingEventActionsIfMetDelay.Text = dialog.TimeValue
                u_StackingEventActionsIfMetDelay.DataBindings("Text").WriteValue()
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Same flow as the if-met delay, writing into the not-met delay box and its "Text" binding.
    ''' </summary>
    Private Sub u_DelayIfNotMetEllipsisButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_DelayIfNotMetEllipsisButton.Click
        Using dialog As New DDelayTime
            Dim result As DialogResult = dialog.ShowDialog(ParentForm)
            If result = Windows.Forms.DialogResult.OK Then
                u_StackingEventActionsIfNotMetDelay.Text = dialog.TimeValue
                u_StackingEventActionsIfNotMetDelay.DataBindings("Text").WriteValue()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Selecting the first item lets keyboard navigation start inside the menu that just opened.
    ''' </summary>
    Private Sub u_PaletteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_PaletteButton.Click
        u_PaletteMenu.Show(u_PaletteButton, 3, 3)
        u_PaletteMenu.Items.Item(0).Select()
    End Sub

    ''' <summary>
    ''' Toggles the external palette. When it is hidden, the internal palette is closed first and
    ''' then the external one is shown; when visible, it is only hidden, so this path never leaves
    ''' both palettes open.
    ''' </summary>
    Private Sub u_ExternalMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_PaletteExternalMenuItem.Click
        If u_StackingEventFactorPalette.Visible = False Then
            _HideInternalPalette()
            Show_ExternalFactorPalette(sender, e)
        Else
            u_StackingEventFactorPalette.Hide()
        End If
    End Sub

    Private Sub u_EditButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_EditButton.Click
        ' Edits the selected factor; starting an edit closes the internal palette if it is open.
        _EditSelectedStackingEventFactor(m_PrimarySelector)
    End Sub

    Private Sub u_RemoveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_RemoveButton.Click
        _RemoveSelectedStackingEventFactors(m_PrimarySelector, True)
    End Sub

    ''' <summary>
    ''' Each Add menu item opens the internal palette for a fixed role, whichever list currently has
    ''' focus.
    ''' </summary>
    Private Sub u_AddQualifierMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_AddQualifierMenuItem.Click
        _ShowInternalPalette(StackingEventFactorFullRole.Qualifier)
    End Sub

    Private Sub u_AddDelayedActionIfMetMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_AddDelayedActionIfMetMenuItem.Click
        _ShowInternalPalette(StackingEventFactorFullRole.DelayedIfMetAction)
    End Sub

    Private Sub u_AddDelayedActionIfNotMetMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_AddDelayedActionIfNotMetMenuItem.Click
        _ShowInternalPalette(StackingEventFactorFullRole.DelayedIfNotMetAction)
    End Sub

    Private Sub u_AddActionIfMetMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_AddActionIfMetMenuItem.Click
        _ShowInternalPalette(StackingEventFactorFullRole.IfMetAction)
    End Sub

    Private Sub u_AddActionIfNotMetMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_AddActionIfNotMetMenuItem.Click
        _ShowInternalPalette(StackingEventFactorFullRole.IfNotMetAction)
    End Sub

    ''' <summary>
    ''' The view menu items differ only in the View mode they pass to _ChangeGlobalView.
    ''' </summary>
    Private Sub u_IconViewMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_IconViewMenuItem.Click
        _ChangeGlobalView(View.LargeIcon)
    End Sub

    Private Sub u_DetailsViewMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_DetailsViewMenuItem.Click
        _ChangeGlobalView(View.Details)
    End Sub

    Private Sub u_ListViewMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_ListViewMenuItem.Click
        _ChangeGlobalView(View.List)
    End Sub

    Private Sub u_TileViewMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles u_TileViewMenuItem.Click
        _ChangeGlobalView(View.Tile)
    End Sub

    ''' <summary>
    ''' The link labels and the matching menu items share the same routines, all acting on the
    ''' focused list's role.
    ''' </summary>
    Private Sub u_StackingEventMoveUpLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventMoveUpLink.LinkClicked
        _MoveUpSelectedStackingEventFactors(m_PrimarySelector)
    End Sub

    Private Sub u_StackingEventMoveDownLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventMoveDownLink.LinkClicked
        _MoveDownSelectedStackingEventFactors(m_PrimarySelector)
    End Sub

    Private Sub u_StackingEventCutLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventCutLink.LinkClicked
        _CutSelectedStackingEventFactors(m_PrimarySelector)
    End Sub

    Private Sub u_StackingEventCopyLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventCopyLink.LinkClicked
        _CopySelectedStackingEventFactors(m_PrimarySelector)
    End Sub

    Private Sub u_StackingEventPasteLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventPasteLink.LinkClicked
        _PasteStackingEventFactors(m_PrimarySelector)
    End Sub

    ''' <summary>
    ''' Closes the external palette, then toggles the qualifier palette. It opens when no internal
    ''' palette is active or the action palette is showing, and closes when the qualifier palette is
    ''' already open. Example: with the action palette open, one click switches straight to
    ''' qualifiers.
    ''' </summary>
    Private Sub u_PaletteQualifiersMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_PaletteQualifiersMenuItem.Click
        If u_StackingEventFactorPalette.Visible Then Hide_ExternalFactorPalette(sender, e)
        If m_InternalPaletteActive = False OrElse m_InternalPaletteActive_Role = StackingEventFactorBaseRole.Action Then
            _ShowInternalPalette(StackingEventFactorFullRole.Qualifier)
        ElseIf m_InternalPaletteActive AndAlso m_InternalPaletteActive_Role = StackingEventFactorBaseRole.Qualifier Then
            _HideInternalPalette()
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the qualifier toggle. The action palette opens with IfMetAction as its starting
    ''' role, whichever action list has focus.
    ''' </summary>
    Private Sub u_PaletteActionsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_PaletteActionsMenuItem.Click
        If u_StackingEventFactorPalette.Visible Then Hide_ExternalFactorPalette(sender, e)
        If m_InternalPaletteActive = False OrElse m_InternalPaletteActive_Role = StackingEventFactorBaseRole.Qualifier Then
            _ShowInternalPalette(StackingEventFactorFullRole.IfMetAction)
        ElseIf m_InternalPaletteActive AndAlso m_InternalPaletteActive_Role = StackingEventFactorBaseRole.Action Then
            _HideInternalPalette()
        End If
    End Sub

    ''' <summary>
    ''' Both internal palettes feed one routine, which gets only the factor, so the role comes from
    ''' the factor itself.
    ''' </summary>
    Private Sub u_QualifierPaletteListView__AddFactor(ByVal sender As Object, ByVal e As IStackingEventFactor) Handles u_QualifierPaletteListView._AddFactor
        _AddStackingEventFactorFromInternalPalette(e)
    End Sub

    Private Sub u_ActionPaletteListView__AddFactor(ByVal sender As Object, ByVal e As IStackingEventFactor) Handles u_ActionPaletteListView._AddFactor
        _AddStackingEventFactorFromInternalPalette(e)
    End Sub

    ''' <summary>
    ''' Double-clicking in any of the five lists closes the internal palette if it is open.
    ''' </summary>
    Private Sub u_QualifiersListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_QualifiersListView.DoubleClick
        If m_InternalPaletteActive Then _HideInternalPalette()
    End Sub

    Private Sub u_ActionsIfMetListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_ActionsIfMetListView.DoubleClick
        If m_InternalPaletteActive Then _HideInternalPalette()
    End Sub

    Private Sub u_DelayedActionsIfMetListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_DelayedActionsIfMetListView.DoubleClick
        If m_InternalPaletteActive Then _HideInternalPalette()
    End Sub

    Private Sub u_ActionsIfNotMetListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_ActionsIfNotMetListView.DoubleClick
        If m_InternalPaletteActive Then _HideInternalPalette()
    End Sub

    Private Sub u_DelayedActionsIfNotMetListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_DelayedActionsIfNotMetListView.DoubleClick
        If m_InternalPaletteActive Then _HideInternalPalette()
    End Sub

    Private Sub u_MoveUpMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_MoveUpMenuItem.Click
        _MoveUpSelectedStackingEventFactors(m_PrimarySelector)
    End Sub

    Private Sub u_MoveDownMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_MoveDownMenuItem.Click
        _MoveDownSelectedStackingEventFactors(m_PrimarySelector)
    End Sub

    Private Sub u_StackingEvent_DetailsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_StackingEvent_DetailsButton.Click
        u_StackingEvent_ContextMenu.Show(u_StackingEvent_DetailsButton, 3, 3)
    End Sub

    ''' <summary>
    ''' Each options toggle only flips one boolean on m_StackingEvent. If that setter raises
    ''' PropertyChanged, m_StackingEvent_PropertyChanged then notifies the host and redraws the
    ''' options menu.
    ''' </summary>
    Private Sub u_StackingEvent_Enabled_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_StackingEvent_Enabled_MenuItem.Click
        m_StackingEvent.Enabled = Not m_StackingEvent.Enabled
    End Sub
    Private Sub u_StackingEvent_OnStartup_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_StackingEvent_OnStartup_MenuItem.Click
        m_StackingEvent.RunOnStart = Not m_StackingEvent.RunOnStart
    End Sub
    Private Sub u_StackingEvent_IfMet_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_StackingEvent_IfMet_MenuItem.Click
        m_StackingEvent.AbortDelayedMet = Not m_StackingEvent.AbortDelayedMet
    End Sub

    Private Sub u_StackingEvent_IfNotMet_MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_StackingEvent_IfNotMet_MenuItem.Click
        m_StackingEvent.AbortDelayedNotMet = Not m_StackingEvent.AbortDelayedNotMet
    End Sub

End Class
