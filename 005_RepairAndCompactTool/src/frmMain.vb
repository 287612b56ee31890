' Lists the Access .mdb files in a chosen folder and repairs and compacts the selected one through
' the JRO JetEngine, logging each step to a frmResults window. The folder path box drives the file
' list: the constructor, the folder button and direct typing all change its text, and its
' TextChanged handler rebuilds the list. Compact runs a fixed sequence: confirm with the user,
' check for a lock file, back up the original, and copy it to a working file. It then compacts
' that copy into a second file, backs up the result, copies it over the original and deletes both
' working files. Any failed step stops the later ones, and the Boolean result is True only when
' the overwrite also succeeded.
Imports JRO
Imports System.IO
Public Class frmMain

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DirectoryPath.TextChanged

        Dim DirInfo As DirectoryInfo = Nothing
        Try
            ' A malformed path throws here; the empty Catch leaves DirInfo as Nothing, so the list
            ' is just cleared and not refilled.
            DirInfo = New DirectoryInfo(DirectoryPath.Text)
        Catch ex As Exception
        End Try
        Dim FileInfo As FileInfo
        Dim AllFiles() As FileInfo
        ' The list is cleared before the existence check, so a path that does not exist shows an
        ' empty list rather than stale entries.
        FileList.Items.Clear()
        If DirInfo IsNot Nothing AndAlso DirInfo.Exists Then
            ' Only the top level of the folder is searched; full paths are stored so Compact can
            ' use the selected item directly as a file name.
            AllFiles = DirInfo.GetFiles("*.mdb")

            For Each FileInfo In AllFiles
                FileList.Items.Add(FileInfo.FullName)

            Next FileInfo

        End If

    End Sub

    Private Sub butFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFolder.Click
        Dim AppInfo As FileInfo = New FileInfo(Application.ExecutablePath)
        Dim AppDirStr As String = AppInfo.DirectoryName
        ' The browser is rooted at the Desktop and starts at the executable's folder on every
        ' click.
        FolderBrowser.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowser.SelectedPath = AppDirStr
        ' The dialog result is not checked, so cancelling still writes SelectedPath back to the
        ' text box; an unchanged path leaves the list as it is.
        FolderBrowser.ShowDialog()

        ' Assigning the text raises TextChanged, which rebuilds the file list for the chosen
        ' folder.
        DirectoryPath.Text = FolderBrowser.SelectedPath
    End Sub

    Public Sub New()

        ' Needed for Windows Form Designer support
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'Initialize path
        Dim AppInfo As FileInfo = New FileInfo(Application.ExecutablePath)
        ' Setting the path here raises TextChanged, so the list is filled with the executable
        ' folder's .mdb files at startup.
        DirectoryPath.Text = AppInfo.DirectoryName
    End Sub

    'The click handler for the command buttom that calls the Compact function.
    Private Sub butCompact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCompact.Click
        If Not FileList.SelectedItem Is Nothing Then
            Dim fileName As String = FileList.SelectedItem.ToString
            ' A new modeless results window is opened for each run and shown before Compact
            ' starts, so messages appear as each step is logged.
            Dim results As New frmResults
            results.Show()
            If Not Compact(fileName, results) Then
                MsgBox("Repair and Compact failed or was canceled.")
            End If

        Else
            MsgBox("No database selected")
        End If
    End Sub

    'Does the compaction.
    Private Function Compact(ByVal l_FileName As String, ByRef results As frmResults) As Boolean
        ' The engine object is created before the confirmation prompt, so it exists even when the
        ' user cancels.
        Dim l_Engine As JRO.JetEngine = New JRO.JetEngineClass()
        
        Dim copyFileName As String
        Dim tempCompactFileName As String
        Dim finish As Boolean = False

        
        If MsgBox("Please backup database files before using this tool.  " + vbCrLf + "Are you sure you want to compact and repair database: " + l_FileName + "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            results.AddMessage("Attempting to compact and repair: " + l_FileName)
            ' If the file no longer exists, none of the steps below run, nothing further is logged
            ' and finish stays False.
            Dim fileExists As Boolean = System.IO.File.Exists(l_FileName)
            'Compact and repair cannot work on a database if it is in use.  This looks for a locl file 
            'which will indicate whether the database is in use.
            If fileExists Then
                ' A lock file stops the run before any backup or copy is made.
                If CheckForLockFile(l_FileName) Then
                    results.AddMessage("This database is currently in use and cannot be compacted.  Please shut down " + _
                                       "applications that might be using this database first.")
                Else
                    results.AddMessage("Database is not locked")


                    ' The original must be backed up before anything touches it; if the backup
                    ' fails, the whole repair is skipped.
                    Dim backupSucceeded As Boolean = MakeBackup(l_FileName, results, "_PreRepairAndCompact")


                    If backupSucceeded Then
                        'Compact and repair cannot work directly on the target database so we copy the 
                        'database being repaired to a new file.
                        copyFileName = GetAltFileName(l_FileName, "_ForCleaning")
                        ' For Sales.mdb the working files are Sales_ForCleaning.mdb and
                        ' Sales_Clean.mdb in the same folder.
                        tempCompactFileName = GetAltFileName(l_FileName, "_Clean")
                        Dim copySucceeded As Boolean = False
                        Try
                            results.AddMessage("Copying database file to: " + copyFileName)
                            ' Overwrite is allowed, so a working copy left behind by an earlier
                            ' run is replaced.
                            File.Copy(l_FileName, copyFileName, True)
                            copySucceeded = True
                            results.AddMessage("Copy succeeded")
                        Catch ex As Exception
                            results.AddMessage("Failed to make copy of database.")
                        End Try
                        'Now compact and repair the copy that was made
                        If copySucceeded Then
                            ' Compaction reads the copy, never the original, so a failure here
                            ' leaves the original file untouched.
                            Dim l_SourceDB As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + copyFileName
                            ' Engine Type=5 requests the Jet 4.0 file format for the compacted
                            ' output.
                            Dim l_DestinationDB As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + tempCompactFileName + ";Jet OLEDB:Engine Type=5"
                            Try
                                results.AddMessage("Compact and repairing copied file to: " + tempCompactFileName)
                                l_Engine.CompactDatabase(l_SourceDB, l_DestinationDB)
                                finish = True
                                results.AddMessage("Successfully compacted and repaired to: " + tempCompactFileName)

                            Catch ex As Exception
                                results.AddMessage("Database Cleaning Failed")
                            End Try
                        End If

                        ' The original is only overwritten after a successful compaction;
                        ' otherwise control goes straight to cleanup of the working files.
                        If finish Then
                            copySucceeded = False
                            'Make a backup of the final database, just in case.
                            Dim cleanBackupSucceeded As Boolean = MakeBackup(tempCompactFileName, results, "_PostRepairAndCompact")
                            If (cleanBackupSucceeded) Then
                                results.AddMessage("Created a backup of the cleaned database")
                            End If
                            'Copy the clean over-write the original
                            Try
                                results.AddMessage("Copying Cleaned database over original database: " + l_FileName)
                                File.Copy(tempCompactFileName, l_FileName, True)
                                results.AddMessage("Copy succeeded")
                            Catch ex As Exception
                                results.AddMessage("Failed to copy cleaned database over original: " + ex.Message)
                                ' Resetting finish makes Compact report failure when the overwrite
                                ' fails, even though compaction itself worked.
                                finish = False
                            End Try
                        End If

                        'Delete the temporary, unclean database
                        If File.Exists(copyFileName) Then
                            results.AddMessage("Deleting temporary database: " + copyFileName)
                            File.Delete(copyFileName)
                            results.AddMessage("Delete succeeded")
                        End If
                        'Delete the clean working copy
                        If File.Exists(tempCompactFileName) Then
                            results.AddMessage("Deleting temporary clean database: " + tempCompactFileName)
                            File.Delete(tempCompactFileName)
                            results.AddMessage("Delete succeeded")

                        End If

                    Else
                        results.AddMessage("Backup Failed")
                        results.AddMessage("Aborting")
                    End If
                End If
            End If

            ' finish is True only when compaction and the overwrite of the original both
            ' succeeded.
            If finish Then
                results.AddMessage("Compact and repair successful")
            End If
        Else
            results.AddMessage("Compact and repair canceled by user: " + l_FileName)
        End If


        ' A False result makes the caller show its failure or cancellation message box.
        Return finish
    End Function

    'Copies the file passed into a safe location, giving the file a different name (with a 
    'timestamp appended.
    Private Function MakeBackup(ByVal sourceFileName As String, ByRef results As frmResults, Optional ByVal prefix As String = "") As Boolean
        Dim backupFolderPath As String
        Dim backupDirectoryFound As Boolean = False
        Dim dirName As String = Path.GetDirectoryName(sourceFileName)
        Dim backupDestination As String
        Dim success As Boolean = False
        ' The Backup folder is created beside the source file, so the source's directory must
        ' exist first.
        If (Directory.Exists(dirName)) Then
            backupFolderPath = Path.Combine(dirName, "Backup")
            If Not Directory.Exists(backupFolderPath) Then
                Try
                    Directory.CreateDirectory(backupFolderPath)
                    backupDirectoryFound = True
                Catch ex As Exception
                    results.AddMessage("Could not create backup folder: " & ex.Message)
                End Try
            Else
                backupDirectoryFound = True
            End If

            If (backupDirectoryFound) Then
                Dim now = DateTimeOffset.Now
                ' The stamp is 14 digits, from year down to seconds, giving each backup taken in a
                ' different second a distinct name.
                Dim timeStamp As String = now.ToString("yyyyMMddhhmmss")
                Dim fileName As String = Path.GetFileNameWithoutExtension(sourceFileName)
                backupDestination = Path.Combine(backupFolderPath, fileName)
                ' The prefix argument is inserted after the file name: Sales.mdb with
                ' "_PreRepairAndCompact" becomes Backup\Sales_PreRepairAndCompact_ plus the
                ' 14-digit stamp plus ".mdb".
                backupDestination = backupDestination + prefix + "_" + timeStamp + Path.GetExtension(sourceFileName)
                results.AddMessage("Backing Up:" & sourceFileName & " To " & backupDestination)
                Try
                    ' Overwrite is not requested, so an existing file of the same name throws and
                    ' is reported as a failed backup.
                    File.Copy(sourceFileName, backupDestination)
                    results.AddMessage("Backup Succeeded")
                    success = True
                Catch ex As Exception
                    results.AddMessage("Backup Failed: " + ex.Message)
                End Try

            End If
        Else
            results.AddMessage("Backup Failed - bad directory")
        End If

        ' success is set only after File.Copy returns, so any path that skips or fails the copy
        ' returns False.
        Return success
    End Function

    'This checks for the Access database's locking file, if it finds it, it indicates that the
    'database is still 'in use'.  Returns true is lock file was found.
    Private Function CheckForLockFile(ByVal databasePath As String) As Boolean
        Dim lockFilePath As String
        Dim lockFileFound As Boolean = False
        ' Only names ending in .mdb, in any letter case, are checked; any other name returns False
        ' and is treated as unlocked.
        If (databasePath.EndsWith(".mdb", StringComparison.InvariantCultureIgnoreCase)) Then
            ' Removing the last four characters drops ".mdb", so Sales.mdb maps to Sales.ldb in
            ' the same folder.
            lockFilePath = databasePath.Substring(0, databasePath.Length - 4)
            lockFilePath = lockFilePath + ".ldb"
            lockFileFound = File.Exists(lockFilePath)
        End If

        Return lockFileFound
    End Function

    Private Function GetAltFileName(ByVal fileName As String, ByVal suffix As String) As String
        Dim DbInfo As FileInfo = New FileInfo(fileName)
        ' The result keeps the source folder and extension and only changes the base name.
        Dim tempDBPath As String = Path.Combine(Path.GetDirectoryName(fileName), Path.GetFileNameWithoutExtension(fileName))


        ' Appending the suffix before the extension turns Sales.mdb plus "_Clean" into
        ' Sales_Clean.mdb.
        tempDBPath = tempDBPath + suffix + Path.GetExtension(fileName)
        Return tempDBPath
    End Function

    ''' <summary>
    ''' Application.Exit closes every open form, results windows included, and ends the program.
    ''' </summary>
    Private Sub buExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buExit.Click
        Application.Exit()
    End Sub
End Class
