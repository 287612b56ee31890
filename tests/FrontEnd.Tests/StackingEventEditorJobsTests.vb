Imports System.Reflection
Imports System.Windows.Forms
Imports SeltaVo.Pathfinder.StackingEventEditor

' Stacking event editor (002): the editor hosted as the example hosts it, against the Pathfinder
' server stand-in on 127.0.0.1:9500.
Public Class StackingEventEditorJobsTests
    Implements IDisposable

    Private Shared ReadOnly SampleGroup As String = Path.Combine(RunningProgram.Root, "examples", "StackingEventEditorHost", "SampleGroup.xml")
    Private ReadOnly m_Host As New Form With {.ClientSize = New Drawing.Size(1000, 700)}
    Private ReadOnly m_Group As StackingEventGroup = StackingEventGroup.Ingest_FromFile(New FileInfo(SampleGroup))
    Private ReadOnly m_Editor As New StackingEventEditor With {.Dock = DockStyle.Fill, .PathfinderPCServerIP = "127.0.0.1"}
    Private m_Saved As String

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
        Answering(Sub()
                      Pump(1000)
                      Find(Of Button)(GroupScreen, "u_CancelButton").PerformClick()
                      Pump(500)
                  End Sub, New Action(Of Form)(Sub(dialog)
                                                   Dim question As Boolean = dialog.GetType().Name = "MessageBoxForm"
                                                   dialog.DialogResult = If(Not question, DialogResult.Cancel, If(Messages.Last().Contains("reconnect"), DialogResult.No, DialogResult.Yes))
                                               End Sub))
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

    Private Shared Function PumpUntil(condition As Func(Of Boolean), Optional ms As Integer = 10000) As Boolean
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do Until condition()
            If Date.Now > until Then Return False
            Pump(50)
        Loop
        Return True
    End Function

    Private Sub EditEvent(index As Integer)
        Dim events As ListView = Find(Of ListView)(GroupScreen, "u_StackingEventsList")
        For Each item As ListViewItem In events.Items
            item.Selected = (item.Index = index)
        Next
        Find(Of Button)(GroupScreen, "u_EditButton").PerformClick()
    End Sub

    Private Shared Function Menu(screen As Control, name As String) As ContextMenuStrip
        Return DirectCast(screen.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(screen), ContextMenuStrip)
    End Function

    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    <Fact>
    Public Sub AnEditedEventKeepsItsPlaceAndADuplicateNameIsRefused()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            EditEvent(1)
            Assert.True(EventScreen.Visible)
            Assert.Equal("Button_Route", Find(Of TextBox)(EventScreen, "u_StackingEventName").Text)
            Assert.Equal("All", Find(Of ComboBox)(EventScreen, "u_StackingEventQualifierLogic").Text)
            Dim name As TextBox = Find(Of TextBox)(EventScreen, "u_StackingEventName")
            name.Text = "Renamed"
            name.DataBindings("Text").WriteValue()
            Find(Of Button)(EventScreen, "u_OkButton").PerformClick()
            Assert.True(GroupScreen.Visible)
            Assert.Equal("Renamed", m_Group.StackingEvents(1).Name)

            Find(Of Button)(GroupScreen, "u_AddButton").PerformClick()
            name = Find(Of TextBox)(EventScreen, "u_StackingEventName")
            name.Text = "Mic_Live"
            name.DataBindings("Text").WriteValue()
            Answering(Sub() Find(Of Button)(EventScreen, "u_OkButton").PerformClick(), DialogResult.OK)
            Assert.Contains("Cannot add duplicate", Messages.Single())
            Assert.Equal(2, m_Group.StackingEvents.Count)
            Answering(Sub() Find(Of Button)(EventScreen, "u_CancelButton").PerformClick(), DialogResult.Yes)
            Assert.Contains("Changes have been made", Messages.Last())
            Assert.True(GroupScreen.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AFactorFromThePaletteGetsTraitEditorsAndItsValueIsSaved()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            EditEvent(0)
            Menu(EventScreen, "u_AddFactorMenu").Items("u_AddQualifierMenuItem").PerformClick()
            Dim palette As ListView = Find(Of ListView)(Find(Of Control)(EventScreen, "u_QualifierPaletteListView"), "u_MainListView")
            Assert.True(PumpUntil(Function() palette.Items.Count > 0), "palette filled")
            Assert.Equal({"GPI State Change", "Route", "Time Range", "User Button"}, palette.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray())
            palette.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "GPI State Change").Selected = True
            ' A type can be added once its fields have arrived too.
            Dim qualifiers As ListView = Find(Of ListView)(EventScreen, "u_QualifiersListView")
            Assert.True(PumpUntil(Function()
                                      If qualifiers.Items.Count = 1 Then Raise(palette, "OnDoubleClick", EventArgs.Empty)
                                      Return qualifiers.Items.Count = 2
                                  End Function), "factor added")
            Dim traits As Control = Find(Of Control)(EventScreen, "u_FactorTraitsLayoutPanel")
            Assert.True(PumpUntil(Function() traits.Controls.OfType(Of BinaryChoiceTraitEditor).Any()), "trait editors shown")
            Assert.Equal(2, m_Group.StackingEvents.Count)
            Dim high As RadioButton = traits.Controls.OfType(Of BinaryChoiceTraitEditor).Single().Controls.Find("u_ChoiceOne", True).Cast(Of RadioButton).Single()
            Assert.Equal("High", high.Tag)
            ' Edits count once the drop-downs have their lists.
            Dim router As ComboBox = traits.Controls.OfType(Of ComboBoxTraitEditor).First().Controls.Find("u_TraitValueField", True).Cast(Of ComboBox).Single()
            Assert.True(PumpUntil(Function() router.Items.Count > 1), "drop-down filled")
            Pump(500)
            high.PerformClick()
            Find(Of Button)(EventScreen, "u_OkButton").PerformClick()
            Find(Of Button)(GroupScreen, "u_ApplyButton").PerformClick()
            Assert.Contains("<GPIState>High</GPIState>", m_Saved)
            Assert.True(RunningProgram.WaitUntil(Function() server.Output.Contains("< StackEvents Refresh")), server.Output)
        End Using
    End Sub

    <Fact>
    Public Sub FactorsAreCopiedPastedAndRemovedWithTheKeys()
        Using server As New RunningProgram("stubs/PathfinderServer")
            RunningProgram.WaitUntil(Function() RunningProgram.Listening(9500))
            EditEvent(0)
            Dim qualifiers As ListView = Find(Of ListView)(EventScreen, "u_QualifiersListView")
            qualifiers.Items(0).Selected = True
            Raise(qualifiers, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.C))
            Raise(qualifiers, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.V))
            Assert.Equal({"Mic_On_PGM", "Mic_On_PGM1"}, qualifiers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
            Answering(Sub() Raise(qualifiers, "OnKeyUp", New KeyEventArgs(Keys.Delete)), DialogResult.Yes)
            Assert.Equal(1, qualifiers.Items.Count)
            Assert.Equal("Qualifiers (1):", Find(Of Label)(EventScreen, "u_QualifiersListLabel").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedSetsTheLoopInhibitorOfTheSelectedEvents()
        Dim events As ListView = Find(Of ListView)(GroupScreen, "u_StackingEventsList")
        events.Items(0).Selected = True
        events.Items(1).Selected = True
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
                                          user.Focus() : user.Text = "Other"
                                          password.Focus() : password.Text = "Secret"
                                          Find(Of Button)(dialog, "btnOk").Focus()
                                          Find(Of Button)(dialog, "btnOk").PerformClick()
                                      End Sub))
        Assert.Equal("DUserPass", asked & String.Join("|", Messages))
        Assert.Contains("< Login Other Secret", server.Output)
        Messages.Clear()
        Answering(Sub()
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
            Raise(toSend, "OnKeyUp", New KeyEventArgs(Keys.Enter))
            Assert.True(PumpUntil(Function() Find(Of TextBox)(live, "u_LiveRecv").Text.Contains("typed here")), server.Output)
            Assert.Contains("echo typed here", Find(Of TextBox)(live, "u_LiveSend").Text)
            Assert.Contains("< echo typed here", server.Output)
            connection.Disconnect(True)
        End Using
    End Sub
End Class
