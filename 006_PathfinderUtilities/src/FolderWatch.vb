Imports System.IO
Imports System.Threading
Imports System.Timers
''' <summary>
''' Only IFolderWatch is exposed to COM. The FileChanged, FileAdded and FileDeleted events reach COM
''' clients through IFolderWatchEvents, so their names must match the methods declared there.
''' </summary>
<System.Runtime.InteropServices.Guid("1f2a690b-ff07-4e30-8ca4-f45e12df2a8a"), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), System.Runtime.InteropServices.ComSourceInterfaces(GetType(IFolderWatchEvents)), System.Runtime.InteropServices.ComDefaultInterface(GetType(IFolderWatch)), System.Runtime.InteropServices.ComVisible(True)> Public Class FolderWatch
    Implements PathfinderUtilities.IFolderWatch

#Region "Private Members"
    ''' The thread locker
    Private m_ThreadLocker As ReaderWriterLockSlim
    ''' Timer checks for file updates
    Private WithEvents m_FolderCheckTimer As Timers.Timer
    ''' File DateTime Cache
    Private m_DateTimeCache As Dictionary(Of String, DateTime)
    ''' Current timer interval in milliseconds
    Private m_Interval As Double
    ''' The extension to watch
    Private m_WatchExtension As String
    ''' Is the cache watch currently enabled?
    Private m_Enabled As Boolean
#End Region

#Region "Public Events"
    ''' Public event which fires when a file has changed
    Public Event FileChanged As OnFileChanged
    ''' Public event which fires when a file has been added
    Public Event FileAdded As OnFileChanged
    ''' Public event which fires when a file is deleted
    Public Event FileDeleted As OnFileChanged

#End Region

    ''' Delegate for the updates events
    Public Delegate Sub OnFileChanged(ByVal filePath As String)
    Public Delegate Sub OnFileAdded(ByVal filePath As String)
    Public Delegate Sub OnFileDeleted(ByVal filePath As String)

#Region "Private Variables"
    Private m_WatchFolder As String
#End Region

#Region "Properties"
    Public ReadOnly Property WatchFolder As String Implements PathfinderUtilities.IFolderWatch.WatchFolder
        Get
            Dim retVal As String = String.Empty
            ' The lock uses the default no-recursion policy. Entering it on a thread that already
            ' holds it throws, so these getters must never be read while the lock is held.
            If m_ThreadLocker.TryEnterReadLock(-1) Then
                retVal = m_WatchFolder
                m_ThreadLocker.ExitReadLock()
            End If
            Return retVal
        End Get
    End Property
    Public ReadOnly Property WatchExtension As String Implements PathfinderUtilities.IFolderWatch.WatchExtension
        Get
            Dim retVal As String = String.Empty
            If m_ThreadLocker.TryEnterReadLock(-1) Then
                retVal = m_WatchExtension
                m_ThreadLocker.ExitReadLock()
            End If
            Return retVal
        End Get
    End Property
    Public ReadOnly Property WatchInterval As Double Implements PathfinderUtilities.IFolderWatch.WatchInterval
        Get
            ' A timeout of -1 waits without limit, so the lock is always taken. This fallback only
            ' matches the constructor default.
            Dim retVal As Double = 30000
            If m_ThreadLocker.TryEnterReadLock(-1) Then
                retVal = m_Interval
                m_ThreadLocker.ExitReadLock()
            End If
            Return retVal
        End Get
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Nothing is checked until StartWatch. Until SetParams supplies a folder, Directory.GetFiles
    ''' gets Nothing and each check ends with no events.
    ''' </summary>
    Public Sub New()
        m_ThreadLocker = New ReaderWriterLockSlim()
        If m_ThreadLocker.TryEnterWriteLock(-1) Then
            m_FolderCheckTimer = New Timers.Timer()
            m_FolderCheckTimer.Interval = 30000
            m_Interval = 30000
            m_FolderCheckTimer.Enabled = False
            m_Enabled = False
            m_WatchExtension = "*.xml"
            m_DateTimeCache = New Dictionary(Of String, DateTime)()
            m_WatchFolder = Nothing
            m_ThreadLocker.ExitWriteLock()
        End If
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Timer elasped event for timer
    ''' </summary>
    Private Sub m_FolderCheckTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_FolderCheckTimer.Elapsed
        ' Timers.Timer raises Elapsed on pool threads. Disabling it first keeps a slow check from
        ' overlapping the next tick.
        If m_ThreadLocker.TryEnterWriteLock(-1) Then
            m_FolderCheckTimer.Enabled = False
            m_ThreadLocker.ExitWriteLock()
        End If
        CheckFiles()
        ' The timer is re-armed only if StopWatch was not called during the check. Restoring
        ' m_Interval ends any interval set by SetTempInterval after one tick.
        If m_ThreadLocker.TryEnterWriteLock(-1) Then
            If m_Enabled Then
                m_FolderCheckTimer.Enabled = False
                m_FolderCheckTimer.Interval = m_Interval
                m_FolderCheckTimer.Enabled = True
            End If
            m_ThreadLocker.ExitWriteLock()
        End If
    End Sub
    ''' <summary>
    ''' Actually checks the files and fires changed event for each if needed
    ''' </summary>
    Private Sub CheckFiles()
        Try
            ' WatchExtension is a search pattern such as "*.xml". The returned paths become the
            ' cache keys, so ForceCacheUpdate must pass paths in the same form to match them.
            Dim allFiles As String() = Directory.GetFiles(WatchFolder, WatchExtension)
            ' Loop over each file
            For Each atFile As String In allFiles
                ' Setup the Is New Flag
                Dim isNew As Boolean = False
                ' If needed update the cache:
                Dim wasUpdated As Boolean = UpdateCache(atFile, isNew)
                ' Fire the event if needed
                If wasUpdated Then
                    ' Events are raised with the lock released, so handlers may call back into
                    ' this object without a recursion exception.
                    If isNew Then
                        RaiseEvent FileAdded(atFile)
                    Else
                        RaiseEvent FileChanged(atFile)
                    End If
                End If
            Next
            ' Next check deleted
            Dim deletedFiles As New List(Of String)()
            ' Deletions are collected and removed under one lock, so a concurrent ManualCheck and
            ' timer check report each deletion only once.
            If m_ThreadLocker.TryEnterWriteLock(-1) Then
                ' We need to find files in cache which are NOT in current files
                For Each Item As String In m_DateTimeCache.Keys
                    ' Matching is case-sensitive. A file renamed only by case is reported as
                    ' deleted and added. Entries forced for files outside this folder and pattern
                    ' are reported deleted on the next check.
                    If Not allFiles.Contains(Item) Then
                        deletedFiles.Add(Item)
                    End If
                Next
                ' For each deleted file, remove it from cache
                For Each deleteItem As String In deletedFiles
                    ' Keys are removed after the enumeration, because changing the dictionary
                    ' while enumerating its keys throws.
                    m_DateTimeCache.Remove(deleteItem)
                Next
                m_ThreadLocker.ExitWriteLock()
            End If
            ' Next loop and fire messages
            For Each deleteItem As String In deletedFiles
                RaiseEvent FileDeleted(deleteItem)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Updates the cache time for a particular file. Returns TRUE if cache was updated
    ''' </summary>
    Private Function UpdateCache(filePath As String, ByRef isNew As Boolean) As Boolean
        Dim wasUpdated As Boolean = False
        Try
            Dim fInfo As New FileInfo(filePath)
            If fInfo IsNot Nothing Then
                If m_ThreadLocker.TryEnterWriteLock(-1) Then
                    If m_DateTimeCache.ContainsKey(filePath) Then
                        ' Any difference counts as a change, including a write time that moved
                        ' backwards.
                        If Not (m_DateTimeCache(filePath) = fInfo.LastWriteTime) Then
                            m_DateTimeCache(filePath) = fInfo.LastWriteTime
                            wasUpdated = True
                        End If
                    Else
                        m_DateTimeCache.Add(filePath, fInfo.LastWriteTime)
                        isNew = True
                        wasUpdated = True
                    End If
                    m_ThreadLocker.ExitWriteLock()
                End If
            End If
        Catch ex As Exception
        End Try
        Return wasUpdated
    End Function
#End Region


#Region "Public Methods"
    ''' <summary>
    ''' Starts the watching procedure
    ''' </summary>
    Public Sub StartWatch(ByVal clearCache As Boolean) Implements PathfinderUtilities.IFolderWatch.StartWatch
        ' No check runs immediately; the first one comes after a full interval. With clearCache,
        ' that check reports every existing file as FileAdded.
        If m_ThreadLocker.TryEnterWriteLock(-1) Then
            m_FolderCheckTimer.Enabled = False
            m_Enabled = True
            If clearCache Then
                m_DateTimeCache = New Dictionary(Of String, DateTime)()
            End If
            m_FolderCheckTimer.Enabled = True
            m_ThreadLocker.ExitWriteLock()
        End If
    End Sub
    ''' <summary>
    ''' Sets the watch params
    ''' </summary>
    Public Sub SetParams(watchPath As String, checkInterval As Integer, [extension] As String) Implements PathfinderUtilities.IFolderWatch.SetParams
        ' checkInterval is in milliseconds and must be greater than zero for the timer to accept
        ' it. The cache is kept, so files from a previous folder are reported deleted on the next
        ' check.
        If m_ThreadLocker.TryEnterWriteLock(-1) Then
            m_WatchFolder = watchPath
            m_WatchExtension = [extension]
            m_FolderCheckTimer.Interval = checkInterval
            m_Interval = checkInterval
            m_ThreadLocker.ExitWriteLock()
        End If
    End Sub
    ''' <summary>
    ''' Clears the cache
    ''' </summary>
    Public Sub ClearCache() Implements PathfinderUtilities.IFolderWatch.ClearCache
        If m_ThreadLocker.TryEnterWriteLock(-1) Then
            ' The next check reports every present file as FileAdded, and files already gone raise
            ' no FileDeleted.
            m_DateTimeCache = New Dictionary(Of String, DateTime)()
            m_ThreadLocker.ExitWriteLock()
        End If
    End Sub
    ''' <summary>
    ''' Stops the timer if possible
    ''' </summary>
    Public Sub StopWatch() Implements PathfinderUtilities.IFolderWatch.StopWatch
        If m_ThreadLocker.TryEnterWriteLock(-1) Then
            m_FolderCheckTimer.Enabled = False
            m_Enabled = False
            m_ThreadLocker.ExitWriteLock()
        End If
    End Sub
    ''' <summary>
    ''' Manually checks the files if possible
    ''' </summary>
    Public Sub ManualCheck() Implements PathfinderUtilities.IFolderWatch.ManualCheck
        ' This runs on the caller's thread and may overlap a timer check. The compare-and-update
        ' in UpdateCache is locked, so each change is reported once.
        CheckFiles()
    End Sub
    ''' <summary>
    ''' Allows manual update of cache
    ''' </summary>
    Public Sub ForceCacheUpdate(filePath As String) Implements PathfinderUtilities.IFolderWatch.ForceCacheUpdate
        ' The current write time is recorded without raising an event, so the next check does not
        ' report this write.
        Dim x As Boolean = False
        Dim y As Boolean = Me.UpdateCache(filePath, x)
    End Sub
    ''' <summary>
    ''' Temporarily sets a new interval, then returns to current. Only works when watcher has already been started
    ''' </summary>
    Public Sub SetTempInterval(ByVal interval As Double) Implements PathfinderUtilities.IFolderWatch.SetTempInterval
        If m_ThreadLocker.TryEnterWriteLock(-1) Then
            ' The handler disables the timer during a check, so a call made then, or after
            ' StopWatch, does nothing.
            If m_FolderCheckTimer.Enabled Then
                m_FolderCheckTimer.Enabled = False
                m_FolderCheckTimer.Interval = interval
                m_FolderCheckTimer.Enabled = True
            End If
            m_ThreadLocker.ExitWriteLock()
        End If
    End Sub
#End Region
End Class
