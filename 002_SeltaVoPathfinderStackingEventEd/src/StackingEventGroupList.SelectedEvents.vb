' Manages the stacking events of one group as shown in a ListView: moving the selected events up
' or down, copying them to the clipboard as text, pasting events back in and deleting them, all by
' editing m_StackingEventGroup.StackingEvents directly. Reordering and pasting end with
' _CheckSelection, which keeps the details panel in step with the selection. With one selected
' event, _CheckSelection sets the currency manager's position to it. With several, it loads them
' into a multi-select manager whose properties are bound to the detail controls through
' m_BindingsArray. The constructor must run first, since it creates that manager and the bindings
' that _CheckSelection later re-reads.
Option Strict On
Option Explicit On

Imports SeltaVo.Data.General
Imports System.Runtime.InteropServices


Partial Public Class StackingEventGroupList
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"

#Region "Properties"

    Private WithEvents m_StackingEventGroup As StackingEventGroup
    ''' <summary>
    ''' Fourteen rows, one per detail field, in two columns; column 1 holds the bindings to the
    ''' multi-select manager, set up in the constructor and re-read by _CheckSelection when several
    ''' events are selected.
    ''' </summary>
    Private m_BindingsArray(,) As System.Windows.Forms.Binding = New System.Windows.Forms.Binding(13, 1) {}

#End Region ' Properties

#Region "Events"

    Public Event _UpdateWindowTitle As System.EventHandler
    Public Event _SoftSaveStackingEventGroup As System.EventHandler
    Public Event _HardSaveStackingEventGroup As System.EventHandler
    Public Event _ChangesMadeToStackingEventGroup As System.EventHandler
    Public Event _CloseStackingEventGroupList As System.EventHandler
    Public Event _AddStackingEvent As System.EventHandler
    Public Event _EditStackingEvent As StackingEventEventHandler

#End Region ' Events

#End Region ' Declarations

#Region "Enums"


#End Region ' Enums

#Region "Interfaces"

#End Region ' Interfaces

#Region "Functions"

#End Region ' Functions

#Region "Subs"

#Region "Constructors"

    ''' <summary>
    ''' The multi-select manager is created before the bindings because each binding takes it as its
    ''' data source.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_MultiSelManager = New StackingEventMultiSelectManager
        ' Row order here must cover rows 0 to 13, since _CheckSelection re-reads every row;
        ' CheckState bindings feed controls with a check state, Text bindings the rest.
        m_BindingsArray(0, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "Name")
        m_BindingsArray(1, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "Description")
        m_BindingsArray(2, 1) = New System.Windows.Forms.Binding("CheckState", m_MultiSelManager, "Enabled")
        m_BindingsArray(3, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "LastModified")
        m_BindingsArray(4, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "Qualifiers_Count")
        m_BindingsArray(5, 1) = New System.Windows.Forms.Binding("CheckState", m_MultiSelManager, "RunOnStart")
        m_BindingsArray(6, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "ActionsIfMet_Count")
        m_BindingsArray(7, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "ActionsIfMet_Delay")
        m_BindingsArray(8, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "DelayedActionsIfMet_Count")
        m_BindingsArray(9, 1) = New System.Windows.Forms.Binding("CheckState", m_MultiSelManager, "ActionsIfMet_Abort")
        m_BindingsArray(10, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "ActionsIfNotMet_Count")
        m_BindingsArray(11, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "ActionsIfNotMet_Delay")
        m_BindingsArray(12, 1) = New System.Windows.Forms.Binding("Text", m_MultiSelManager, "DelayedActionsIfNotMet_Count")
        m_BindingsArray(13, 1) = New System.Windows.Forms.Binding("CheckState", m_MultiSelManager, "ActionsIfNotMet_Abort")

    End Sub

#End Region ' Constructors

#Region "Helper Functions"

    Private Function _GetSelectedStackingEventName() As String
        Dim retval As String = ""
        ' Only the first selected index is used; with nothing selected the empty string is
        ' returned.
        If u_StackingEventsList.SelectedIndices.Count > 0 Then retval = CStr(m_StackingEventGroup.StackingEvents(u_StackingEventsList.SelectedIndices(0)).Name)
        Return retval
    End Function

#End Region ' Helper Functions

#Region "OnList Manipulation"

    ''' <summary>
    ''' Moves each selected event one place down.
    ''' </summary>
    Private Sub _MoveDownSelectedStackingEvents()
        _RepositionSelectedStackingEvents(1)
    End Sub

    Private Sub _MoveUpSelectedStackingEvents()
        _RepositionSelectedStackingEvents(-1)
    End Sub

    ''' <summary>
    ''' positionDelta is the step each selected event moves, -1 one place up and 1 one down; 0 skips
    ''' straight to the refresh at the end.
    ''' </summary>
    Private Sub _RepositionSelectedStackingEvents(ByVal positionDelta As Integer)


        If positionDelta <> 0 Then

            ' Validate input.

            If m_StackingEventGroup.StackingEvents.Count <= 1 Then
                MessageBox.Show(ParentForm, "There are not enough Stacking Events to allow repositioning.")
            ElseIf u_StackingEventsList.SelectedIndices.Count <= 0 Then
                MessageBox.Show(ParentForm, "You must select at least one Stacking Event before you can change it's position.")
            Else

                ' Select all of the stacking events to be moved.

                Dim selectedStackingEventList As New Dictionary(Of Integer, StackingEvent)
                Dim selectedStackingEventItemList As New Dictionary(Of Integer, System.Windows.Forms.ListViewItem)
                ' insertPositionCorrection counts removals so far, since each RemoveAt shifts
                ' later events left by one; updateInsertPositionCorrection is the lowest slot the
                ' next insert may use when moving up, so a block already at the top keeps its
                ' order.
                Dim insertPositionCorrection, updateInsertPositionCorrection As Integer
                insertPositionCorrection = 0
                updateInsertPositionCorrection = 0

                For Each item As System.Windows.Forms.ListViewItem In u_StackingEventsList.SelectedItems
                    selectedStackingEventList.Add(item.Index, m_StackingEventGroup.StackingEvents(item.Index))
                    selectedStackingEventItemList.Add(item.Index, item)
                Next

                ' Remove the selected stacking events.

                Dim sourcePosition, targetPosition As Integer

                For Each sourcePosition In selectedStackingEventItemList.Keys

                    ' Example: five events A to E with B and D (indices 1 and 3) selected; B is
                    ' removed at 1, then D at 3 - 1 = 2, leaving A C E.
                    targetPosition = sourcePosition - insertPositionCorrection
                    m_StackingEventGroup.StackingEvents.RemoveAt(targetPosition)
                    ' The insert position changes based on how many stacking events we have removed.

                    insertPositionCorrection += 1

                Next

                ' Insert the stacking events at their new location.

                For Each sourcePosition In selectedStackingEventItemList.Keys

                    ' Continuing the example with delta -1: B goes to 0, giving B A C E, then D
                    ' goes to 2, giving B A D C E. With delta 1, B goes to 2 and D to 4, giving A
                    ' C B E D.
                    targetPosition = sourcePosition + positionDelta
                    ' Selected events at indices 0 and 1 moving up would target -1 and 0. The
                    ' clamp puts the first at 0 and raises the next to 1, so they stay together in
                    ' their old order. The upper clamp uses the ListView's item count.
                    If targetPosition < updateInsertPositionCorrection Then targetPosition = updateInsertPositionCorrection
                    If targetPosition > u_StackingEventsList.Items.Count Then targetPosition = u_StackingEventsList.Items.Count
                    m_StackingEventGroup.StackingEvents.Insert(targetPosition, selectedStackingEventList(sourcePosition))

                    If positionDelta < 0 Then updateInsertPositionCorrection += 1

                Next

            End If

        End If

        ' Focus returns to the list and the details panel is refreshed even when a message was
        ' shown or nothing moved.
        u_StackingEventsList.Select()
        _CheckSelection()

    End Sub

    Private Sub _CopySelectedStackingEvents()

        Dim toCopy As New List(Of StackingEvent)
        ' Events are gathered in the order the ListView yields selected indices and serialized
        ' together as one text block; with no selection the clipboard is left alone.
        For Each x As Integer In u_StackingEventsList.SelectedIndices
            toCopy.Add(m_StackingEventGroup.StackingEvents(x))
        Next

        If toCopy.Count > 0 Then
            My.Computer.Clipboard.SetText( _
                    StackingEvent.ToCopy(toCopy.ToArray), _
                    TextDataFormat.Text)
        End If

    End Sub

    Private Sub _PasteStackingEvents()

        ' Clipboard content that is not text is ignored.
        If My.Computer.Clipboard.ContainsText(TextDataFormat.Text) Then

            ' First, turn off highlighting
            UnSelect_AllStackingEvents()

            ' Now, go ahead, and paste...
            Dim new_text As String = My.Computer.Clipboard.GetText(TextDataFormat.Text)
            ' Parsed events are appended after the existing ones, not inserted at the selection;
            ' _CheckSelection then updates the panel for the cleared selection.
            Dim events As StackingEvent() = StackingEvent.Ingest_FromPaste(new_text)
            m_StackingEventGroup.StackingEvents.AddRange(events)
            _CheckSelection()

        End If

    End Sub

    Private Sub _RemoveSelectedStackingEvents()

        If m_StackingEventGroup IsNot Nothing AndAlso _
                m_StackingEventGroup.StackingEvents IsNot Nothing AndAlso _
                u_StackingEventsList.SelectedIndices.Count > 0 Then

            ' Nothing is deleted unless the user answers Yes; the count shown is the number of
            ' selected rows.
            If MessageBox.Show(Me.ParentForm, String.Format("Are you sure you want to delete {0} Stacking Events?", u_StackingEventsList.SelectedIndices.Count), "Are you sure?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                Dim removedEvents As New List(Of StackingEvent)
                Dim removedEventPositions As New List(Of Integer)
                Dim existingEventsToRemove As New List(Of Integer)
                ' Starting at Count, above any valid index, lets the loop below lower it to the
                ' smallest selected index.
                Dim selectedIndex As Integer = m_StackingEventGroup.StackingEvents.Count

                ' Find the lowest position of all the items being removed...
                For Each currIndex As Integer In u_StackingEventsList.SelectedIndices
                    If currIndex < selectedIndex Then selectedIndex = currIndex
                    existingEventsToRemove.Add(currIndex)
                Next

                ' Sort them, and reverse them, so we can delete without 
                '  creating a cascade of index problems.
                existingEventsToRemove.Sort()
                ' In descending order each RemoveAt only shifts events after it, which are already
                ' gone, so the remaining indices stay valid; for indices 1 and 3, 3 is removed
                ' first, then 1.
                existingEventsToRemove.Reverse()

                For Each existingIndex As Integer In existingEventsToRemove
                    removedEvents.Add(m_StackingEventGroup.StackingEvents(existingIndex))
                    m_StackingEventGroup.StackingEvents.RemoveAt(existingIndex)
                    removedEventPositions.Add(existingIndex)
                Next

                ' Selection moves to the row now at the lowest removed position, or to the last
                ' row if that is past the end. For example, removing indices 3 and 4 of five
                ' selects index 2 when the list then shows three rows. With no rows left the index
                ' is -1 and nothing is selected.
                If selectedIndex > u_StackingEventsList.Items.Count - 1 Then selectedIndex = u_StackingEventsList.Items.Count - 1
                If selectedIndex >= 0 Then
                    u_StackingEventsList.Items(selectedIndex).Selected = True
                    u_StackingEventsList.FocusedItem = u_StackingEventsList.Items(selectedIndex)
                End If

                ' Listeners hear of the change only when at least one event was removed.
                If existingEventsToRemove.Count > 0 Then RaiseEvent _ChangesMadeToStackingEventGroup(Me, EventArgs.Empty)

            End If

        End If

    End Sub

    Private Sub _CheckSelection()
        ' Set default enabled status of details panel
        u_StackingEventDetailsLayoutPanel.SuspendLayout()
        ' The panel is usable only while at least one event is selected; _AdjustBindings is told
        ' whether more than one is.
        u_StackingEventDetailsLayoutPanel.Enabled = (u_StackingEventsList.SelectedIndices.Count > 0)
        _AdjustBindings(u_StackingEventsList.SelectedIndices.Count > 1)
        ' Binding is resumed only if it was suspended, and it is suspended whenever nothing is
        ' selected, so the detail controls stop tracking a current item.
        If u_StackingEventsList.SelectedIndices.Count > 0 AndAlso m_CurrencyManager.IsBindingSuspended Then
            m_CurrencyManager.ResumeBinding()
        ElseIf u_StackingEventsList.SelectedIndices.Count = 0 Then
            m_CurrencyManager.SuspendBinding()
        End If

        ' Single selection

        If u_StackingEventsList.SelectedItems.Count = 1 Then

            ' case - exactly one selected stacking events
            m_CurrencyManager.Position = u_StackingEventsList.SelectedIndices(0)

            ' Multiple selection
        ElseIf u_StackingEventsList.SelectedItems.Count > 1 Then

            ' case - more than one selected stacking events
            m_MultiSelManager.ClearStackingEvents()

            ' report the change into the multi selection manager
            For Each idx As Integer In u_StackingEventsList.SelectedIndices
                ' loop through the selected indexes and pass in assigned stacking events
                m_MultiSelManager.AddStackingEvent(m_StackingEventGroup.StackingEvents(idx))
            Next
            ' The boxes show the merged values only once the manager holds every selected event.
            For i As Integer = 0 To 13
                ' Each ReadValue pulls the manager's current property into its control; the bound
                ' of 13 matches rows 0 to 13 of the array.
                m_BindingsArray(i, 1).ReadValue()
            Next

        End If

        ' Layout was suspended above, so the enable change and the binding updates trigger a
        ' single layout pass here.
        u_StackingEventDetailsLayoutPanel.ResumeLayout(False)
        u_StackingEventDetailsLayoutPanel.PerformLayout()

    End Sub

#End Region ' OnList Manipulation

#End Region ' Subs

#Region "Event Handlers"


#End Region ' Event Handlers

End Class
