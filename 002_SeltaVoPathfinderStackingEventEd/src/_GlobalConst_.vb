' Holds shared values: the name of the embedded template resource, default folders under Program
' Files for event files and backups, and a timestamp format for backups.
Imports System.IO

Module _GlobalConst_

    Public STACKINGEVENTGROUP_EMBEDEDRESOURCENAME As String = "SeltaVo.Pathfinder.StackingEventEditor.StackingEventGroup-Template.xml"

    Public DEFAULT_FOLDER_STACKINGEVENTS As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & Path.DirectorySeparatorChar & "PathFinderServer" & Path.DirectorySeparatorChar & "PFSStackEvents"
    Public DEFAULT_FOLDER_BACKUP As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & Path.DirectorySeparatorChar & "PathFinderServer" & Path.DirectorySeparatorChar & "Backup"
    ''' <summary>
    ''' Fixed-width digits from year to second, so names sort by time when sorted as text.
    ''' </summary>
    Public BACKUP_SUFFIX_FORMAT As String = "yyyyMMddHHmmss"

End Module
