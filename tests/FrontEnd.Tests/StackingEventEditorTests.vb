Imports System.Windows.Forms
Imports SeltaVo.Pathfinder.StackingEventEditor

' Stacking event editor (002): groups and events through XML, the one-event screen, and the screens.
Public Class StackingEventEditorTests
    Implements IDisposable

    ''' <summary>
    ''' The sample holds two events; the first has one qualifier and one action in each of its four
    ''' action lists.
    ''' </summary>
    Private Shared ReadOnly SampleGroup As String = Path.Combine(RunningProgram.Root, "examples", "StackingEventEditorHost", "SampleGroup.xml")
    ''' <summary>
    ''' Host for the event screen test only; CloseAll closes it after each test.
    ''' </summary>
    Private ReadOnly m_Host As New Form With {.ClientSize = New Drawing.Size(900, 650)}

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub AGroupReadFromAFileIsWrittenBackTheSame()
        ' Reads the sample, checks what it holds, then writes it out and reads it back: the XML of
        ' the reread group must equal the written text.
        Dim group As StackingEventGroup = StackingEventGroup.Ingest_FromFile(New FileInfo(SampleGroup))
        Dim first As StackingEvent = group.StackingEvents(0)
        Assert.Equal(2, group.StackingEvents.Count)
        Assert.Equal(QualifierLogicType.Any, first.Logic)
        Assert.Equal("Route", first.Qualifiers(0).Type)
        Assert.Equal({1, 1, 1, 1}, {first.ActionsIfMet.Count, first.DelayedActionsIfMet.Count, first.ActionsIfNotMet.Count, first.DelayedActionsIfNotMet.Count})
        Assert.Equal(1500, first.IfMetDelay.TotalMilliseconds)
        Assert.Equal("lllll", first.ActionsIfMet(0).GetTrait("GPOState"))

        Dim written As String = Path.GetTempFileName()
        Dim saved As XElement = StackingEventGroup.ToXML(group)
        ' The Version element is set to a fixed date before writing, so the reread group must
        ' carry that value through unchanged.
        saved.Element("Version").Value = New Date(2020, 1, 2, 3, 4, 5).ToString()
        File.WriteAllText(written, saved.ToString())
        Dim again As StackingEventGroup = StackingEventGroup.Ingest_FromFile(New FileInfo(written))
        File.Delete(written)
        Assert.Equal(saved.ToString(), StackingEventGroup.ToXML(again).ToString())
    End Sub

    <Fact>
    Public Sub CopiedEventsPasteAsTheSameEvents()
        Dim group As StackingEventGroup = StackingEventGroup.Ingest_FromFile(New FileInfo(SampleGroup))
        Dim events As StackingEvent() = group.StackingEvents.ToArray()
        ' ToCopy then Ingest_FromPaste must give every event back with identical XML, in the same
        ' order.
        Dim pasted As StackingEvent() = StackingEvent.Ingest_FromPaste(StackingEvent.ToCopy(events))
        Assert.Equal(events.Select(Function(e) StackingEvent.ToXML(e).ToString()), pasted.Select(Function(e) StackingEvent.ToXML(e).ToString()))
    End Sub

    <Fact>
    Public Sub TheDelayDialogsValueIsClampedTo1To60000Milliseconds()
        Dim screen As New StackingEventList With {.Dock = DockStyle.Fill}
        m_Host.Controls.Add(screen)
        m_Host.Show()
        Dim stackingEvent As New StackingEvent("Delayed")
        screen.Expose(stackingEvent)
        ' Each typed value is clamped: 90000 gives 60000 ms, 0 gives 1 ms, and 250 stays 250 ms.
        For Each typed As String In {"90000", "0", "250"}
            ' The first answer fills the dialog and presses its OK; the trailing OK answers any
            ' further dialog that opens.
            Answering(Sub() Find(Of Button)(screen, "u_DelayIfMetEllipsisButton").PerformClick(),
                      New Action(Of Form)(Sub(dialog)
                                              Find(Of TextBox)(dialog, "u_Value_TextBox").Text = typed
                                              Find(Of Button)(dialog, "u_OK_Button").PerformClick()
                                          End Sub), DialogResult.OK)
            Assert.Equal(Math.Min(60000, Math.Max(1, CInt(typed))), stackingEvent.IfMetDelay.TotalMilliseconds)
        Next
    End Sub
End Class
