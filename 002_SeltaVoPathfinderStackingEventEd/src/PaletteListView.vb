''' <summary>
''' Shows the factor types handed to Expose_FactorTypes in an embedded ListView, keeping only those
''' whose role matches FactorTypeConstraint or is B. Each shown type is cached by its
''' XmlElementName, which is also the item's image key. Expose_FactorTraits later attaches trait
''' lists to cached types, and only types with at least one trait can be copied, dragged or
''' double-clicked. Those actions build a StackingEventQualifier or StackingEventAction from the
''' selected key and the whole cache, depending on whether the constraint is Q or A. Copy and drag
''' turn it into XML text through the type's shared ToCopy, while double-click raises _AddFactor
''' with the object. The View property keeps the menu check marks and the column or tile sizing in
''' step with the list's display mode.
''' </summary>
Public Class PaletteListView

    ' -------------------------------------------------------------------------------
    ' PaletteListView
    '
    ' Presents a view of the contents exposed by a FactorPalette control.
    ' Displays a ListView object configured to display FactorTypes
    ' -------------------------------------------------------------------------------

    Protected m_ColumnWidth As Integer
    ''' <summary>
    ''' Keyed by XmlElementName and rebuilt by Expose_FactorTypes, so it is Nothing until that
    ''' method has run once; every lookup in the other methods depends on it.
    ''' </summary>
    Private m_CachedFactorTypes As Dictionary(Of String, StackingEventFactorType)
    ''' <summary>
    ''' Set this before calling Expose_FactorTypes, because items are filtered and named against its
    ''' value at that moment, and changing it later does not refilter the rows already shown.
    ''' </summary>
    Private m_FactorTypeConstraint As StackingEventFactorTypeRole

    ' -----------------------------------------------------------------------------------
    ' Events
    ' -----------------------------------------------------------------------------------

    Public Event _AddFactor(ByVal sender As Object, ByVal e As IStackingEventFactor)

    ' -----------------------------------------------------------------------------------
    ' Properties
    ' -----------------------------------------------------------------------------------

    Public Property FactorTypeConstraint() As StackingEventFactorTypeRole
        Get
            Return m_FactorTypeConstraint
        End Get
        Set(ByVal value As StackingEventFactorTypeRole)
            m_FactorTypeConstraint = value
        End Set
    End Property

    Public Property View() As View
        Get
            Return u_MainListView.View
        End Get
        Set(ByVal value As View)
            u_MainListView.View = value

            ' All four check marks are cleared first so that only the one for the new mode ends up
            ' checked, or none for SmallIcon, which sets none.
            u_DetailsViewMenuItem.Checked = False
            u_IconViewMenuItem.Checked = False
            u_ListViewMenuItem.Checked = False
            u_TileViewMenuItem.Checked = False

            Select Case value
                Case Windows.Forms.View.Details
                    ' In Details view the columns are sized to their header text, and the
                    ' ClientSizeChanged handler repeats this whenever the list is resized.
                    u_MainListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
                    u_DetailsViewMenuItem.Checked = True

                Case Windows.Forms.View.LargeIcon
                    u_IconViewMenuItem.Checked = True

                Case Windows.Forms.View.List
                    ' Ensure all text is visible by expanding the first column
                    u_MainListView.Columns(0).Width = m_ColumnWidth
                    ' If Expose_FactorTypes has not yet run, m_ColumnWidth is still 0 and the
                    ' width set above is 0.
                    u_ListViewMenuItem.Checked = True

                Case Windows.Forms.View.SmallIcon
                    ' Do Nothing

                Case Windows.Forms.View.Tile
                    ' Tiles span the control width less one image width and are four pixels taller
                    ' than the image; for example, a 300-pixel-wide control with 48x48 images
                    ' gives 252x52 tiles, and without an image list the fallback gives 268x32.
                    If Me.LargeImageList IsNot Nothing Then
                        u_MainListView.TileSize = New Size(Me.Width - Me.LargeImageList.ImageSize.Width, _
                                                           Me.LargeImageList.ImageSize.Height + 4)
                    Else
                        u_MainListView.TileSize = New Size(Me.Width - 32, 32)
                    End If

                    u_TileViewMenuItem.Checked = True
            End Select
        End Set
    End Property

    Public Property LargeImageList() As ImageList
        Get
            Return u_MainListView.LargeImageList
        End Get
        Set(ByVal value As ImageList)
            u_MainListView.LargeImageList = value
        End Set
    End Property

    Public Property SmallImageList() As ImageList
        Get
            Return u_MainListView.SmallImageList
        End Get
        Set(ByVal value As ImageList)
            u_MainListView.SmallImageList = value
        End Set
    End Property

    ' -----------------------------------------------------------------------------------
    ' Methods
    ' -----------------------------------------------------------------------------------

    ' -----------------------------------------------------------------------------------
    ' Construction
    ' -----------------------------------------------------------------------------------

    Public Sub New()
        InitializeComponent()
    End Sub

    ' -----------------------------------------------------------------------------------
    ' Implementation Methods
    ' -----------------------------------------------------------------------------------

    Private Function _CreateItem(ByVal source As StackingEventFactorType) As ListViewItem
        ' Builds one row for a factor type: the first sub-item holds the name and the second the
        ' description. The image key is the XmlElementName, which the copy, drag and double-click
        ' paths read back as the cache key.
        Dim tempItem As ListViewItem
        Dim tempSubItems(1) As ListViewItem.ListViewSubItem
        Dim tempStrings As String()
        Dim tempRoleName As String
        Dim index As Integer
        Dim tempSubItem As ListViewItem.ListViewSubItem

        tempStrings = {source.Name, _
                       source.Description}

        ' The role name only feeds the item and sub-item Name strings, and any constraint other
        ' than Q or A yields "Undefined".
        If m_FactorTypeConstraint = StackingEventFactorTypeRole.Q Then
            tempRoleName = "Qualifier"
        ElseIf m_FactorTypeConstraint = StackingEventFactorTypeRole.A Then
            tempRoleName = "Action"
        Else
            tempRoleName = "Undefined"
        End If

        For index = 0 To 1
            tempSubItem = New ListViewItem.ListViewSubItem()
            ' With constraint A and index 0, this gives "ActionSubItem_" followed by the
            ' description and "_0"; argument 1 is always the description, whatever the index.
            tempSubItem.Name = String.Format("{2}SubItem_{0}_{1}", tempStrings(1), index, tempRoleName)
            tempSubItem.Text = tempStrings(index)

            tempSubItems(index) = tempSubItem
        Next

        ' Passing the sub-item array makes the first sub-item's text, the name, the item's Text,
        ' and the image key is what links the row back to m_CachedFactorTypes.
        tempItem = New ListViewItem(tempSubItems, source.XmlElementName)
        ' For example, a type with ID 7 under constraint A gets the Name "Action_7".
        tempItem.Name = String.Format("{1}_{0}", source.ID, tempRoleName)

        Return tempItem
    End Function

    ''' <summary>
    ''' Returns XML text for the single selected factor type. It returns an empty string when zero
    ''' or several items are selected, the key is not cached, the type has no traits, or the
    ''' constraint is neither Q nor A. Both the clipboard and drag paths rely on that empty result
    ''' to do nothing.
    ''' </summary>
    Private Function _CopySelectedItem() As String
        Dim select_Element As String = ""

        If u_MainListView.SelectedItems.Count = 1 Then
            Dim selectedKey As String = u_MainListView.SelectedItems(0).ImageKey

            If m_CachedFactorTypes.ContainsKey(selectedKey) = True Then
                ' This ensures that the selected item has traits and is therefore meant to be created by a user into the designer.
                If m_CachedFactorTypes(selectedKey).Traits.Count > 0 Then

                    ' The Copy procedure is a Shared method.
                    ' It accepts an array of factor objects and returns
                    ' an XElement that contains copies of the objects in the array.
                    ' This is not the semantic you want in this case.
                    ' You want to copy only the selected factor.
                    ' Therefore, you will need to send an array of copies of this factor to the Copy method and
                    ' receive a simple copy of this factor to send to the clipboard.

                    If m_FactorTypeConstraint = StackingEventFactorTypeRole.Q Then
                        ' The constructor receives the selected key together with a list of every
                        ' cached type, not only the selected one.
                        Dim selectObject_Qualifier As StackingEventQualifier = New StackingEventQualifier _
                                                                                    (selectedKey, _
                                                                                     m_CachedFactorTypes.Values.ToList)
                        selectObject_Qualifier.Name = selectedKey

                        Dim selectArray_Qualifiers As StackingEventQualifier() = {selectObject_Qualifier}
                        ' Wrapping the single object in a one-element array lets the shared ToCopy
                        ' produce a copy of just this factor.
                        Dim selectElement_Copy As XElement = StackingEventQualifier.ToCopy(selectArray_Qualifiers)

                        select_Element = selectElement_Copy.ToString()
                    ElseIf m_FactorTypeConstraint = StackingEventFactorTypeRole.A Then
                        Dim selectObject_Action As StackingEventAction = New StackingEventAction _
                                                                            (selectedKey, _
                                                                             m_CachedFactorTypes.Values.ToList)
                        selectObject_Action.Name = selectedKey

                        Dim selectArray_Actions As StackingEventAction() = {selectObject_Action}
                        Dim selectElement_Copy As XElement = StackingEventAction.ToCopy(selectArray_Actions)

                        select_Element = selectElement_Copy.ToString()
                    End If
                End If
            End If
        End If

        Return select_Element
    End Function

    Private Sub _CopySelectedItem_ToClipboard()
        Dim selectText As String = _CopySelectedItem()

        ' Only copy to the clipboard if the string contains text
        If selectText <> String.Empty Then
            ' Written as plain text, so the clipboard receives the XML string itself; Ctrl+C and
            ' the Copy menu item both arrive here.
            My.Computer.Clipboard.SetText(selectText, TextDataFormat.Text)
        End If
    End Sub

    ' -----------------------------------------------------------------------------------
    ' Exposed Methods
    ' -----------------------------------------------------------------------------------

    Public Sub Expose_FactorTypes(ByVal source As List(Of StackingEventFactorType))
        ' List rows, measured width and cache are reset together, so nothing from a previous call
        ' survives.
        u_MainListView.Items.Clear()
        m_ColumnWidth = 0
        m_CachedFactorTypes = New Dictionary(Of String, StackingEventFactorType)

        ' A temporary auto-sizing label in the list's font measures each name in pixels; it is
        ' parented to this control and disposed after the loop.
        Dim tempLabel As New Label With {.Parent = Me, _
                                         .Font = u_MainListView.Font, _
                                         .AutoSize = True}

        For Each sourceItem As StackingEventFactorType In source
            ' Types whose role is B are shown whatever the constraint is.
            If sourceItem.Role = m_FactorTypeConstraint OrElse _
               sourceItem.Role = StackingEventFactorTypeRole.B Then

                u_MainListView.Items.Add(_CreateItem(sourceItem))

                tempLabel.Text = sourceItem.Name
                tempLabel.Refresh()
                ' Keeps the largest width seen, so names measuring 80 and 120 pixels leave 120.
                m_ColumnWidth = If(tempLabel.Width > m_ColumnWidth, tempLabel.Width, m_ColumnWidth)

                ' Dictionary.Add throws ArgumentException on a duplicate XmlElementName, and by
                ' then the row for that type has already been added to the list.
                m_CachedFactorTypes.Add(sourceItem.XmlElementName, sourceItem)
            End If
        Next

        tempLabel.Dispose()
    End Sub

    ''' <summary>
    ''' Assigns the given trait list to the cached type named typeXmlName when at least one trait
    ''' has a matching or B role; unknown names are ignored. The whole list is assigned, including
    ''' traits of other roles, while an empty list leaves the type's traits as they were. These
    ''' traits decide whether copy, drag and double-click act on the type.
    ''' </summary>
    Public Sub Expose_FactorTraits(ByVal typeXmlName As String, ByVal traits As List(Of StackingEventFactorTrait))
        If m_CachedFactorTypes.ContainsKey(typeXmlName) Then
            Dim tempItemType As StackingEventFactorType = m_CachedFactorTypes(typeXmlName)

            For Each sourceTrait As StackingEventFactorTrait In traits
                If sourceTrait.Role = m_FactorTypeConstraint OrElse _
                   sourceTrait.Role = StackingEventFactorTypeRole.B Then
                    tempItemType.Traits = traits
                End If
            Next
        End If
    End Sub

    ' -----------------------------------------------------------------------------------
    ' Event Handlers
    ' -----------------------------------------------------------------------------------

    Private Sub u_MainListView_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_MainListView.ClientSizeChanged
        ' Repeats the sizing from the View setter so columns stay fitted after a resize.
        If u_MainListView.View = Windows.Forms.View.Details Then
            u_MainListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

        ElseIf u_MainListView.View = Windows.Forms.View.List Then
            u_MainListView.Columns(0).Width = m_ColumnWidth
        End If
    End Sub

    ''' <summary>
    ''' Makes the same checks as _CopySelectedItem, but raises _AddFactor with a newly built factor
    ''' instead of serialising it. Nothing is raised for an unknown key, a type without traits, or a
    ''' constraint other than Q or A.
    ''' </summary>
    Private Sub u_MainListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_MainListView.DoubleClick
        If u_MainListView.SelectedItems.Count = 1 Then
            Dim selectedKey As String = u_MainListView.SelectedItems(0).ImageKey

            If m_CachedFactorTypes.ContainsKey(selectedKey) = True Then
                ' This ensures that the selected item has traits and is therefore meant to be created by a user into the designer.
                If m_CachedFactorTypes(selectedKey).Traits.Count > 0 Then
                    ' We pass our internal copy of a FactorType to the system using a _AddFactor event.
                    ' Event handlers will then get a, presumably unique, clean copy for use by the designer.
                    If m_FactorTypeConstraint = StackingEventFactorTypeRole.Q Then
                        Dim selectObject_Qualifier As New StackingEventQualifier(selectedKey, _
                                                                                 m_CachedFactorTypes.Values.ToList)
                        selectObject_Qualifier.Name = selectedKey

                        ' Handlers receive the qualifier built here, typed as
                        ' IStackingEventFactor.
                        RaiseEvent _AddFactor(Me, selectObject_Qualifier)
                    ElseIf m_FactorTypeConstraint = StackingEventFactorTypeRole.A Then
                        Dim selectObject_Action As New StackingEventAction(selectedKey, _
                                                                           m_CachedFactorTypes.Values.ToList)
                        selectObject_Action.Name = selectedKey

                        RaiseEvent _AddFactor(Me, selectObject_Action)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a copy-only drag carrying the same XML text as the clipboard path, and any exception
    ''' from DoDragDrop is caught and dropped.
    ''' </summary>
    Private Sub u_MainListView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles u_MainListView.ItemDrag
        Dim select_Element As String = _CopySelectedItem()

        ' Only drag if the selected item is non-null
        Try
            If select_Element <> String.Empty Then
                u_MainListView.DoDragDrop(select_Element, _
                                          DragDropEffects.Copy)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ' -----------------------------------------------------------------------------------
    ' Menu Handlers
    ' -----------------------------------------------------------------------------------

    Private Sub u_CopyMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_CopyMenuItem.Click
        _CopySelectedItem_ToClipboard()
    End Sub

    Private Sub u_IconViewMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_IconViewMenuItem.Click
        ' Menu items go through the View property rather than the inner list, so sizing and check
        ' marks are updated too.
        Me.View = Windows.Forms.View.LargeIcon
    End Sub

    Private Sub u_DetailsViewMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_DetailsViewMenuItem.Click
        Me.View = Windows.Forms.View.Details
    End Sub

    Private Sub u_ListViewMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_ListViewMenuItem.Click
        Me.View = Windows.Forms.View.List
    End Sub

    Private Sub u_MainListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles u_MainListView.KeyUp
        ' Ctrl+C on the list copies through the same path as the Copy menu item.
        If e.Control = True AndAlso e.KeyCode = Keys.C Then
            _CopySelectedItem_ToClipboard()
        End If
    End Sub

    Private Sub u_TileViewMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_TileViewMenuItem.Click
        Me.View = Windows.Forms.View.Tile
    End Sub

End Class
