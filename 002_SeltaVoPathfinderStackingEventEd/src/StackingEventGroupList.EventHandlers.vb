' Keeps a StackingEventGroup and this control in step: Expose loads a group, fills the list view
' with one row per stacking event and builds the data bindings for the details panels. The group's
' ListItemChanged and PropertyChanged events then update rows, the count label and the group menu
' items. User actions (keys, buttons, links, menu items, drag and drop) change the StackingEvents
' collection and rely on those events to redraw rows, while edit, add, save and close requests are
' raised as events for the host. Row index and collection index are kept equal throughout, and
' Expose has to run first because every other member dereferences m_StackingEventGroup.
#Region "Imports"

Imports System.Xml.Linq
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Threading.Thread
Imports SeltaVo.Pathfinder.StackingEventEditor.My.Resources
Imports SeltaVo.Pathfinder.SharedClasses.GeneralUtilities

#End Region

Partial Public Class StackingEventGroupList
    Inherits System.Windows.Forms.UserControl

#Region "Event Handlers"

#Region "StackingEventGroup Events"


    ''' <summary>
    ''' Mirrors one change in the StackingEvents collection onto the matching list row, using
    ''' e.NewIndex as both the collection position and the row position.
    ''' </summary>
    Private Sub _StackingEventPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles m_StackingEventGroup.ListItemChanged

        Dim index As Integer = e.NewIndex

        Dim doSelection As Boolean
        Dim doResize As Boolean

        If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Then

            'A new StackingEvent was added to the StackingEventGroup
            ' the position of the new StackingEvent is given by index
            _AddStackingEventToList(index, True)

            ' Only additions move focus to the list, so a newly inserted row that
            ' _AddStackingEventToList selected is shown as the active selection.
            doResize = True
            doSelection = True

        ElseIf e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then

            'An existing StackingEvent has changed somehow.
            'the position of the affected StackingEvent will be given by index
            If index >= 0 AndAlso index < u_StackingEventsList.Items.Count AndAlso index < m_StackingEventGroup.StackingEvents.Count Then

                ' The bounds check above tests both the row count and the collection count, so an
                ' ItemChanged for a row that doesn't exist is ignored. Only a changed name sets
                ' doResize; a changed description or color alone leaves the columns as they are.
                If u_StackingEventsList.Items(index).Text <> m_StackingEventGroup.StackingEvents(index).Name Then
                    u_StackingEventsList.Items(index).Text = m_StackingEventGroup.StackingEvents(index).Name
                    doResize = True
                End If

                If u_StackingEventsList.Items(index).SubItems(1).Text <> m_StackingEventGroup.StackingEvents(index).Description Then
                    u_StackingEventsList.Items(index).SubItems(1).Text = m_StackingEventGroup.StackingEvents(index).Description
                End If

                ' Colors follow _AddStackingEventToList: LoopInhibited takes precedence over Enabled,
                ' so a rebuild colors the same event the same way.
                If u_StackingEventsList.Items(index).BackColor <> If(m_StackingEventGroup.StackingEvents(index).LoopInhibited, Color.Red, If(m_StackingEventGroup.StackingEvents(index).Enabled, u_StackingEventsList.BackColor, Color.PaleVioletRed)) Then
                    u_StackingEventsList.Items(index).BackColor = If(m_StackingEventGroup.StackingEvents(index).LoopInhibited, Color.Red, If(m_StackingEventGroup.StackingEvents(index).Enabled, u_StackingEventsList.BackColor, Color.PaleVioletRed))
                End If


            End If

        ElseIf e.ListChangedType = System.ComponentModel.ListChangedType.ItemDeleted Then

            'an existing StackingEvent has been deleted.
            'remove the matching item from the list
            u_StackingEventsList.Items.RemoveAt(index)

            ' RemoveAt takes the collection index unchanged, which works only while rows and
            ' events stay in the same order.
            doResize = True

        End If

        ' doSelection is only set together with doResize, so the focus step is nested inside the
        ' resize step.
        If doResize Then
            u_StackingEventsList.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

            If doSelection Then
                u_StackingEventsList.Select()
            End If
        End If

        ' Raised for every ListChangedType, including types that none of the branches above
        ' handle, such as a reset or a move.
        RaiseEvent _ChangesMadeToStackingEventGroup(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Refreshes the group-level display for three property names; any other name, such as the
    ''' "Name" that Expose sends, falls through and changes nothing. Unlike
    ''' m_StackingEventGroup_PropertyChanged below, it raises no change event, so Expose can call it
    ''' directly without marking the group as edited.
    ''' </summary>
    Private Sub _StackingEventGroupPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles m_StackingEventGroup.PropertyChanged

        If e.PropertyName = "StackingEvents_Count" Then

            ' With three events the label reads "Stacking Events (3):".
            u_StackingEventsLabel.Text = String.Format("Stacking Events ({0}):", m_StackingEventGroup.StackingEvents.Count)

        ElseIf e.PropertyName = "Enabled" Then

            u_StackingEventGroup_Enabled_MenuItem.Checked = m_StackingEventGroup.Enabled

        ElseIf e.PropertyName = "LastModified" Then

            u_StackingEventGroup_LastModified_MenuItem.Text = m_StackingEventGroup.LastModified.ToString("G")

        End If

    End Sub

#End Region


#End Region


#Region "General StackingEventGroup Methods"

    ''' <summary>
    ''' Discards every row and re-creates them in collection order. Since selectAfter keeps its
    ''' default of False, the rebuild leaves nothing selected.
    ''' </summary>
    Private Sub _RebuildStackingEventsList()

        u_StackingEventsList.Items.Clear()

        For i As Integer = 0 To m_StackingEventGroup.StackingEvents.Count - 1

            _AddStackingEventToList(i)

        Next

    End Sub

    ''' <summary>
    ''' Inserts one row for the event at index and colors it by state. An index outside the
    ''' collection is silently ignored.
    ''' </summary>
    Private Sub _AddStackingEventToList(ByVal index As Integer, Optional ByVal selectAfter As Boolean = False)

        If index < m_StackingEventGroup.StackingEvents.Count AndAlso index >= 0 Then

            Dim stackingEvent As StackingEvent = m_StackingEventGroup.StackingEvents(index)
            ' Insert rather than Add, so a new event in the middle of the collection lands at the
            ' same row position.
            Dim newItem = u_StackingEventsList.Items.Insert(index, stackingEvent.Name)

            ' SubItems(0) is the row's own text, so the description added here becomes
            ' SubItems(1), the one the ItemChanged branch compares against.
            newItem.SubItems.Add(stackingEvent.Description)

            If stackingEvent.LoopInhibited Then
                newItem.BackColor = Color.Red
            ElseIf Not stackingEvent.Enabled Then
                newItem.BackColor = Color.PaleVioletRed
            Else
                newItem.BackColor = u_StackingEventsList.BackColor
            End If

            ' Set explicitly to False too, so a rebuilt row never keeps a stale selection.
            newItem.Selected = selectAfter

        End If

    End Sub

    ''' <summary>
    ''' Switches the details panel between two sets of bindings in m_BindingsArray: column 0 is the
    ''' single-selection set that Expose builds, and column 1 is used when multiMode is True.
    ''' </summary>
    Private Sub _AdjustBindings(ByVal multiMode As Boolean)

        ' Convert.ToInt32 gives 0 for False and 1 for True, so for False the loop below sets
        ' column 1 to Never and column 0 to OnValidation.
        Dim intMultiMode As Integer = Convert.ToInt32(multiMode)
        ' Clearing first is required because a control can hold only one binding per property, so
        ' adding the new set on top of the old one would fail.
        For Each thisControl As Control In u_StackingEventDetailsLayoutPanel.Controls
            thisControl.DataBindings.Clear()
        Next

        ' Three-state check boxes are needed only when several events are selected and a value can
        ' be mixed.
        u_StackingEventEnabled.ThreeState = multiMode
        u_StackingEventEvalQualifiers.ThreeState = multiMode
        u_StackingEventAbortIfMet.ThreeState = multiMode
        u_StackingEventAbortIfNotMet.ThreeState = multiMode

        ' Under Mono a cleared binding still writes into its object when the field is left, so
        ' the set not in use is kept from writing.
        For i As Integer = 0 To 13
            m_BindingsArray(i, 1 - intMultiMode).DataSourceUpdateMode = DataSourceUpdateMode.Never
            m_BindingsArray(i, intMultiMode).DataSourceUpdateMode = DataSourceUpdateMode.OnValidation
        Next
        ' Rows 0 to 13 of m_BindingsArray line up one-to-one with the fourteen controls bound
        ' below; changing that order binds a control to the wrong property.
        u_StackingEventName.DataBindings.Add(m_BindingsArray(0, intMultiMode))
        u_StackingEventDescription.DataBindings.Add(m_BindingsArray(1, intMultiMode))
        u_StackingEventEnabled.DataBindings.Add(m_BindingsArray(2, intMultiMode))
        u_StackingEventLastModified.DataBindings.Add(m_BindingsArray(3, intMultiMode))
        u_StackingEventQualifiers.DataBindings.Add(m_BindingsArray(4, intMultiMode))
        u_StackingEventEvalQualifiers.DataBindings.Add(m_BindingsArray(5, intMultiMode))
        u_StackingEventActionsIfMet.DataBindings.Add(m_BindingsArray(6, intMultiMode))
        u_StackingEventActionsIfMetDelay.DataBindings.Add(m_BindingsArray(7, intMultiMode))
        u_StackingEventDelayedActionsIfMet.DataBindings.Add(m_BindingsArray(8, intMultiMode))
        u_StackingEventAbortIfMet.DataBindings.Add(m_BindingsArray(9, intMultiMode))
        u_StackingEventActionsIfNotMet.DataBindings.Add(m_BindingsArray(10, intMultiMode))
        u_StackingEventActionsIfNotMetDelay.DataBindings.Add(m_BindingsArray(11, intMultiMode))
        u_StackingEventDelayedActionsIfNotMet.DataBindings.Add(m_BindingsArray(12, intMultiMode))
        u_StackingEventAbortIfNotMet.DataBindings.Add(m_BindingsArray(13, intMultiMode))

    End Sub

    ''' <summary>
    ''' Loads a group into the control. It rebinds the group fields, refreshes the group display,
    ''' rebuilds the rows, builds the single-selection bindings and selects the first event if there
    ''' is one.
    ''' </summary>
    Public Sub Expose(ByRef source As StackingEventGroup)

        ' Because the handlers use Handles on this field, assigning it moves the event
        ' subscriptions to the new group.
        m_StackingEventGroup = source

        ' Cleared before adding, so calling Expose again for another group doesn't stack a second
        ' "Text" binding on these controls.
        For Each thisControl As Control In u_StackingEventGroupDetailsLayoutPanel.Controls
            thisControl.DataBindings.Clear()
        Next

        u_StackingEventGroupName.DataBindings.Add("Text", m_StackingEventGroup, "Name")
        u_StackingEventGroupDescription.DataBindings.Add("Text", m_StackingEventGroup, "Description")

        ' Direct calls fill the label, the Enabled checkmark and the last-modified text as if the
        ' group had just reported those changes.
        _StackingEventGroupPropertyChanged(Me, New PropertyChangedEventArgs("Name"))
        _StackingEventGroupPropertyChanged(Me, New PropertyChangedEventArgs("StackingEvents_Count"))
        _StackingEventGroupPropertyChanged(Me, New PropertyChangedEventArgs("Enabled"))
        _StackingEventGroupPropertyChanged(Me, New PropertyChangedEventArgs("LastModified"))

        _RebuildStackingEventsList()

        ' The currency manager for the StackingEvents list decides which event the bindings built
        ' below show; Position 0 starts on the first event.
        m_CurrencyManager = Me.BindingContext(m_StackingEventGroup.StackingEvents)
        m_CurrencyManager.Position = 0

        ' Each binding's source is the whole list, so it follows the currency manager's current
        ' item rather than one fixed event.
        m_BindingsArray(0, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "Name")
        m_BindingsArray(1, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "Description")
        m_BindingsArray(2, 0) = New Binding("Checked", m_StackingEventGroup.StackingEvents, "Enabled")
        m_BindingsArray(3, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "LastModified")
        m_BindingsArray(4, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "Qualifiers_Count")
        m_BindingsArray(5, 0) = New Binding("Checked", m_StackingEventGroup.StackingEvents, "RunOnStart")
        m_BindingsArray(6, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "ActionsIfMet_Count")
        m_BindingsArray(7, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "IfMetDelay_Caption")
        m_BindingsArray(8, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "DelayedActionsIfMet_Count")
        m_BindingsArray(9, 0) = New Binding("Checked", m_StackingEventGroup.StackingEvents, "AbortDelayedMet")
        m_BindingsArray(10, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "ActionsIfNotMet_Count")
        m_BindingsArray(11, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "IfNotMetDelay_Caption")
        m_BindingsArray(12, 0) = New Binding("Text", m_StackingEventGroup.StackingEvents, "DelayedActionsIfNotMet_Count")
        m_BindingsArray(13, 0) = New Binding("Checked", m_StackingEventGroup.StackingEvents, "AbortDelayedNotMet")

        u_StackingEventsList.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

        'Make sure this thing will show up, even when embedded in Pathfinder
        Me.Show()
        Me.BringToFront()

        If u_StackingEventsList.Items.Count > 0 Then

            ' The bindings are attached only after they have been created above and only when
            ' there is an event to show; with an empty list the details controls stay unbound.
            _AdjustBindings(multiMode:=False)

            u_StackingEventsList.Items(0).Selected = True
            u_StackingEventsList.Select()

        Else
            ' Blanks the details fields that would otherwise still show values left from a
            ' previously exposed group.
            u_StackingEventLastModified.Text = ""
            u_StackingEventQualifiers.Text = ""
            u_StackingEventActionsIfMet.Text = ""
            u_StackingEventActionsIfNotMet.Text = ""
            u_StackingEventDelayedActionsIfMet.Text = ""
            u_StackingEventDelayedActionsIfNotMet.Text = ""
            _CheckSelection()

        End If

    End Sub

#End Region

#Region "Contained StackingEvents Methods"

    ''' <summary>
    ''' Selects the row of the given event and deselects every other row, by matching the row index
    ''' to the event's position in the collection. An event that isn't in the group changes nothing.
    ''' </summary>
    Public Sub Select_StackingEvent(ByRef source As StackingEvent)

        Dim index As Integer

        If m_StackingEventGroup.StackingEvents.Contains(source) Then
            index = m_StackingEventGroup.StackingEvents.IndexOf(source)
            For Each lstItem As ListViewItem In u_StackingEventsList.Items
                If lstItem.Index = index Then
                    lstItem.Selected = True
                Else
                    lstItem.Selected = False
                End If
            Next

            _CheckSelection()

        End If

    End Sub

    ''' <summary>
    ''' Same as the overload above but looks the event up by name; with duplicate names only the
    ''' first match is selected, and no match leaves the selection unchanged.
    ''' </summary>
    Public Sub Select_StackingEvent(ByVal name As String)

        Dim stackingEvent As StackingEvent = m_StackingEventGroup.StackingEvents.FirstOrDefault(Function(o) o.Name = name)
        Dim index As Integer

        If stackingEvent IsNot Nothing Then

            index = m_StackingEventGroup.StackingEvents.IndexOf(stackingEvent)
            For Each lstItem As ListViewItem In u_StackingEventsList.Items
                If lstItem.Index = index Then
                    lstItem.Selected = True
                Else
                    lstItem.Selected = False
                End If
            Next

            _CheckSelection()

        End If

    End Sub

    ''' <summary>
    ''' Scrolls the list so the event's row is visible, again relying on row index equal to
    ''' collection index.
    ''' </summary>
    Public Sub Ensure_StackingEventVisible(ByRef source As StackingEvent)

        Dim index As Integer

        If m_StackingEventGroup.StackingEvents.Contains(source) Then
            index = m_StackingEventGroup.StackingEvents.IndexOf(source)
            u_StackingEventsList.EnsureVisible(index)

        End If

    End Sub

    ''' <summary>
    ''' Only clears the row flags; unlike the Select_ methods it doesn't call _CheckSelection
    ''' afterwards.
    ''' </summary>
    Public Sub UnSelect_AllStackingEvents()

        For Each thisItem As ListViewItem In u_StackingEventsList.Items
            thisItem.Selected = False
        Next

    End Sub

#End Region

#Region "Controls"

#Region "Context Menu"

    ''' <summary>
    ''' The context-menu moves share their code with the Ctrl+U and Ctrl+D keys and the move links.
    ''' </summary>
    Private Sub u_MoveUpMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_MoveUpMenuItem.Click
        _MoveUpSelectedStackingEvents()
    End Sub

    Private Sub u_MoveDownMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_MoveDownMenuItem.Click
        _MoveDownSelectedStackingEvents()
    End Sub

#End Region

#Region "General Controls"

#Region "Top Menu / Status Bar Controls"

    ''' <summary>
    ''' OK, Cancel and Apply only raise events; the host does the saving and closing.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_OkButton.Click

        RaiseEvent _HardSaveStackingEventGroup(Me, EventArgs.Empty)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_CancelButton.Click

        RaiseEvent _CloseStackingEventGroupList(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Escape puts back the group's current name and selects all of it. The "Text" binding writes
    ''' on validation, so an edit that hasn't left the box yet is discarded.
    ''' </summary>
    Private Sub u_StackingEventGroupName_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_StackingEventGroupName.KeyUp

        If e.KeyCode = Keys.Escape Then

            u_StackingEventGroupName.Text = m_StackingEventGroup.Name
            u_StackingEventGroupName.SelectionStart = 0
            u_StackingEventGroupName.SelectionLength = u_StackingEventGroupName.Text.Length

        End If

    End Sub

    Private Sub u_StackingEventGroupDescription_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_StackingEventGroupDescription.KeyUp

        If e.KeyCode = Keys.Escape Then

            u_StackingEventGroupDescription.Text = m_StackingEventGroup.Description
            u_StackingEventGroupDescription.SelectionStart = 0
            u_StackingEventGroupDescription.SelectionLength = u_StackingEventGroupDescription.Text.Length

        End If

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_ApplyButton.Click

        RaiseEvent _SoftSaveStackingEventGroup(Me, EventArgs.Empty)

    End Sub

#End Region

#Region "StackingEvents List"

    ''' <summary>
    ''' Handles drops in two ways. A move inside this list puts the dragged events at the end of the
    ''' collection in drag order, and any other string drop is parsed and appended as new events.
    ''' </summary>
    Private Sub u_StackingEventsList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_StackingEventsList.DragDrop

        Dim thisStackingEvent As StackingEvent
        Dim xmlString As String
        Dim newStackingEvents As StackingEvent()

        ' m_StackingEventsBeingMoved is filled only by ItemDrag, so this branch is taken only for
        ' a drag that started in this list.
        If e.Effect = DragDropEffects.Move AndAlso sender Is u_StackingEventsList AndAlso m_StackingEventsBeingMoved IsNot Nothing AndAlso m_StackingEventsBeingMoved.Length > 0 Then

            For Each thisStackingEvent In m_StackingEventsBeingMoved
                m_StackingEventGroup.StackingEvents.Remove(thisStackingEvent)
                m_StackingEventGroup.StackingEvents.Add(thisStackingEvent)
            Next

            ' Emptying the array matters. When DoDragDrop returns Move to ItemDrag, ItemDrag then
            ' removes nothing, so the events just re-added aren't deleted again. A move onto
            ' another target leaves the array full and those events are removed there.
            m_StackingEventsBeingMoved = New StackingEvent() {}

        ElseIf e.Data.GetDataPresent(DataFormats.StringFormat) Then

            ' For drags from outside, or for copies, the dragged XML text is what gets added, so a
            ' copy within the list appends duplicates.
            xmlString = e.Data.GetData(DataFormats.StringFormat).ToString()


            ' Clearing first means only rows that the added events select are left selected
            ' afterwards.
            UnSelect_AllStackingEvents()

            newStackingEvents = StackingEvent.Ingest_FromPaste(xmlString)

            If newStackingEvents IsNot Nothing AndAlso newStackingEvents.Count > 0 Then

                m_StackingEventGroup.StackingEvents.AddRange(newStackingEvents)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Chooses the drop effect. Data is accepted only if it is text that starts with the group's
    ''' XML root tag and parses into a group with at least one event, and then Move is used only
    ''' when both the source and the keys ask for it, otherwise Copy.
    ''' </summary>
    Private Sub u_StackingEventsList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_StackingEventsList.DragEnter

        Dim hasCopyableData As Boolean
        Dim hasMovableData As Boolean
        Dim isStackingEventGroup As Boolean
        Dim dataIsValid As Boolean
        Dim sourceCanCopy As Boolean
        Dim sourceCanMove As Boolean
        Dim copyRequested As Boolean
        Dim moveRequested As Boolean

        Dim thisListView As ListView

        thisListView = TryCast(sender, ListView)

        hasCopyableData = e.Data.GetDataPresent(DataFormats.StringFormat)
        If hasCopyableData Then
            ' The expected root is built from an empty group's own XML, so the check follows the
            ' group's serializer.
            Dim expectedRoot As String = String.Concat("<", (New StackingEventGroup()).ToXML.Name.ToString, ">")
            Dim ingestedString As String = e.Data.GetData(DataFormats.StringFormat).ToString()
            isStackingEventGroup = ingestedString.StartsWith(expectedRoot)

            ' Malformed text throws here and is caught, leaving dataIsValid False and the effect
            ' None.
            Try
                Dim ingestedXML As XElement = XElement.Parse(ingestedString)
                Dim ingestedStackingEventGroup As StackingEventGroup = StackingEventGroup.Ingest_FromXML(ingestedXML)
                dataIsValid = ingestedStackingEventGroup.StackingEvents.Count > 0
            Catch ex As Exception
                'the copyable data was not in the expected format
            End Try
        End If

        hasMovableData = hasCopyableData AndAlso isStackingEventGroup AndAlso dataIsValid
        sourceCanCopy = (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy
        sourceCanMove = (e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move
        ' Each key flag is a single bit tested with And; for example, a KeyState with only bit 4
        ' set gives moveRequested True and copyRequested False.
        copyRequested = (e.KeyState And 8) = 8
        moveRequested = (e.KeyState And 4) = 4

        If Not hasMovableData Then
            e.Effect = DragDropEffects.None
        ElseIf sourceCanMove And moveRequested Then
            e.Effect = DragDropEffects.Move
        ElseIf sourceCanCopy And copyRequested Then
            e.Effect = DragDropEffects.Copy
        Else
            ' Valid data with no matching request, such as no modifier keys at all, still falls
            ' back to Copy.
            e.Effect = DragDropEffects.Copy
        End If

        ' Remembering the key state lets QueryContinueDrag spot a change; resetting the flag stops
        ' DragOver from re-running this until the next change.
        m_LastKeyState = e.KeyState
        m_RecheckDragDrop = False

    End Sub

    ''' <summary>
    ''' Re-evaluates the effect only after QueryContinueDrag has seen the keys change, so pressing
    ''' or releasing a modifier mid-drag switches between Copy and Move without parsing the XML on
    ''' every mouse move.
    ''' </summary>
    Private Sub u_StackingEventsList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles u_StackingEventsList.DragOver

        If m_RecheckDragDrop Then
            u_StackingEventsList_DragEnter(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Starts a drag of the selected events. It serializes them to XML, blocks in DoDragDrop until
    ''' the drop ends, and removes the originals when the target reports Move.
    ''' </summary>
    Private Sub u_StackingEventsList_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles u_StackingEventsList.ItemDrag

        Dim draggedItems As New List(Of StackingEvent)
        Dim draggedStackingEvents As StackingEvent()
        Dim xmlString As String = ""
        Dim dragDropEffect As DragDropEffects
        Dim thisListView As ListView
        thisListView = TryCast(sender, ListView)

        If thisListView IsNot Nothing Then
            With thisListView
                If .SelectedItems.Count >= 1 Then

                    ' SelectedIndices are used straight as collection positions, relying on rows
                    ' mirroring the collection.
                    For Each thisIndex As Integer In thisListView.SelectedIndices
                        draggedItems.Add(m_StackingEventGroup.StackingEvents(thisIndex))
                    Next

                    If draggedItems.Count > 0 Then

                        draggedStackingEvents = draggedItems.ToArray()
                        ' Stored in a field so DragDrop on this same list can recognize an
                        ' internal move.
                        m_StackingEventsBeingMoved = draggedStackingEvents
                        xmlString = StackingEvent.ToCopy(m_StackingEventsBeingMoved)
                        Try
                            ' If the drag throws, dragDropEffect keeps its default of None and
                            ' nothing is removed.
                            dragDropEffect = .DoDragDrop(xmlString, DragDropEffects.Copy Or DragDropEffects.Move)
                        Catch ex As Exception
                            'user aborted the drag/drop operation
                        End Try

                        If dragDropEffect = DragDropEffects.Move Then

                            For Each thisStackingEvent As StackingEvent In m_StackingEventsBeingMoved

                                m_StackingEventGroup.StackingEvents.Remove(thisStackingEvent)

                            Next

                        End If

                        ' Reset to Nothing so a later drop from outside can't be mistaken for an
                        ' internal move.
                        m_StackingEventsBeingMoved = Nothing

                    End If

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Runs on the drag source: Escape cancels the drag, and any change in keys or buttons marks
    ''' the effect for re-evaluation in DragOver.
    ''' </summary>
    Private Sub u_StackingEventsList_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles u_StackingEventsList.QueryContinueDrag

        If e.EscapePressed Then
            e.Action = DragAction.Cancel
        End If

        If e.KeyState <> m_LastKeyState Then
            m_RecheckDragDrop = True
        End If

    End Sub

    ''' <summary>
    ''' _CheckSelection runs first so the details panel reflects the selection the key may just have
    ''' changed. The branches test KeyCode before Control, so Ctrl+Delete still deletes and
    ''' Ctrl+Return still edits.
    ''' </summary>
    Private Sub u_StackingEventsList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_StackingEventsList.KeyUp

        Dim thisItem As ListViewItem

        _CheckSelection()

        If e.KeyCode = Keys.Return OrElse e.KeyCode = Keys.Right Then

            RaiseEvent _EditStackingEvent(Me, _GetSelectedStackingEventName())

        ElseIf e.KeyCode = Keys.Delete Then

            _RemoveSelectedStackingEvents()
            _CheckSelection()

        ElseIf e.KeyCode = Keys.Escape Then

            UnSelect_AllStackingEvents()

        ElseIf e.KeyCode = Keys.F5 Then

            _RebuildStackingEventsList()

        ElseIf e.Control Then

            ' Cut is copy then remove, the same order as the cut link and menu item, so the events
            ' are captured before they leave the collection.
            Select Case e.KeyCode
                Case Keys.C
                    _CopySelectedStackingEvents()
                Case Keys.X
                    _CopySelectedStackingEvents()
                    _RemoveSelectedStackingEvents()
                Case Keys.V
                    _PasteStackingEvents()
                Case Keys.A
                    For Each thisItem In u_StackingEventsList.Items
                        thisItem.Selected = True
                    Next
                Case Keys.U
                    _MoveUpSelectedStackingEvents()
                Case Keys.D
                    _MoveDownSelectedStackingEvents()
            End Select

            _CheckSelection()

        End If

    End Sub

    ''' <summary>
    ''' Double-click, Return, Right arrow, the Edit button and the Edit menu item all raise the same
    ''' edit request with the selected event's name.
    ''' </summary>
    Private Sub u_StackingEventsList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles u_StackingEventsList.MouseDoubleClick

        RaiseEvent _EditStackingEvent(Me, _GetSelectedStackingEventName())

    End Sub

    ''' <summary>
    ''' Mouse selection changes are picked up on release, as key selection changes are on KeyUp.
    ''' </summary>
    Private Sub u_StackingEventsList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles u_StackingEventsList.MouseUp

        _CheckSelection()

    End Sub

    Private Sub u_AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_AddButton.Click

        RaiseEvent _AddStackingEvent(Me, EventArgs.Empty)

    End Sub

    Private Sub u_OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_EditButton.Click

        RaiseEvent _EditStackingEvent(Me, _GetSelectedStackingEventName())

    End Sub

    Private Sub u_DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_RemoveButton.Click

        _RemoveSelectedStackingEvents()

    End Sub

    ''' <summary>
    ''' Columns are resized to their headers whenever the control's size changes, as after list
    ''' changes.
    ''' </summary>
    Private Sub StackingEventGroupList_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        u_StackingEventsList.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

    End Sub

#End Region

#Region "Details Panel Buttons"

    ''' <summary>
    ''' After the dialog's value is put into the text box, WriteValue pushes it to the bound event
    ''' at once, since a programmatic Text change isn't validated and so isn't written back
    ''' otherwise.
    ''' </summary>
    Private Sub u_DelayIfMetEllipsisButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_DelayIfMetEllipsisButton.Click

        Using delayTimeDialog As New DDelayTime()
            If delayTimeDialog.ShowDialog(ParentForm) = Windows.Forms.DialogResult.OK Then

                u_StackingEventActionsIfMetDelay.Text = delayTimeDialog.TimeValue
                u_StackingEventActionsIfMetDelay.DataBindings("Text").WriteValue()

            End If
        End Using

    End Sub

    Private Sub u_DelayIfNotMetEllipsisButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_DelayIfNotMetEllipsisButton.Click

        Using delayTimeDialog As New DDelayTime()
            If delayTimeDialog.ShowDialog(ParentForm) = Windows.Forms.DialogResult.OK Then

                u_StackingEventActionsIfNotMetDelay.Text = delayTimeDialog.TimeValue
                u_StackingEventActionsIfNotMetDelay.DataBindings("Text").WriteValue()

            End If
        End Using

    End Sub

#End Region

#End Region

#Region "Context Menus / Links"

    Private Sub u_StackingEventMoveUpLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventMoveUpLink.LinkClicked

        _MoveUpSelectedStackingEvents()

    End Sub

    Private Sub u_StackingEventMoveDownLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventMoveDownLink.LinkClicked

        _MoveDownSelectedStackingEvents()

    End Sub

    Private Sub u_StackingEventGroupName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventGroupName.LostFocus

        RaiseEvent _UpdateWindowTitle(Me, EventArgs.Empty)

    End Sub

#Region "Controls"

#Region "Context Menu"

    Private Sub u_StackingEventCopyLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventCopyLink.LinkClicked

        _CopySelectedStackingEvents()

    End Sub

    Private Sub u_StackingEventCutLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventCutLink.LinkClicked

        _CopySelectedStackingEvents()
        _RemoveSelectedStackingEvents()

    End Sub

    Private Sub u_AddMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_AddMenuItem.Click

        RaiseEvent _AddStackingEvent(Me, EventArgs.Empty)

    End Sub

    Private Sub u_EditMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_EditMenuItem.Click

        RaiseEvent _EditStackingEvent(Me, _GetSelectedStackingEventName())

    End Sub

    Private Sub u_RemoveMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_RemoveMenuItem.Click

        _RemoveSelectedStackingEvents()

    End Sub

    Private Sub u_CutMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_CutMenuItem.Click

        _CopySelectedStackingEvents()
        _RemoveSelectedStackingEvents()

    End Sub

    Private Sub u_CopyMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_CopyMenuItem.Click

        _CopySelectedStackingEvents()

    End Sub

    Private Sub u_PasteMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_PasteMenuItem.Click

        _PasteStackingEvents()

    End Sub

    ''' <summary>
    ''' Sets Enabled on every selected event; row colors are updated only through the collection's
    ''' ItemChanged handling.
    ''' </summary>
    Private Sub u_EnableMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_EnableMenuItem.Click

        If u_StackingEventsList.SelectedIndices.Count >= 1 Then
            For Each thisindex As Integer In u_StackingEventsList.SelectedIndices
                m_StackingEventGroup.StackingEvents(thisindex).Enabled = True
            Next
        End If

    End Sub

    Private Sub u_DisableMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_DisableMenuItem.Click

        If u_StackingEventsList.SelectedIndices.Count >= 1 Then
            For Each thisindex As Integer In u_StackingEventsList.SelectedIndices
                m_StackingEventGroup.StackingEvents(thisindex).Enabled = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Allows the indeterminate state only when several events are selected and the multi-selection
    ''' values differ. For example, three selected events with mixed Enabled give ThreeState True,
    ''' while a single selection gives False, so clicks cycle just between checked and unchecked.
    ''' </summary>
    Private Sub u_StackingEventEnabled_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventEnabled.Enter

        u_StackingEventEnabled.ThreeState = u_StackingEventsList.SelectedIndices.Count > 1 AndAlso m_MultiSelManager.Enabled = CheckState.Indeterminate

    End Sub

    Private Sub u_StackingEventEvalQualifiers_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventEvalQualifiers.Enter

        u_StackingEventEvalQualifiers.ThreeState = u_StackingEventsList.SelectedIndices.Count > 1 AndAlso m_MultiSelManager.RunOnStart = CheckState.Indeterminate

    End Sub

    Private Sub u_StackingEventAbortIfMet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventAbortIfMet.Enter

        u_StackingEventAbortIfMet.ThreeState = u_StackingEventsList.SelectedIndices.Count > 1 AndAlso m_MultiSelManager.ActionsIfMet_Abort = CheckState.Indeterminate

    End Sub

    Private Sub u_StackingEventAbortIfNotMet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventAbortIfNotMet.Enter

        u_StackingEventAbortIfNotMet.ThreeState = u_StackingEventsList.SelectedIndices.Count > 1 AndAlso m_MultiSelManager.ActionsIfNotMet_Abort = CheckState.Indeterminate

    End Sub

    ''' <summary>
    ''' Second handler of the group's PropertyChanged: any group property change, including ones the
    ''' display handler ignores, is reported to the host as an edit.
    ''' </summary>
    Private Sub m_StackingEventGroup_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles m_StackingEventGroup.PropertyChanged

        RaiseEvent _ChangesMadeToStackingEventGroup(Me, EventArgs.Empty)

    End Sub

#End Region

#End Region

#End Region

#Region "Control Menu Items"

    Private Sub u_StackingEventPasteLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles u_StackingEventPasteLink.LinkClicked

        _PasteStackingEvents()

    End Sub

#Region "Stacking Event Group Menu"
    ''' <summary>
    ''' Only flips the value; the menu checkmark is refreshed by the "Enabled" branch of the
    ''' property-changed handler.
    ''' </summary>
    Private Sub u_StackingEventGroup_Enabled_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventGroup_Enabled_MenuItem.Click

        m_StackingEventGroup.Enabled = Not m_StackingEventGroup.Enabled

    End Sub

    Private Sub u_StackingEventGroup_DetailsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventGroup_DetailsButton.Click

        ' The menu opens 3 pixels right of and below the button's top-left corner.
        u_StackingEventGroup_ContextMenu.Show(u_StackingEventGroup_DetailsButton, 3, 3)

    End Sub

#End Region

#End Region

#End Region
End Class
