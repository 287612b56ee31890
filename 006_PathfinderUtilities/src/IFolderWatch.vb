Imports System.Runtime.InteropServices
''' <summary>
''' Public interface to the dll. This interface should not change once published. Create a new interface (IFolderWatch2) if you need to
''' add members that change anything as far as this interface goes.
''' </summary>
<Guid("4ea87d69-cdaf-4c9c-b4b3-4d4f470a094e")> _
<InterfaceType(ComInterfaceType.InterfaceIsDual), ComVisible(True)> Public Interface IFolderWatch
#Region "Properties"
    ''' <summary>
    ''' The interface is dual, so member order fixes COM dispatch slots. Reordering or inserting
    ''' members breaks compiled clients.
    ''' </summary>
    ReadOnly Property WatchFolder As String
    ReadOnly Property WatchExtension As String
    ''' <summary>
    ''' This is the regular interval. A temporary interval from SetTempInterval is not reflected
    ''' here.
    ''' </summary>
    ReadOnly Property WatchInterval As Double
#End Region

#Region "Methods"
    ' Sets the required params
    Sub SetParams(watchPath As String, checkInterval As Integer, [extension] As String)
    ' Starts the watching procedure
    Sub StartWatch(ByVal clearCache As Boolean)
    ' Clears the cache
    Sub ClearCache()
    ' Stops the timer if possible
    Sub StopWatch()
    ' Manually checks the files if possible
    Sub ManualCheck()
    ' Allows manual update of the cache
    Sub ForceCacheUpdate(filePath As String)
    ' Temporarily sets a new interval, then returns to the current one. Only works when the watcher has already been started
    Sub SetTempInterval(interval As Double)
#End Region
End Interface
