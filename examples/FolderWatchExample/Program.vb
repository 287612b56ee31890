' A caller of PathfinderUtilities.FolderWatch: FolderWatchExample <folder> [interval ms] [extension]
Module Program
    Private WithEvents m_Watch As New PathfinderUtilities.FolderWatch

    Sub Main(args As String())
        ' Arguments are taken by position: with only a folder given, the interval is 1000 ms and
        ' the pattern "*.xml". A non-numeric interval makes CInt throw.
        Dim interval As Integer = If(args.Length > 1, CInt(args(1)), 1000)
        Dim extension As String = If(args.Length > 2, args(2), "*.xml")
        m_Watch.SetParams(args(0), interval, extension)
        m_Watch.StartWatch(True)
        Console.WriteLine("Watching " & m_Watch.WatchFolder & " for " & m_Watch.WatchExtension & " every " & m_Watch.WatchInterval & " ms; Enter stops.")
        ' Main blocks here while the handlers below print each FileAdded, FileChanged and
        ' FileDeleted with its path. StopWatch runs once Enter is pressed.
        Console.ReadLine()
        m_Watch.StopWatch()
    End Sub

    Private Sub m_Watch_FileAdded(filePath As String) Handles m_Watch.FileAdded
        Console.WriteLine("FileAdded " & filePath)
    End Sub

    Private Sub m_Watch_FileChanged(filePath As String) Handles m_Watch.FileChanged
        Console.WriteLine("FileChanged " & filePath)
    End Sub

    Private Sub m_Watch_FileDeleted(filePath As String) Handles m_Watch.FileDeleted
        Console.WriteLine("FileDeleted " & filePath)
    End Sub
End Module
