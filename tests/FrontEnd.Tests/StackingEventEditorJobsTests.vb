Imports System.Reflection
Imports System.Windows.Forms
Imports SeltaVo.Pathfinder.StackingEventEditor

' Stacking event editor (002): the editor hosted as the example hosts it, against the Pathfinder
' server stand-in on 127.0.0.1:9500.
Public Class StackingEventEditorJobsTests
    Implements IDisposable

    ''' <summary>
    ''' The sample holds two events, Mic_Live then Button_Route, and the assertions below rely on
    ''' that content and order.
    ''' </summary>
    Private Shared ReadOnly SampleGroup As String = Path.Combine(RunningProgram.Root, "examples", "StackingEventEditorHost", "SampleGroup.xml")
    ''' <summary>
    ''' A fixed size keeps the editor's controls on screen, since ClickOn and ClickItem work in
    ''' screen coordinates with the real mouse.
    ''' </summary>
    Private ReadOnly m_Host As New Form With {.ClientSize = New Drawing.Size(1000, 700)}
    ''' <summary>
    ''' Read afresh for each test, as xUnit builds a new instance of the class per test, so one
    ''' test's edits never reach another.
    ''' </summary>
    Private ReadOnly m_Group As StackingEventGroup = StackingEventGroup.Ingest_FromFile(New FileInfo(SampleGroup))
    ''' <summary>
    ''' Loopback points the editor at the server program that the connected tests start on port
    ''' 9500; tests without it meet a refused connection.
    ''' </summary>
    Private ReadOnly m_Editor As New StackingEventEditor With {.Dock = DockStyle.Fill, .PathfinderPCServerIP = "127.0.0.1"}
    Private m_Saved As String

    ''' <summary>
    ''' Messages and Dialogs are module-wide, so they are cleared before each test. The save handler
    ''' turns the group the editor hands over into XML text in m_Saved and reports success, so a
    ''' group Apply completes without writing a file.
    ''' </summary>
    Public Sub New()
        Messages.Clear()
        Dialogs.Clear()
        m_Host.Controls.Add(m_Editor)
        m_Host.Show()
        m_Editor.Expose(m_Group)
        AddHandler m_Editor._SaveStackingEventGroup, Sub(s, e)
                                                         m_Saved = StackingEventGroup.ToXML(e.StackingEventGroupToSave).ToString()
                                                         e.Successful = True
                                                     End Sub
    End Sub

    ' The editor is closed as a user closes it (Cancel, discarding changes), which ends the
    ' connection before the form goes; a dropped connection is not taken up again.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' After a pump lets pending work finish, group Cancel is pressed. Answering records a
        ' box's text before calling the answer, so Messages.Last is the box being answered: a
        ' reconnect question gets No, any other message box Yes, and any other dialog, such as the
        ' address or login one, Cancel.
        Answering(Sub()
                      Pump(1000)
                      Find(Of Button)(GroupScreen, "u_CancelButton").PerformClick()
                      Pump(500)
                  End Sub, New Action(Of Form)(Sub(dialog)
                                                   Dim question As Boolean = dialog.GetType().Name = "MessageBoxForm"
                                                   dialog.DialogResult = If(Not question, DialogResult.Cancel, If(Messages.Last().Contains("reconnect"), DialogResult.No, DialogResult.Yes))
                                               End Sub))
        ' Then the host and any form still open, such as the live data window, are closed.
        CloseAll()
    End Sub

    Private ReadOnly Property GroupScreen As Control
        Get
            Return Find(Of Control)(m_Editor, "u_StackingEventGroupList")
        End Get
    End Property

    Private ReadOnly Property EventScreen As Control
        Get
            Return Find(Of Control)(m_Editor, "u_StackingEventList")
        End Get
    End Property

    ''' <summary>
    ''' Like RunningProgram.WaitUntil, but the waiting runs the message loop in 50 ms slices, so UI
    ''' events and the timer that answers dialogs keep being handled while the condition is polled.
    ''' </summary>
    Private Shared Function PumpUntil(condition As Func(Of Boolean), Optional ms As Integer = 10000) As Boolean
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do Until condition()
            If Date.Now > until Then Return False
            Pump(50)
        Loop
        Return True
    End Function

    Private Sub EditEvent(index As Integer)
        ' Exactly the item at index ends up selected (none if index is out of range); Edit is then
        ' pressed without the mouse.
        Dim events As ListView = Find(Of ListView)(GroupScreen, "u_StackingEventsList")
        For Each item As ListViewItem In events.Items
            item.Selected = (item.Index = index)
        Next
        Find(Of Button)(GroupScreen, "u_EditButton").PerformClick()
    End Sub

    ' Edits the first event and keeps it with OK, then edits the second.
    Private Sub EditFirstThenSecond()
        ' OK goes through the real mouse so focus and validation run as for a user; the second
        ' event's screen is left open for the caller.
        EditEvent(0)
        Pump(500)
        ClickOn(Find(Of Button)(EventScreen, "u_OkButton"))
        EditEvent(1)
    End Sub

    ' Clicks an item of a list with the real mouse, with Shift held when asked.
    Private Shared Sub ClickItem(list As ListView, index As Integer, Optional shift As Boolean = False)
        ' Bounds are relative to the list and ClickOn adds the list's screen position: an item
        ' with Top 20 and Height 17 is clicked at Left + 10, y = 28.
        Dim bounds As Drawing.Rectangle = list.Items(index).Bounds
        If shift Then Xdo("keydown shift")
        ClickOn(list, at:=New Drawing.Point(bounds.Left + 10, bounds.Top + bounds.Height \ 2))
        ' The list reads the selection again on the key's release, which Mono may take a moment to pass on.
        If shift Then Xdo("keyup shift") : Pump(500)
    End Sub

    Private Shared Function Menu(screen As Control, name As String) As ContextMenuStrip
        ' Reads a non-public instance property by name; a wrong name makes GetProperty return
        ' Nothing and the call throw.
        Return DirectCast(screen.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(screen), ContextMenuStrip)
    End Function

    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        ' Invokes a protected OnX method of Control on the target, so the control's overrides and
        ' handlers run as for real input, with no mouse or keyboard.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    <Fact>
    Public Sub AnEditedEventKeepsItsPlaceAndADuplicateNameIsRefused()
        Using server As New RunningProgram("stubs/PathfinderServer")
            ' The result of the wait is not checked; a server that never listens shows up as later
            ' failures.
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            EditFirstThenSecond()
            Assert.True(EventScreen.Visible)
            Assert.Equal("Button_Route", Find(Of TextBox)(EventScreen, "u_StackingEventName").Text)
            Assert.Equal("All", Find(Of ComboBox)(EventScreen, "u_StackingEventQualifierLogic").Text)
            TypeInto(Find(Of TextBox)(EventScreen, "u_StackingEventName"), "Renamed")
            ' Answering OK dismisses any message box so the click cannot hang; Assert.Empty then
            ' shows that none appeared.
            Answering(Sub() ClickOn(Find(Of Button)(EventScreen, "u_OkButton")), DialogResult.OK)
            Assert.Empty(Messages)
            Assert.True(GroupScreen.Visible)
            ' The renamed second event keeps index 1.
            Assert.Equal({"Mic_Live", "Renamed"}, m_Group.StackingEvents.Select(Function(e) e.Name).ToArray())

            Find(Of Button)(GroupScreen, "u_AddButton").PerformClick()
            ' A new event named like the first must be refused with a message, leaving the count
            ' at two.
            TypeInto(Find(Of TextBox)(EventScreen, "u_StackingEventName"), "Mic_Live")
            Answering(Sub() ClickOn(Find(Of Button)(EventScreen, "u_OkButton")), DialogResult.OK)
            Assert.Contains("Cannot add duplicate", Messages.Single())
            Assert.Equal(2, m_Group.StackingEvents.Count)
            ' Cancel after the refused add asks whether to discard changes; Yes returns to the
            ' group screen.
            Answering(Sub() ClickOn(Find(Of Button)(EventScreen, "u_CancelButton")), DialogResult.Yes)
            Assert.Contains("Changes have been made", Messages.Last())
            Assert.True(GroupScreen.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ApplyKeepsTheEventAndStaysOnIt()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            EditEvent(0)
            TypeInto(Find(Of TextBox)(EventScreen, "u_StackingEventDescription"), "Applied")
            ' Apply stores the description in the group while the event screen stays open.
            ClickOn(Find(Of Button)(EventScreen, "u_ApplyButton"))
            Assert.True(EventScreen.Visible)
            Assert.Equal("Applied", m_Group.StackingEvents(0).Description)
            TypeInto(Find(Of TextBox)(EventScreen, "u_StackingEventDescription"), "Applied twice")
            ClickOn(Find(Of Button)(EventScreen, "u_ApplyButton"))
            ClickOn(Find(Of Button)(EventScreen, "u_OkButton"))
            Assert.True(GroupScreen.Visible)
            ' Only the first event changed, and OK keeps the text of the second Apply.
            Assert.Equal({"Applied twice", "A user button routes the CD player"}, m_Group.StackingEvents.Select(Function(e) e.Description).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AFactorFromThePaletteGetsTraitEditorsAndItsValueIsSaved()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            EditEvent(0)
            ' The qualifier there is looked at first, then the new one is named.
            Dim qualifiers As ListView = Find(Of ListView)(EventScreen, "u_QualifiersListView")
            Dim traits As Control = Find(Of Control)(EventScreen, "u_FactorTraitsLayoutPanel")
            ' Gives the event screen time to fill its lists before the mouse is used on them.
            Pump(500)
            ' A log message's multi-line editor keeps its height.
            ClickItem(Find(Of ListView)(EventScreen, "u_DelayedActionsIfMetListView"), 0)
            Assert.True(PumpUntil(Function() traits.Controls.OfType(Of MultilineTextTraitEditor).Any()), "message editor shown")
            Assert.InRange(traits.Controls.OfType(Of MultilineTextTraitEditor).Single().Height, 100, 200)
            ClickItem(qualifiers, 0)
            ' The add item is pressed directly on the non-public context menu, which fills the
            ' qualifier palette.
            Menu(EventScreen, "u_AddFactorMenu").Items("u_AddQualifierMenuItem").PerformClick()
            Dim palette As ListView = Find(Of ListView)(Find(Of Control)(EventScreen, "u_QualifierPaletteListView"), "u_MainListView")
            Assert.True(PumpUntil(Function() palette.Items.Count > 0), "palette filled")
            ' Sorted, so the order the types arrive in does not matter.
            Assert.Equal({"GPI State Change", "Route", "Time Range", "User Button"}, palette.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray())
            palette.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "GPI State Change").Selected = True
            ' A type can be added once its fields have arrived too.
            Assert.True(PumpUntil(Function()
                                      ' The double-click is raised again on every poll while only
                                      ' the original qualifier is listed, since it adds nothing
                                      ' until the fields arrive; it stops at two so no third
                                      ' factor is added.
                                      If qualifiers.Items.Count = 1 Then Raise(palette, "OnDoubleClick", EventArgs.Empty)
                                      Return qualifiers.Items.Count = 2
                                  End Function), "factor added")
            Assert.True(PumpUntil(Function() traits.Controls.OfType(Of BinaryChoiceTraitEditor).Any()), "trait editors shown")
            ' Adding a factor leaves the number of events unchanged.
            Assert.Equal(2, m_Group.StackingEvents.Count)
            ' The binary choice's first option carries the value High in its Tag.
            Dim high As RadioButton = traits.Controls.OfType(Of BinaryChoiceTraitEditor).Single().Controls.Find("u_ChoiceOne", True).Cast(Of RadioButton).Single()
            Assert.Equal("High", high.Tag)
            ' Edits count once the drop-downs have their lists.
            Dim router As ComboBox = traits.Controls.OfType(Of ComboBoxTraitEditor).First().Controls.Find("u_TraitValueField", True).Cast(Of ComboBox).Single()
            ' The click waits until the drop-down has more than one entry, and a pump lets the
            ' lists settle.
            Assert.True(PumpUntil(Function() router.Items.Count > 1), "drop-down filled")
            Pump(500)
            ClickOn(high)
            TypeInto(Find(Of TextBox)(EventScreen, "u_FactorName"), "GPI_Pin")
            ' The first event's logic is Any in the sample; Down then Return picks the next entry,
            ' All, and Tab leaves the box so the choice is taken.
            ClickOn(Find(Of ComboBox)(EventScreen, "u_StackingEventQualifierLogic"))
            Xdo("key Down Return Tab")
            Pump(300)
            ' OK keeps the event, and group Apply calls the save handler, which fills m_Saved.
            ClickOn(Find(Of Button)(EventScreen, "u_OkButton"))
            ClickOn(Find(Of Button)(GroupScreen, "u_ApplyButton"))
            Assert.Contains("<GPIState>High</GPIState>", m_Saved)
            Assert.Equal({"Mic_On_PGM", "GPI_Pin"}, m_Group.StackingEvents(0).Qualifiers.Select(Function(q) q.Name).ToArray())
            Assert.Equal(QualifierLogicType.All, m_Group.StackingEvents(0).Logic)
            ' Lines starting with "< " are what the server received; after the save it must have
            ' got a refresh of the stacking events, and its output is the failure text otherwise.
            Assert.True(RunningProgram.WaitUntil(Function() server.Output.Contains("< StackEvents Refresh")), server.Output)
        End Using
    End Sub

    <Fact>
    Public Sub ATimeOfHoursAndMinutesIsShownWithZeroSeconds()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            ' A time range starting at 9:05 PM with no seconds is added behind the first event's
            ' own qualifier, so it is item 1 in the list.
            m_Group.StackingEvents(0).Qualifiers.Add(StackingEventQualifier.Ingest_FromXML(<TimeRange><Name>Evening</Name><Start>9:05 PM</Start></TimeRange>))
            EditEvent(0)
            Pump(500)
            ClickItem(Find(Of ListView)(EventScreen, "u_QualifiersListView"), 1)
            Dim traits As Control = Find(Of Control)(EventScreen, "u_FactorTraitsLayoutPanel")
            Assert.True(PumpUntil(Function() traits.Controls.OfType(Of TimeTraitEditor).Any()), "time editor shown")
            Pump(500)
            ' The masked box must show the hours and minutes with :00 seconds added.
            Assert.Equal("09:05:00", traits.Controls.OfType(Of TimeTraitEditor).Single().Controls.Find("u_TimeMaskedTextBox", True).Single().Text)
        End Using
    End Sub

    <Fact>
    Public Sub LeavingAnUnchangedEventNameKeepsIt()
        ' No server here: renaming the group, then entering the event name box and leaving it
        ' unchanged through the Apply click, must keep both event names.
        TypeInto(Find(Of TextBox)(GroupScreen, "u_StackingEventGroupName"), "Studio_B")
        ClickOn(Find(Of TextBox)(GroupScreen, "u_StackingEventName"))
        ClickOn(Find(Of Button)(GroupScreen, "u_ApplyButton"))
        Assert.Contains("<Name>Studio_B</Name>", m_Saved)
        Assert.Equal({"Mic_Live", "Button_Route"}, m_Group.StackingEvents.Select(Function(e) e.Name).ToArray())
    End Sub

    <Fact>
    Public Sub ACheckBoxClickedWithTwoEventsSelectedChangesThoseTwoOnly()
        ' Enabled becomes False, True, False for the three events.
        m_Group.StackingEvents.Add(New StackingEvent("Third"))
        m_Group.StackingEvents(0).Enabled = False
        m_Group.StackingEvents(1).Enabled = True
        m_Group.StackingEvents(2).Enabled = False
        Dim events As ListView = Find(Of ListView)(GroupScreen, "u_StackingEventsList")
        Pump(300)
        ' Clicks on 0 then 1 leave only item 1 selected; the Shift click on 2 extends it to 1 and
        ' 2, whose True and False make the box Indeterminate.
        ClickItem(events, 0)
        ClickItem(events, 1)
        ClickItem(events, 2, shift:=True)
        Dim enabled As CheckBox = Find(Of CheckBox)(GroupScreen, "u_StackingEventEnabled")
        Assert.Equal(CheckState.Indeterminate, enabled.CheckState)
        ClickOn(enabled)
        ' Under load Mono may hand the click on after ClickOn has stopped pumping.
        PumpUntil(Function() enabled.CheckState <> CheckState.Indeterminate, 3000)
        ' The click sets Checked for the two selected events only, which gives False, True, True.
        Assert.Equal(CheckState.Checked, enabled.CheckState)
        ' Moving the focus to the group name commits the check to the events.
        ClickOn(Find(Of TextBox)(GroupScreen, "u_StackingEventGroupName"))
        Assert.Equal({False, True, True}, m_Group.StackingEvents.Select(Function(e) e.Enabled).ToArray())
        ' A later edit of one event leaves the earlier selection as it is.
        ClickItem(events, 0)
        TypeInto(Find(Of TextBox)(GroupScreen, "u_StackingEventName"), "First_Only")
        ClickOn(Find(Of TextBox)(GroupScreen, "u_StackingEventGroupName"))
        ' Only the first event is renamed.
        Assert.Equal({"First_Only", "Button_Route", "Third"}, m_Group.StackingEvents.Select(Function(e) e.Name).ToArray())
    End Sub

    <Fact>
    Public Sub TheDetailsFollowMoveUpAndPaste()
        Dim events As ListView = Find(Of ListView)(GroupScreen, "u_StackingEventsList")
        Dim name As TextBox = Find(Of TextBox)(GroupScreen, "u_StackingEventName")
        Pump(300)
        ClickItem(events, 1)
        ' Moving the second event up puts Button_Route first, and the name box follows the moved
        ' selection.
        ClickOn(Find(Of LinkLabel)(GroupScreen, "u_StackingEventMoveUpLink"))
        Assert.Equal("Button_Route", m_Group.StackingEvents(0).Name)
        Assert.Equal(events.SelectedItems(0).Text, name.Text)
        ClickOn(Find(Of LinkLabel)(GroupScreen, "u_StackingEventCopyLink"))
        ' Copy then paste adds a third event; the name box must show the selected item's text, or
        ' be empty when nothing is selected after the paste.
        ClickOn(Find(Of LinkLabel)(GroupScreen, "u_StackingEventPasteLink"))
        Assert.Equal(3, m_Group.StackingEvents.Count)
        Assert.Equal(events.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).DefaultIfEmpty("").First(), name.Text)
    End Sub

    <Fact>
    Public Sub CancelOnAnUnchangedEventClosesWithoutAsking()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            ' With the second event opened but unchanged, Cancel must close with no question; the
            ' No answer only keeps a stray box from hanging the test.
            EditFirstThenSecond()
            Pump(500)
            Answering(Sub() ClickOn(Find(Of Button)(EventScreen, "u_CancelButton")), DialogResult.No)
            Assert.Empty(Messages)
            Assert.True(GroupScreen.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AnEventWithNoDelaysCanBeLeftAndTheGroupSaved()
        ' No server here. The second event has no delay; entering its if-met delay field, leaving
        ' with Tab and applying must raise no message, keep the delay at 0 ms and save the group.
        Dim events As ListView = Find(Of ListView)(GroupScreen, "u_StackingEventsList")
        Pump(300)
        ClickItem(events, 1)
        Answering(Sub()
                      ClickOn(Find(Of TextBox)(GroupScreen, "u_StackingEventActionsIfMetDelay"))
                      Xdo("key Tab")
                      Pump(300)
                      ClickOn(Find(Of Button)(GroupScreen, "u_ApplyButton"))
                  End Sub, DialogResult.OK)
        Assert.Empty(Messages)
        Assert.Equal(0, m_Group.StackingEvents(1).IfMetDelay.TotalMilliseconds)
        Assert.Contains("Button_Route", m_Saved)
    End Sub

    <Fact>
    Public Sub FactorsAreCopiedPastedAndRemovedWithTheKeys()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            EditEvent(0)
            Dim qualifiers As ListView = Find(Of ListView)(EventScreen, "u_QualifiersListView")
            qualifiers.Items(0).Selected = True
            ' Key-up events are raised directly: Control+C copies the selected qualifier and
            ' Control+V pastes it under its name with 1 appended.
            Raise(qualifiers, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.C))
            Raise(qualifiers, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.V))
            Assert.Equal({"Mic_On_PGM", "Mic_On_PGM1"}, qualifiers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
            ' Delete asks for confirmation; Yes removes one qualifier, and the label's count
            ' follows.
            Answering(Sub() Raise(qualifiers, "OnKeyUp", New KeyEventArgs(Keys.Delete)), DialogResult.Yes)
            Assert.Equal(1, qualifiers.Items.Count)
            Assert.Equal("Qualifiers (1):", Find(Of Label)(EventScreen, "u_QualifiersListLabel").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedSetsTheLoopInhibitorOfTheSelectedEvents()
        Dim events As ListView = Find(Of ListView)(GroupScreen, "u_StackingEventsList")
        ' Both events are selected through the property, not the mouse.
        events.Items(0).Selected = True
        events.Items(1).Selected = True
        ' The advanced dialog is worked through its own controls; 3 per 50 ms must reach both
        ' selected events.
        Answering(Sub() Find(Of Button)(GroupScreen, "u_AdvancedButton").PerformClick(),
                  New Action(Of Form)(Sub(dialog)
                                          DirectCast(dialog.Controls.Find("nudMaxCount", True)(0), NumericUpDown).Value = 3
                                          DirectCast(dialog.Controls.Find("nudPerMilliseconds", True)(0), NumericUpDown).Value = 50
                                          Find(Of Button)(dialog, "btnOk").PerformClick()
                                      End Sub))
        Assert.Equal({3, 3}, m_Group.StackingEvents.Select(Function(e) e.LoopInhibitorMaxCount).ToArray())
        Assert.Equal({50, 50}, m_Group.StackingEvents.Select(Function(e) e.LoopInhibitorPerMilliseconds).ToArray())
    End Sub

    <Fact>
    Public Sub ARefusedConnectionAsksForTheServerAddress()
        ' No server is running, so the connection is refused and the editor asks for an address;
        ' the dialog's type name is recorded, the dialog is cancelled, and the event screen still
        ' opens.
        Dim asked As String = ""
        Answering(Sub()
                      EditEvent(0)
                      PumpUntil(Function() asked <> "", 5000)
                  End Sub,
                  New Action(Of Form)(Sub(dialog)
                                          asked = dialog.GetType().Name
                                          dialog.DialogResult = DialogResult.Cancel
                                      End Sub))
        Assert.Equal("DServerAddress", asked)
        Assert.True(EventScreen.Visible)
    End Sub

    <Fact>
    Public Sub ARefusedLoginAsksForCredentialsAndADroppedConnectionOffersToReconnect()
        ' The server is started with the login given on its command line, so the editor must ask
        ' for credentials before it gets any lists.
        Using server As New RunningProgram("stubs/PathfinderServer", "--login Other Secret")
        RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
        Dim asked As String = ""
        Answering(Sub()
                      EditEvent(0)
                      PumpUntil(Function() server.Output.Contains("< GetList StackEventChildren"))
                  End Sub,
                  New Action(Of Form)(Sub(dialog)
                                          asked = dialog.GetType().Name
                                          Dim user As TextBox = Find(Of TextBox)(dialog, "txtUsername")
                                          Dim password As TextBox = Find(Of TextBox)(dialog, "txtPassword")
                                          ' Fields and buttons laid out large enough to use.
                                          asked &= If(user.Width > 150 AndAlso password.Width > 150 AndAlso Find(Of Button)(dialog, "btnOk").Height >= 20, "", " squashed")
                                          ' Each field takes the focus before its text is set, as
                                          ' when a user moves through it.
                                          user.Focus() : user.Text = "Other"
                                          password.Focus() : password.Text = "Secret"
                                          Find(Of Button)(dialog, "btnOk").Focus()
                                          Find(Of Button)(dialog, "btnOk").PerformClick()
                                      End Sub))
        ' The dialog's type name with nothing appended means the sizes were usable and no message
        ' box appeared, since an empty Messages joins to "".
        Assert.Equal("DUserPass", asked & String.Join("|", Messages))
        Assert.Contains("< Login Other Secret", server.Output)
        Messages.Clear()
        Answering(Sub()
                      ' Stopping the server mid-session drops the connection; the editor's
                      ' question about reconnecting is answered No, and the Using block's own
                      ' Dispose later finds the process ended.
                      server.Dispose()
                      PumpUntil(Function() Messages.Count > 0, 5000)
                  End Sub, DialogResult.No)
        Assert.Contains("would you like to attempt to reconnect?", Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub LiveDataShowsTheTrafficAndSendsWhatIsTyped()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            ' The connector and live data window are used on their own, without the editor, and
            ' the final CloseAll closes the window.
            Dim connection As New PFSConnector("127.0.0.1")
            Dim live As New PFSLiveData
            live.LinkConnection(connection)
            live.Show()
            connection.Connect()
            Assert.True(PumpUntil(Function() connection.Connected), "connected")
            connection.Login("Admin", "Admin")
            Assert.True(PumpUntil(Function() connection.LoggedIn), "logged in")
            Dim toSend As TextBox = Find(Of TextBox)(live, "u_ToSendText")
            toSend.Text = "echo typed here"
            ' Enter's key-up on the send box sends the typed line; the reply must appear in the
            ' received pane, the line in the sent pane, and the server's log must show it
            ' received.
            Raise(toSend, "OnKeyUp", New KeyEventArgs(Keys.Enter))
            Assert.True(PumpUntil(Function() Find(Of TextBox)(live, "u_LiveRecv").Text.Contains("typed here")), server.Output)
            Assert.Contains("echo typed here", Find(Of TextBox)(live, "u_LiveSend").Text)
            Assert.Contains("< echo typed here", server.Output)
            connection.Disconnect(True)
        End Using
    End Sub
End Class
