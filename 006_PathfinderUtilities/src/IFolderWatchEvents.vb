' Defines the dispatch interface through which COM clients receive FolderWatch's file change, add
' and delete events.
Imports System.Runtime.InteropServices
<Guid("a0b68277-d67f-499b-880e-00254fc30f90")> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)> Public Interface IFolderWatchEvents
    ''' <summary>
    ''' Method names must match FolderWatch's event names, because COM interop binds the source
    ''' interface's methods to events by name.
    ''' </summary>
    Sub FileChanged(ByVal filePath As String)
    Sub FileAdded(ByVal filePath As String)
    Sub FileDeleted(ByVal filePath As String)
End Interface
