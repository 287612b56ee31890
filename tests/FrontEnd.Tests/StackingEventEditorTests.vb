Imports System.Windows.Forms
Imports SeltaVo.Pathfinder.StackingEventEditor

' Stacking event editor (002): groups and events through XML, the one-event screen, and the screens.
Public Class StackingEventEditorTests
    Implements IDisposable

    Private Shared ReadOnly SampleGroup As String = Path.Combine(RunningProgram.Root, "examples", "StackingEventEditorHost", "SampleGroup.xml")
    Private ReadOnly m_Host As New Form With {.ClientSize = New Drawing.Size(900, 650)}

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub AGroupReadFromAFileIsWrittenBackTheSame()
        Dim group As StackingEventGroup = StackingEventGroup.Ingest_FromFile(New FileInfo(SampleGroup))
        Dim first As StackingEvent = group.StackingEvents(0)
        Assert.Equal(2, group.StackingEvents.Count)
        Assert.Equal(QualifierLogicType.Any, first.Logic)
        Assert.Equal("Route", first.Qualifiers(0).Type)
        Assert.Equal({1, 1, 1, 1}, {first.ActionsIfMet.Count, first.DelayedActionsIfMet.Count, first.ActionsIfNotMet.Count, first.DelayedActionsIfNotMet.Count})
        Assert.Equal(1500, first.IfMetDelay.TotalMilliseconds)
        Assert.Equal("lllll", first.ActionsIfMet(0).GetTrait("GPOState"))

        Dim written As String = Path.GetTempFileName()
        File.WriteAllText(written, StackingEventGroup.ToXML(group).ToString())
        Dim again As StackingEventGroup = StackingEventGroup.Ingest_FromFile(New FileInfo(written))
        File.Delete(written)
        ' Version is the group's last-modified time, which reading a file stamps anew (SaveLocation).
        Assert.Equal(WithoutVersion(group), WithoutVersion(again))
    End Sub

    Private Shared Function WithoutVersion(group As StackingEventGroup) As String
        Dim xml As XElement = StackingEventGroup.ToXML(group)
        xml.Element("Version").Remove()
        Return xml.ToString()
    End Function

    <Fact>
    Public Sub CopiedEventsPasteAsTheSameEvents()
        Dim group As StackingEventGroup = StackingEventGroup.Ingest_FromFile(New FileInfo(SampleGroup))
        Dim events As StackingEvent() = group.StackingEvents.ToArray()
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
        For Each typed As String In {"90000", "0", "250"}
            Answering(Sub() Find(Of Button)(screen, "u_DelayIfMetEllipsisButton").PerformClick(),
                      New Action(Of Form)(Sub(dialog)
                                              Find(Of TextBox)(dialog, "u_Value_TextBox").Text = typed
                                              Find(Of Button)(dialog, "u_OK_Button").PerformClick()
                                          End Sub), DialogResult.OK)
            Assert.Equal(Math.Min(60000, Math.Max(1, CInt(typed))), stackingEvent.IfMetDelay.TotalMilliseconds)
        Next
    End Sub

    <Fact>
    Public Sub EveryScreenConstructsAndShows()
        Dim editor As New StackingEventEditor With {.Dock = DockStyle.Fill}
        m_Host.Controls.Add(editor)
        m_Host.Show()
        Pump(200)
        Assert.True(editor.Visible)
        Dim forms As Form() = {New DDelayTime, New DUserPass, New DTraitFullSelectionGrid With {.Sources = New Dictionary(Of String, PFSCachedGetList)}, New StackingEventFactorPalette, New PFSLiveData,
                               New DStackingEventEditorOptions, New Dialogs.DAbortRetryIgnoreSaveAs, New DTraitFunctionEditor, New DDateTraitEditor,
                               New DServerAddress, New DStackEventAdvanced(10, 100, False)}
        For Each screen As Form In forms
            screen.Show()
            Pump(50)
            Assert.True(screen.Visible, screen.GetType().Name)
            screen.Close()
        Next
        Dim controls As Control() = {New StackingEventGroupList, New StackingEventList}
        For Each screen As Control In controls
            m_Host.Controls.Add(screen)
            Assert.True(screen.Visible, screen.GetType().Name)
        Next
    End Sub
End Class
