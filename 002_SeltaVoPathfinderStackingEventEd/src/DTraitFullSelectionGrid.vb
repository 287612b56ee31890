' Shows a dialog that merges several cached record lists into one list view, narrows the rows with
' Like wildcard searches, and hands back the chosen row's key through SelectedValue and
' DialogResult. A caller passes the lists in through Expose_GetLists, which stores them in Sources
' and rebuilds the view. Later rebuilds reread Sources: on Shown, on Escape, on an empty search
' and on a search that is not narrowing. Sources must therefore be set before any of these happen.
' Searches only remove items from the view, so getting rows back always takes a full rebuild.
' SearchFilter holds the accumulated pattern text and drives the filter labels through its setter
' and data binding.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class DTraitFullSelectionGrid
    Implements INotifyPropertyChanged

    Private m_Sources As Dictionary(Of String, PFSCachedGetList)
    Public Property Sources As Dictionary(Of String, PFSCachedGetList)
        Get
            Return m_Sources
        End Get
        Set(ByVal value As Dictionary(Of String, PFSCachedGetList))
            m_Sources = value

            ' PropertyChanged is raised on every set, even when the value is unchanged.
            OnPropertyChanged(New PropertyChangedEventArgs("Sources"))
        End Set
    End Property

    Private m_SelectedValue As String
    ''' <summary>
    ''' This key is compared as text with each item's Tag to preselect rows on every rebuild, and
    ''' the Select handler overwrites it with the chosen row's Tag.
    ''' </summary>
    Public Property SelectedValue As String
        Get
            Return m_SelectedValue
        End Get
        Set(ByVal value As String)
            m_SelectedValue = value

            OnPropertyChanged(New PropertyChangedEventArgs("SelectedValue"))
        End Set
    End Property

    'Holds a text string of all data that provided the current results
    Private m_SearchFilter As String
    Public Property SearchFilter As String
        Get
            Return m_SearchFilter
        End Get
        Set(ByVal value As String)
            'Manage a label based on whether there is a search filter.
            If Me.m_SearchFilter = String.Empty AndAlso value <> String.Empty Then
                ' The labels are shown only when the filter goes from empty to non-empty, and
                ' hidden whenever the new value is empty. An unset field is Nothing, which VB's =
                ' treats as equal to String.Empty, so the first non-empty filter also shows them.
                Me.u_FilterLabel.Visible = True
                Me.u_FilterConcatLabel.Visible = True
            ElseIf value = String.Empty Then
                Me.u_FilterConcatLabel.Visible = False
                Me.u_FilterLabel.Visible = False
            End If

            Me.m_SearchFilter = value

            OnPropertyChanged(New PropertyChangedEventArgs("SearchFilter"))
        End Set
    End Property

#Region "INotifyDataChanged Interface"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub OnPropertyChanged(ByVal e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
    End Sub

#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' The binding picks up changes through the PropertyChanged event raised by the
        ' SearchFilter setter, so this label tracks every change, including the reset to empty.
        Me.u_FilterConcatLabel.DataBindings.Add("Text", Me, "SearchFilter")
    End Sub

    ''' <summary>
    ''' Replaces Sources wholesale and redraws, which drops any search result but keeps
    ''' SelectedValue for preselection.
    ''' </summary>
    Public Sub Expose_GetLists(ByVal sender As Object, ByVal e As StackingEventFactorExpandEventArgs)
        'Refine the global sources so that repeating values are grouped into one recordset for search & selection.
        Me.Sources = e.GetLists

        Me.Expose_RefinedGetLists(Me.Sources)
    End Sub

    ''' <summary>
    ''' Redraws the list view from scratch, one item per data row of every list, with the cells
    ''' aligned to the merged headers.
    ''' </summary>
    Private Sub Expose_RefinedGetLists(ByVal source As Dictionary(Of String, PFSCachedGetList))
        'Merges recordsets into one list.

        Dim OverallColumnCount As Integer = 0
        Dim CurrentColumnCount As Integer = 0
        Dim RenameOffset As Integer = 0

        Dim MergedColHeaders As New List(Of String)

        With Me.MainListView
            ' Begin updating the listview
            .BeginUpdate()
            .Items.Clear()
            .Columns.Clear()
        End With


        'Ensure that all data is added after all the initial headers
        For Each GetList As PFSCachedGetList In source.Values
            'Build up a representative series of columns to draw the data on
            Dim Cols As List(Of String) = GetList.GetHeaders()
            CurrentColumnCount = Cols.Count
            For i As Integer = 0 To CurrentColumnCount - 1
                ' RenameOffset stays zero in this method, so every list's headers are appended in
                ' dictionary order. For example, lists headed [Status, ID, Name] and [Status, ID,
                ' Host] give six columns, with Status and ID each appearing twice.
                If RenameOffset = 0 Then
                    MergedColHeaders.Add(Cols.Item(i))
                Else
                    MergedColHeaders.Insert(OverallColumnCount + i, Cols.Item(i))
                    OverallColumnCount += 1
                End If
            Next
        Next
        For Each ColHeader As String In MergedColHeaders
            ' Each column's key is the header plus "ColumnHeader", and its width of 100 is
            ' replaced by the autosize at the end.
            Me.MainListView.Columns.Add(String.Format("{0}ColumnHeader", ColHeader), ColHeader, 100)
        Next


        For Each SourceKey As String In source.Keys
            '**Process recordsets in the order that they appear in the file.
            '///Deal with table prefix by splitting SourceKey
            Dim GetList As PFSCachedGetList = source.Item(SourceKey)
            Dim Cols As List(Of String) = GetList.GetHeaders()

            '///Save the first column header for later.
            Dim FirstCol As String
            If SourceKey.Contains(":") Then
                ' Only the text between the first and second colon is used, with '>' trimmed from
                ' its ends. For example, the key "Streams:StreamID>" gives "StreamID", and a key
                ' without a colon falls back to "ID".
                FirstCol = SourceKey.Split(":"c)(1).Trim(">"c)
            Else
                FirstCol = "ID"
            End If

            For Each tRow As DataRow In GetList.GetDataRows()
                'Examine each column to put the value in the middle of rows
                Dim dRow As ListViewItem

                For CNumIndex As Integer = 0 To MergedColHeaders.Count - 1
                    Dim ColHeader As String = MergedColHeaders.Item(CNumIndex)
                    If CNumIndex = 0 Then
                        Dim rString As String
                        ' Column zero is read from every row using the first list's first header
                        ' name, so each list's rows must contain that column or the DataRow
                        ' indexer throws. Its codes 0 to 5 become status text, and any other value
                        ' is shown unchanged.
                        rString = tRow(ColHeader).ToString
                        Select Case rString
                            Case "0" : rString = "Available"
                            Case "1" : rString = "User Locked"
                            Case "2" : rString = "System Locked"
                            Case "3" : rString = "Disabled Stream"
                            Case "4" : rString = "Host Device is Offline"
                            Case "5" : rString = "Service Not Running"
                        End Select

                        dRow = New ListViewItem(rString)
                        ' The Tag defaults to the source key and is replaced below if the row has
                        ' the key column.
                        dRow.Tag = SourceKey
                    ElseIf Cols.Contains(ColHeader) Then
                        ' Columns that belong only to other lists get blank cells, so the subitems
                        ' stay aligned with the merged headers.
                        dRow.SubItems.Add(tRow(ColHeader).ToString)
                    Else
                        dRow.SubItems.Add("")
                    End If
                    If ColHeader = FirstCol Then
                        ' If the key column appears more than once among the merged headers, the
                        ' Tag is simply set again to the same value.
                        dRow.Tag = tRow(ColHeader).ToString
                    End If

                Next

                With Me.MainListView.Items.Add(dRow)
                    ' Items whose Tag equals SelectedValue start selected, so a previous choice is
                    ' highlighted again after each rebuild.
                    .Selected = (.Tag.ToString = Me.SelectedValue)
                End With
            Next
        Next

        With Me.MainListView
            ' End the listview update and redraw the control.
            .EndUpdate()
            ' Resizing by header size replaces the fixed width of 100 given when the columns were
            ' added.
            .AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            .Select()

        End With

    End Sub

    'Passes back the ID to be passed to the procedure
    Private Sub SelectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
     SelectButton.Click, _
     MainListView.DoubleClick

        ' A value is recorded only when exactly one row is selected.
        If Me.MainListView.SelectedItems.Count = 1 Then
            Me.SelectedValue = TryCast(Me.MainListView.SelectedItems.Item(0).Tag, String)
        End If
        ' The dialog closes with OK even without a single selection, in which case the caller sees
        ' the previous SelectedValue.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' SelectedValue is left untouched on cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SearchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchButton.Click
        '*Fool proof against blank search criteria
        If Me.SearchTextBox.Text = String.Empty Then
            ' An empty box resets the filter and restores every row from Sources.
            Me.ClearSearchFilter()
            Exit Sub
        End If

        '*Empty current results
        If Not Me.u_NarrowingSearchCheckBox.Checked Then
            ' A search that is not narrowing starts from the full list, while a narrowing search
            ' filters only the rows still shown.
            Me.ClearSearchFilter()
        End If

        Dim tSearchDelimiter As String = Me.SearchTextBox.Text

        '*Fool proof against missing parenthesis in criteria
        Dim openParenthesisCount As Integer = tSearchDelimiter.Count(Function(indi) indi = "["c)
        Dim closeParenthesisCount As Integer = tSearchDelimiter.Count(Function(indi) indi = "]"c)
        ' Brackets are balanced so the Like pattern has no unclosed character list. For example,
        ' "ab[c" becomes "ab[c]" and "x]" becomes "[x]".
        While openParenthesisCount > closeParenthesisCount
            tSearchDelimiter &= "]"
            closeParenthesisCount = tSearchDelimiter.Count(Function(indi) indi = "]"c)
        End While
        While closeParenthesisCount > openParenthesisCount
            tSearchDelimiter = "[" & tSearchDelimiter
            openParenthesisCount = tSearchDelimiter.Count(Function(indi) indi = "["c)
        End While

        '*Add wildcard pattern if not inserted
        If Not tSearchDelimiter.Contains("*") Then
            ' Without an asterisk the text is wrapped to match anywhere, so "pump" becomes
            ' "*pump*". Writing it back means a repeat search does not wrap it again.
            tSearchDelimiter = "*" & tSearchDelimiter & "*"
        End If

        '*Write the delimiter back into the search box
        Me.SearchTextBox.Text = tSearchDelimiter


        '*Update filter
        If Me.u_NarrowingSearchCheckBox.Checked AndAlso SearchFilter <> String.Empty Then
            ' Narrowing searches accumulate, so "*pump*" followed by "*on*" gives "*pump* AND
            ' *on*", which is the text the bound label shows.
            Me.SearchFilter = Me.SearchFilter & " AND " & tSearchDelimiter
        Else
            Me.SearchFilter = tSearchDelimiter
        End If

        '*Create a list of search results for later removal from the main listview
        Dim unMatchedItems As New List(Of ListViewItem)


        '*Lower the case if necessary
        Dim testDelimiter As String
        If Not Me.u_MatchCaseCheckBox.Checked Then
            ' When case does not matter, both the pattern and the cell texts are lowercased before
            ' Like runs.
            testDelimiter = tSearchDelimiter.ToLower
        Else
            testDelimiter = tSearchDelimiter
        End If


        For Each item As ListViewItem In Me.MainListView.Items
            Dim oMatch As Boolean = False

            '*Match to rows
            If Me.u_MatchCaseCheckBox.Checked Then
                '*Check main item
                oMatch = oMatch OrElse item.Text Like tSearchDelimiter

                ' SubItems also includes the item's own text as its first entry.
                For Each subitem As ListViewItem.ListViewSubItem In item.SubItems
                    '*Check SubItems
                    oMatch = oMatch OrElse subitem.Text Like tSearchDelimiter
                Next
            Else
                oMatch = oMatch OrElse item.Text.ToLower Like testDelimiter
                '*Check main item
                For Each subitem As ListViewItem.ListViewSubItem In item.SubItems
                    '*Check SubItems
                    oMatch = oMatch OrElse subitem.Text.ToLower Like testDelimiter
                Next
            End If


            If Not oMatch Then
                ' Unmatched items are collected here and removed after the loop, because removing
                ' them while enumerating Items would break the For Each.
                unMatchedItems.Add(item)
            End If
        Next

        '*Delete all items in the un-matched list
        For Each item As ListViewItem In unMatchedItems
            ' Removed rows come back only through a rebuild from Sources.
            Me.MainListView.Items.Remove(item)
        Next

    End Sub

    Private Sub SearchTextBox_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SearchTextBox.KeyUp
        ' Escape clears the filter and restores the full list.
        If e.KeyCode = Keys.Escape Then
            Me.ClearSearchFilter()
        End If
    End Sub

    Private Sub MainListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainListView.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.ClearSearchFilter()
        End If
    End Sub

    Private Sub MainListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainListView.SelectedIndexChanged
        ' The Select button is enabled only while at least one row is selected.
        Me.SelectButton.Enabled = (Me.MainListView.SelectedItems.Count > 0)
    End Sub

    Private Sub DTraitFullSelectionGrid_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' Each showing starts with an empty filter and a fresh list, with SelectedValue
        ' preselected.
        Me.ClearSearchFilter()
    End Sub

    Private Sub DTraitFullSelectionGrid_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            ' Hiding the form drops the items but keeps the columns and Sources, and the Shown
            ' handler rebuilds them.
            Me.MainListView.Items.Clear()
        End If
    End Sub

    Private Sub ClearSearchFilter()
        ' Setting the filter to empty hides the filter labels before the full rebuild.
        Me.SearchFilter = ""
        Me.Expose_RefinedGetLists(Me.Sources)
    End Sub

End Class
