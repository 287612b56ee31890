' PathfinderUtilities (006): FolderWatch as a COM caller uses it.
Public Class FolderWatchTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own uniquely named folder under the temp folder, so runs never
    ''' see each other's files. Dispose deletes it with all its contents.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "fw_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' WithEvents lets the Handles clauses below wire this watcher's FileAdded, FileChanged and
    ''' FileDeleted events to this instance.
    ''' </summary>
    Private WithEvents m_Watch As New PathfinderUtilities.FolderWatch
    ''' <summary>
    ''' Handlers may run on a timer thread, so every read or write of this list goes through
    ''' SyncLock m_Events.
    ''' </summary>
    Private ReadOnly m_Events As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The watch is stopped before the folder is removed, so no later tick scans a folder that
        ' is being deleted.
        m_Watch.StopWatch()
        Directory.Delete(m_Folder, True)
    End Sub

    Private Sub OnAdded(p As String) Handles m_Watch.FileAdded
        ' Only the file name is recorded, so expected strings such as "Added a.xml" don't depend
        ' on the random folder path.
        SyncLock m_Events : m_Events.Add("Added " & Path.GetFileName(p)) : End SyncLock
    End Sub
    Private Sub OnChanged(p As String) Handles m_Watch.FileChanged
        SyncLock m_Events : m_Events.Add("Changed " & Path.GetFileName(p)) : End SyncLock
    End Sub
    Private Sub OnDeleted(p As String) Handles m_Watch.FileDeleted
        SyncLock m_Events : m_Events.Add("Deleted " & Path.GetFileName(p)) : End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the events so far joined by commas, e.g. "Added a.xml,Changed a.xml", and empties
    ''' the list so the next assertion starts fresh. An empty string means no events.
    ''' </summary>
    Private Function TakeEvents() As String
        SyncLock m_Events
            Dim s As String = String.Join(",", m_Events)
            m_Events.Clear()
            Return s
        End SyncLock
    End Function

    ''' <summary>
    ''' Polls every 50 ms until the joined events equal expected or ms (default 3000) have passed.
    ''' It then clears the list and returns what was last seen, so a timeout shows up in
    ''' Assert.Equal as the actual events rather than hanging.
    ''' </summary>
    Private Function WaitFor(expected As String, Optional ms As Integer = 3000) As String
        Dim seen As String = ""
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do
            Threading.Thread.Sleep(50)
            SyncLock m_Events : seen = String.Join(",", m_Events) : End SyncLock
        Loop Until seen = expected OrElse Date.Now > until
        TakeEvents()
        Return seen
    End Function

    ''' <summary>
    ''' The file is created, holding its own name, only when missing. A second Touch of the same
    ''' name changes only the write time, and only when stamp is given; Nothing leaves the time as
    ''' it is.
    ''' </summary>
    Private Function Touch(name As String, Optional stamp As Date = Nothing) As String
        Dim p As String = Path.Combine(m_Folder, name)
        If Not File.Exists(p) Then File.WriteAllText(p, name)
        If stamp <> Nothing Then File.SetLastWriteTime(p, stamp)
        Return p
    End Function

    <Fact>
    Public Sub TimerReportsAddedChangedAndDeletedFiles()
        m_Watch.SetParams(m_Folder, 100, "*.xml")
        m_Watch.StartWatch(True)
        ' a.txt is written before a.xml, so the first WaitFor also shows that a file outside the
        ' "*.xml" pattern raises no event.
        Touch("a.txt")
        Dim p As String = Touch("a.xml", #1/1/2020#)
        Assert.Equal("Added a.xml", WaitFor("Added a.xml"))
        ' Only the watched extension and a changed write time count.
        Touch("a.xml", #1/1/2020#)
        File.AppendAllText(Path.Combine(m_Folder, "a.txt"), "more")
        ' Four 100 ms periods give any event from the same-time touch or the a.txt append time to
        ' arrive before TakeEvents checks that there is none.
        Threading.Thread.Sleep(400)
        Assert.Equal("", TakeEvents())
        ' Only the new 2021 write time makes the watcher report a.xml as changed.
        Touch("a.xml", #1/1/2021#)
        Assert.Equal("Changed a.xml", WaitFor("Changed a.xml"))
        File.Delete(p)
        Assert.Equal("Deleted a.xml", WaitFor("Deleted a.xml"))
    End Sub

    <Fact>
    Public Sub ManualCheckStopWatchClearCacheAndForceCacheUpdate()
        ' StartWatch is not called yet and the interval is 60000, so every event here comes from
        ' ManualCheck, which raises its events before returning, as the immediate TakeEvents calls
        ' show.
        m_Watch.SetParams(m_Folder, 60000, "*.xml")
        Touch("a.xml", #1/1/2020#)
        m_Watch.ManualCheck()
        Assert.Equal("Added a.xml", TakeEvents())
        ' The second check finds a.xml already recorded, so it reports nothing.
        m_Watch.ManualCheck()
        Assert.Equal("", TakeEvents())
        m_Watch.ClearCache()
        ' After ClearCache, a.xml counts as new again.
        m_Watch.ManualCheck()
        Assert.Equal("Added a.xml", TakeEvents())
        Dim p As String = Touch("a.xml", #1/1/2022#)
        ' ForceCacheUpdate records the new 2022 time ahead of the check, so the next ManualCheck
        ' sees no change.
        m_Watch.ForceCacheUpdate(p)
        m_Watch.ManualCheck()
        Assert.Equal("", TakeEvents())
        m_Watch.SetParams(m_Folder, 100, "*.xml")
        ' The watch is started and stopped at once, so b.xml, created afterwards, must raise
        ' nothing even after four 100 ms periods.
        m_Watch.StartWatch(False)
        m_Watch.StopWatch()
        Touch("b.xml")
        Threading.Thread.Sleep(400)
        Assert.Equal("", TakeEvents())
    End Sub

    <Fact>
    Public Sub SetTempIntervalRunsOneTickSoonerWhileStarted()
        m_Watch.SetParams(m_Folder, 60000, "*.xml")
        Touch("a.xml")
        ' A temporary interval set while the watch is not started has no effect: 300 ms later
        ' nothing has been reported.
        m_Watch.SetTempInterval(50)
        Threading.Thread.Sleep(300)
        Assert.Equal("", TakeEvents())
        m_Watch.StartWatch(True)
        ' While started, one tick comes after 50 ms and reports a.xml. After that the 60000
        ' interval applies again, so b.xml goes unreported for 400 ms.
        m_Watch.SetTempInterval(50)
        Assert.Equal("Added a.xml", WaitFor("Added a.xml"))
        Touch("b.xml")
        Threading.Thread.Sleep(400)
        Assert.Equal("", TakeEvents())
    End Sub
End Class
