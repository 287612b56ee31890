' Lets the user edit a StackingEvent's qualifiers and its four action lists, keeping each ListView
' row aligned by index with the matching factor collection in m_StackingEvent. Adding, dropping,
' pasting, removing, cutting and moving factors change the list view, and by default the model
' too, at the same positions, so the two stay in step. Dropped or clipboard text is parsed by
' Ingest_FromPaste of the qualifier or action type and then passed through
' _AddStackingEventFactors. Removals and moves work on indices in a set order so that earlier
' edits do not shift the positions still to be processed. Most edits end in
' OnChangesMadeToStackingEvent, which raises the change event and refreshes selection for the
' active selector.
Option Explicit On
Option Strict On

Partial Public Class StackingEventList
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared with upper bounds 1 and 4, so the array holds 2 by 5 Binding slots.
    ''' </summary>
    Private m_BindingsArray(1, 4) As System.Windows.Forms.Binding

    ''' <summary>
    ''' The StackingEvent being edited; every add, remove and move below reads or changes its factor
    ''' collections, so it has to be set before they run.
    ''' </summary>
    Private WithEvents m_StackingEvent As StackingEvent

    Public Event _FillFactorPalette As EventHandler
    Public Event _ChangesMadeToStackingEvent As EventHandler
    Public Event _SaveStackingEvent As EventHandler
    Public Event _ApplyStackingEvent As EventHandler
    Public Event _CloseStackingEventList As EventHandler

#Region "Custom Events"
    Public Event _EditStackingEventFactorInPlace As EventHandler(Of StackingEventFactorEditEventArgs)
    Private Sub OnEditStackingEventFactorInPlace(ByVal e As StackingEventFactorEditEventArgs)
        RaiseEvent _EditStackingEventFactorInPlace(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' Raises the change event first, then re-runs the selection handler for the list of the
    ''' current primary selector, so whatever depends on the selection reflects the edited model.
    ''' </summary>
    Private Sub OnChangesMadeToStackingEvent()
        RaiseEvent _ChangesMadeToStackingEvent(Me, EventArgs.Empty)
        _SelectStackingEventFactors(Return_SelectedListView(Me.m_PrimarySelector), EventArgs.Empty)
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.u_StackingEventFactorPalette = New StackingEventFactorPalette() With {.Name = "StackingEventFactorPalette", .FactorTypes_ImageList = Me.u_FactorTypesImageList, .FactorTypes_ImageList_Small = Me.u_FactorTypesImageListSmall}

        ' The same text is set on the logic control and on its label, so hovering over either one
        ' shows it.
        u_PrimaryToolTip.SetToolTip(u_StackingEventQualifierLogic, "Qualifiers will only be considered met when Any/All of them are met.")
        u_PrimaryToolTip.SetToolTip(u_StackingEventQualifierLogicLabel, "Qualifiers will only be considered met when Any/All of them are met.")

    End Sub

    'MUST be called after ThisStackingEvent is set, or it may fail
    Private Sub _AddStackingEventFactorFromExternalPalette(ByVal selector As StackingEventFactorFullRole, ByVal factorToAdd As IStackingEventFactor)
        ' Wraps the single factor in a one-element array; addToStackingEvent defaults to True, so
        ' the factor also goes into the model.
        Me._AddStackingEventFactors(selector, New IStackingEventFactor() {factorToAdd})

        'force the selector
        Me._ChangePrimarySelector(selector)

        'select the factor which gets added
        Dim lv As ListView = Me.Return_SelectedListView(selector)
        ' Items.Add appends, so the new row is the last one; the count check keeps an empty list
        ' from throwing on index -1.
        If lv.Items.Count > 0 Then
            lv.Items(lv.Items.Count - 1).Selected = True
            Me._SelectStackingEventFactors(lv, EventArgs.Empty)
        End If

    End Sub

    'MUST be called after ThisStackingEvent is set, or it may fail
    Private Sub _AddStackingEventFactorFromInternalPalette(ByVal factorToAdd As IStackingEventFactor)
        ' Uses the current primary selector rather than a passed one, so an item from the internal
        ' palette lands in whichever list is active.
        Me._AddStackingEventFactors(Me.m_PrimarySelector, New IStackingEventFactor() {factorToAdd})

        'force the selector
        Me._ChangePrimarySelector(Me.m_PrimarySelector)

        'now add code to SELECT factor which gets added, required so that OnEditStackingEventFactorInPlace may pass the data to open the edit form.
        Dim lv As ListView = Me.Return_SelectedListView(Me.m_PrimarySelector)
        If lv.Items.Count > 0 Then
            lv.Items(lv.Items.Count - 1).Selected = True
            Me._SelectStackingEventFactors(lv, EventArgs.Empty)
        End If

        ' The palette is hidden only after the new row is selected, so the selection is in place
        ' before the palette goes away.
        Me._HideInternalPalette()

    End Sub

    ''' <summary>
    ''' Adds one or more IStackingEventFactor(s) to this StackingEvent
    ''' </summary>
    ''' <param name="factorsToAdd"></param>
    ''' <remarks></remarks>
    Private Sub _AddStackingEventFactors(ByVal selector As StackingEventFactorFullRole, ByVal factorsToAdd As IStackingEventFactor(), Optional ByVal addToStackingEvent As Boolean = True, Optional ByVal selectAfterAdd As Boolean = False)

        Dim stackingEventFactorItem As IStackingEventFactor = Nothing
        Dim addedItem As ListViewItem = Nothing
        ' Each factor is added to the model only when addToStackingEvent is True, then shown as a
        ' new row in the list view that belongs to the selector.
        For Each tmpItem As IStackingEventFactor In factorsToAdd

            stackingEventFactorItem = Nothing
            addedItem = Nothing

            If addToStackingEvent = True Then

                If selector = StackingEventFactorFullRole.Qualifier Then

                    Dim stackingQualifier As StackingEventQualifier = TryCast(tmpItem, StackingEventQualifier)
                    ' If the factor is not a StackingEventQualifier, nothing is added to the
                    ' model, and the row below falls back to the input's own name.
                    If Not stackingQualifier Is Nothing Then stackingEventFactorItem = Me.m_StackingEvent.Qualifiers.Add(stackingQualifier)

                Else

                    Dim stackingEventAction As StackingEventAction = TryCast(tmpItem, StackingEventAction)

                    If Not stackingEventAction Is Nothing Then
                        'change the stacking event factor role to the SELECTED role, so it will save without a problem.
                        stackingEventAction.FullRole = selector

                        ' Any selector value other than these four leaves stackingEventFactorItem
                        ' as Nothing, so nothing reaches the model.
                        Select Case selector
                            Case StackingEventFactorFullRole.IfMetAction
                                stackingEventFactorItem = Me.m_StackingEvent.ActionsIfMet.Add(stackingEventAction)
                            Case StackingEventFactorFullRole.DelayedIfMetAction
                                stackingEventFactorItem = Me.m_StackingEvent.DelayedActionsIfMet.Add(stackingEventAction)
                            Case StackingEventFactorFullRole.IfNotMetAction
                                stackingEventFactorItem = Me.m_StackingEvent.ActionsIfNotMet.Add(stackingEventAction)
                            Case StackingEventFactorFullRole.DelayedIfNotMetAction
                                stackingEventFactorItem = Me.m_StackingEvent.DelayedActionsIfNotMet.Add(stackingEventAction)
                        End Select

                    End If

                End If

            End If

            Dim activeListView As ListView = Me.Return_SelectedListView(selector)

            If Not activeListView Is Nothing Then
                ' Labels the row with the object returned by the collection's Add when there is
                ' one, otherwise with the input factor, as when addToStackingEvent is False.
                If Not stackingEventFactorItem Is Nothing Then
                    addedItem = activeListView.Items.Add(stackingEventFactorItem.Name)
                Else
                    addedItem = activeListView.Items.Add(tmpItem.Name)
                End If
                If Not addedItem Is Nothing Then
                    ' The factor's Type string serves both as the image list key for the row icon
                    ' and as the first column; Description goes in the second.
                    addedItem.ImageKey = tmpItem.Type
                    addedItem.SubItems.Add(tmpItem.Type)
                    addedItem.SubItems.Add(tmpItem.Description)
                    addedItem.EnsureVisible()
                    If selectAfterAdd = True Then
                        addedItem.Selected = True
                        ' Calls the Enter handler directly, as if the list had just gained focus,
                        ' so the selected row is acted on at once.
                        _ListView_Enter(activeListView, EventArgs.Empty)
                    End If
                End If

                ' Columns are resized after each added row, so their widths follow the header text
                ' even when some rows fail to add.
                activeListView.AutoResizeColumns(System.Windows.Forms.ColumnHeaderAutoResizeStyle.HeaderSize)

            End If

        Next

    End Sub


    Private Sub _DropStackingEventFactors(ByVal selector As StackingEventFactorFullRole, ByVal e As System.Windows.Forms.DragEventArgs)

        ' Only string data is accepted; a drop in any other format does nothing.
        If e.Data.GetDataPresent(DataFormats.StringFormat) = True Then
            Dim dataString As String = e.Data.GetData(DataFormats.StringFormat, True).ToString

            Dim itemsToAdd() As IStackingEventFactor = Nothing

            ' The selector is switched before parsing, so the list that receives the drop becomes
            ' the active one.
            Me._ChangePrimarySelector(selector)

            If selector = StackingEventFactorFullRole.Qualifier Then
                itemsToAdd = StackingEventQualifier.Ingest_FromPaste(dataString).ToArray
            ElseIf selector = StackingEventFactorFullRole.IfMetAction OrElse _
                selector = StackingEventFactorFullRole.DelayedIfMetAction OrElse _
                selector = StackingEventFactorFullRole.IfNotMetAction OrElse _
                selector = StackingEventFactorFullRole.DelayedIfNotMetAction Then
                itemsToAdd = StackingEventAction.Ingest_FromPaste(dataString).ToArray
            End If

            ' itemsToAdd stays Nothing when the selector matches neither branch, and the add is
            ' then skipped.
            If Not itemsToAdd Is Nothing Then
                If itemsToAdd.Count > 0 Then
                    _AddStackingEventFactors(selector, itemsToAdd, True, True)
                    OnChangesMadeToStackingEvent()
                    ' Gives focus back to the target list after the drop.
                    Me.Return_SelectedListView(selector).Select()
                End If
            End If

        End If

    End Sub

#Region "Copy Paste"
    Private Sub _RemoveStackingEventFactors(ByVal selector As StackingEventFactorFullRole, ByVal factorItems() As IStackingEventFactor, Optional ByVal promptUser As Boolean = True)

        Dim targetListView As ListView = Me.Return_SelectedListView(selector)

        ' Nothing happens without a loaded event, a list view for the selector, rows in it, and at
        ' least one factor to remove.
        If Not Me.m_StackingEvent Is Nothing AndAlso Not targetListView Is Nothing _
            AndAlso targetListView.Items.Count > 0 _
            AndAlso factorItems.Count > 0 Then

            'add info on what we are going to remove.
            Dim itemsToRemove As New List(Of IStackingEventFactor)
            Dim removeResult As DialogResult = DialogResult.Yes

            Dim positionsToRemove As New List(Of Integer)
            Dim positionsRemoved As New List(Of Integer)
            Dim lowest As Integer

            ' lowest starts at the model count, which is above any valid index, so the first
            ' matching row always lowers it.
            lowest = Me.m_StackingEvent.Get_FactorItems(selector).Count

            ' Rows match by comparing the row text to each factor's Name, so every row whose name
            ' is equal is marked, duplicates included.
            For Each itm As ListViewItem In targetListView.Items
                Dim removeThis As Boolean = False
                For Each rm As IStackingEventFactor In factorItems
                    If rm.Name = itm.Text Then
                        removeThis = True
                        Exit For
                    End If
                Next
                If removeThis Then

                    If itm.Index < lowest Then lowest = itm.Index
                    positionsToRemove.Add(itm.Index)
                End If
            Next

            'sort the positions to remove in decending order.
            positionsToRemove.Sort()
            ' Descending order lets RemoveAt run without shifting the positions still pending; for
            ' rows 1 and 3 of 5, removing 3 first leaves row 1 where it was, while ascending order
            ' would make the old row 3 sit at index 2.
            positionsToRemove.Reverse()

            If positionsToRemove.Count > 0 Then

                If promptUser Then
                    Dim message As String = String.Format("Are you sure you want to delete {0} Stacking Event {1}?", positionsToRemove.Count, If(selector = StackingEventFactorFullRole.Qualifier, "Qualifiers", "Actions"))
                    removeResult = MessageBox.Show(Me.ParentForm, message, "Are you sure?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                End If

                If removeResult = DialogResult.Yes Then

                    For Each rm As Integer In positionsToRemove
                        ' One index is used for both the list view and the model, which relies on
                        ' the two being aligned row for row.
                        itemsToRemove.Add(Me.m_StackingEvent.Get_FactorItem(selector, rm))
                        targetListView.Items.RemoveAt(rm)
                        Me.m_StackingEvent.RemoveAt_FactorItem(selector, rm)
                        positionsRemoved.Add(rm)
                    Next
                    ' Clamps the reselect index to the new last row; removing index 3 from 4 rows
                    ' leaves 3 rows, so lowest becomes 2, and removing every row gives -1, which
                    ' skips the selection.
                    If lowest > targetListView.Items.Count - 1 Then lowest = targetListView.Items.Count - 1
                    If lowest >= 0 Then
                        targetListView.Items(lowest).Selected = True
                        targetListView.FocusedItem = targetListView.Items(lowest)
                    End If

                    If positionsToRemove.Count > 0 Then
                        Me.OnChangesMadeToStackingEvent()
                    End If

                End If

            End If

        End If

    End Sub

    Private Sub _RemoveSelectedStackingEventFactors(ByVal selector As StackingEventFactorFullRole, Optional ByVal promptUser As Boolean = True)
        Dim targetListView As ListView = Me.Return_SelectedListView(selector)
        ' Unlike _RemoveStackingEventFactors, this works on the list view's current selection, and
        ' the prompt comes before any positions are collected.
        If Not Me.m_StackingEvent Is Nothing AndAlso Not targetListView Is Nothing _
        AndAlso targetListView.SelectedIndices.Count > 0 Then

            Dim removeResult As DialogResult = DialogResult.Yes

            If promptUser Then
                Dim message As String = String.Format("Are you sure you want to delete {0} Stacking Event {1}?", targetListView.SelectedIndices.Count, If(selector = StackingEventFactorFullRole.Qualifier, "Qualifiers", "Actions"))
                removeResult = MessageBox.Show(Me.ParentForm, message, "Are you sure?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If

            If removeResult = DialogResult.Yes Then

                Dim itemsToRemove As New List(Of IStackingEventFactor)
                Dim positionsToRemove As New List(Of Integer)
                Dim positionsRemoved As New List(Of Integer)
                Dim lowest As Integer

                ' Same start value as in _RemoveStackingEventFactors: the model count, lowered to
                ' the smallest selected index.
                lowest = Me.m_StackingEvent.Get_FactorItems(selector).Count
                For Each rm As Integer In targetListView.SelectedIndices
                    If rm < lowest Then lowest = rm
                    positionsToRemove.Add(rm)
                Next

                'sort the positions to remove in decending order.
                positionsToRemove.Sort()
                ' Descending, for the same reason as above: each RemoveAt leaves the lower
                ' positions that are still pending unchanged.
                positionsToRemove.Reverse()

                For Each rm As Integer In positionsToRemove
                    itemsToRemove.Add(Me.m_StackingEvent.Get_FactorItem(selector, rm))
                    targetListView.Items.RemoveAt(rm)
                    Me.m_StackingEvent.RemoveAt_FactorItem(selector, rm)
                    positionsRemoved.Add(rm)
                Next

                ' Reselects the row that now sits where the topmost removed row was, or the last
                ' row if that position is past the end.
                If lowest > targetListView.Items.Count - 1 Then lowest = targetListView.Items.Count - 1
                If lowest >= 0 Then
                    targetListView.Items(lowest).Selected = True
                    targetListView.FocusedItem = targetListView.Items(lowest)
                End If

                If positionsToRemove.Count > 0 Then
                    Me.OnChangesMadeToStackingEvent()
                End If

            End If

        End If

    End Sub

    Private Sub _CutSelectedStackingEventFactors(ByVal selector As StackingEventFactorFullRole)
        ' Copying runs first while the selection still exists; the removal then skips the prompt,
        ' since the user asked for a cut.
        Me._CopySelectedStackingEventFactors(selector)
        Me._RemoveSelectedStackingEventFactors(selector, False)
    End Sub

    Private Sub _CopySelectedStackingEventFactors(ByVal selector As StackingEventFactorFullRole)
        Dim selected As List(Of IStackingEventFactor) = Me.Return_SelectedStackingEventFactors(selector)
        Dim copyBuffer As String = ""
        If Not selected Is Nothing Then
            For Each item In selected
                ' Each factor's ToCopy text is joined with no separator added here, so the text
                ' has to be one that Ingest_FromPaste can split again.
                copyBuffer &= item.ToCopy
            Next
            ' When nothing produced text, the clipboard is left untouched.
            If copyBuffer <> String.Empty Then
                My.Computer.Clipboard.SetText(copyBuffer, TextDataFormat.Text)
            End If
        End If
    End Sub

    Private Sub _PasteStackingEventFactors(ByVal selector As StackingEventFactorFullRole)

        If My.Computer.Clipboard.ContainsText = True Then

            Dim copyBuffer As String = My.Computer.Clipboard.GetText(TextDataFormat.Text)

            Dim itemsToAdd() As IStackingEventFactor = Nothing

            ' Clearing the selection first means that, since the add below selects each new row,
            ' only the pasted rows end up selected.
            Me.UnSelect_AllStackingEventFactors(selector, True)

            If selector = StackingEventFactorFullRole.Qualifier Then
                itemsToAdd = StackingEventQualifier.Ingest_FromPaste(copyBuffer).ToArray
            ElseIf selector = StackingEventFactorFullRole.IfMetAction OrElse _
                    selector = StackingEventFactorFullRole.DelayedIfMetAction OrElse _
                    selector = StackingEventFactorFullRole.IfNotMetAction OrElse _
                    selector = StackingEventFactorFullRole.DelayedIfNotMetAction Then
                itemsToAdd = StackingEventAction.Ingest_FromPaste(copyBuffer).ToArray
            End If

            If Not itemsToAdd Is Nothing Then
                If itemsToAdd.Count > 0 Then
                    _AddStackingEventFactors(selector, itemsToAdd, True, True)
                    OnChangesMadeToStackingEvent()
                End If
            End If

        End If

    End Sub
#End Region

    Private Sub _MoveUpSelectedStackingEventFactors(ByVal selector As StackingEventFactorFullRole)
        Me._RepositionSelectedStackingEventFactors(selector, -1)
    End Sub

    Private Sub _MoveDownSelectedStackingEventFactors(ByVal selector As StackingEventFactorFullRole)
        Me._RepositionSelectedStackingEventFactors(selector, 1)
    End Sub

    ''' <summary>
    ''' Moves each selected row one step by taking the selected rows out of both the list view and
    ''' the model, then inserting them again at their old index plus positionDelta.
    ''' </summary>
    Private Sub _RepositionSelectedStackingEventFactors(ByVal selector As StackingEventFactorFullRole, ByVal positionDelta As Integer)

        'We will Move both the list item AND it's listview item, this must be done "De-doing" the last-added-first method, and doin in the order they appear, for up, and for down reversing the order.
        Dim listView As ListView = Me.Return_SelectedListView(selector)
        Dim activeModel As List(Of IStackingEventFactor) = Me.Return_SelectedStackingEventFactors(selector)
        ' A delta of zero skips all the work, but the list still gets focus at the end.
        If positionDelta <> 0 Then

            ' At least two factors are needed to move anything; the count comes from the model,
            ' not the list view.
            If Me.m_StackingEvent.Get_FactorItems(selector).Count <= 1 Then
                MessageBox.Show(Me.ParentForm, String.Format("There are not enough Stacking Event {0}s to allow repositioning.", If(selector = StackingEventFactorFullRole.Qualifier, "Qualifiers", "Actions")))
            ElseIf activeModel.Count <= 0 Then
                MessageBox.Show(Me.ParentForm, String.Format("You must select at least one Stacking Event {0} before you can change it's position.", If(selector = StackingEventFactorFullRole.Qualifier, "Qualifiers", "Actions")))
            Else

                ' Both dictionaries are keyed by each row's original index and filled from
                ' SelectedItems; the loops below depend on the keys coming back in that same
                ' top-to-bottom order.
                Dim modelItems As New Dictionary(Of Integer, IStackingEventFactor)
                Dim listViewItems As New Dictionary(Of Integer, ListViewItem)
                Dim removeOffset As Integer = 0
                Dim minInsertionPosition As Integer = 0
                Dim insertionPosition As Integer

                For Each itm As ListViewItem In listView.SelectedItems
                    modelItems.Add(itm.Index, Me.m_StackingEvent.Get_FactorItems(selector)(itm.Index))
                    listViewItems.Add(itm.Index, itm)
                Next

                'Remove both the ListViewItem and the IStackingEventFactor items from their parent collections.
                'Do so from top to bottom.
                For Each removePosition As Integer In listViewItems.Keys
                    ' Each removal moves the later rows up by one, so the original index is
                    ' reduced by the number already removed; for selected rows 2 and 4, removal
                    ' happens at 2 and then at 3.
                    insertionPosition = removePosition - removeOffset

                    listView.Items.RemoveAt(insertionPosition)
                    Me.m_StackingEvent.RemoveAt_FactorItem(selector, insertionPosition)

                    removeOffset += 1
                Next

                'Re-insert both the ListViewItem and the IStackingEventFactor items to their parent collections.
                'For UP: do so from top to bottom. Initial offset = 0 (negative then positive offset).
                'For DOWN: do so from bottom to top. Initial offset = 0 (positive then negative offset).

                For Each insertPosition As Integer In listViewItems.Keys
                    ' Target is the original index plus the delta; for rows 2 and 4 of 5 moved up,
                    ' the three left get row 2 at 1 and row 4 at 3.
                    insertionPosition = insertPosition + positionDelta
                    ' When moving up, minInsertionPosition grows by one per insert, so a selected
                    ' block at the top stays put: rows 0 and 1 moved up go back to 0 and 1.
                    If insertionPosition < minInsertionPosition Then insertionPosition = minInsertionPosition
                    ' The upper clamp lets a row be appended; row 4 of 5 moved down would target
                    ' 5, but only 4 rows remain, so it goes back at 4 and stays last.
                    If insertionPosition > listView.Items.Count Then insertionPosition = listView.Items.Count
                    listView.Items.Insert(insertionPosition, listViewItems.Item(insertPosition))
                    ' The model factor is inserted at the same index as its row to keep the two
                    ' collections aligned; moving rows 1 and 3 of 5 down gives the order 0, 2, 1,
                    ' 4, 3.
                    Me.m_StackingEvent.Insert_FactorItem(selector, insertionPosition, modelItems.Item(insertPosition))
                    If positionDelta < 0 Then minInsertionPosition += 1
                Next

            End If

        End If
        ' Focus returns to the list in every case, including after either message box.
        listView.Select()
    End Sub

End Class
