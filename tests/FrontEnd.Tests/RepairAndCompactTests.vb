Imports System.Windows.Forms
Imports RepairAndCompactTool

' RepairAndCompactTool (005): frmMain as the program runs it; the results window shows the outcome.
Public Class RepairAndCompactTests
    Implements IDisposable

    ''' <summary>
    ''' The folder holds app.mdb, containing "original", and an empty notes.txt, so the list can be
    ''' shown to hold only .mdb files.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "rc_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Main As New frmMain

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        File.WriteAllText(Path.Combine(m_Folder, "app.mdb"), "original")
        File.WriteAllText(Path.Combine(m_Folder, "notes.txt"), "")
        ' Messages is cleared for each test, so checks such as Messages.Last() see only what this
        ' test produced.
        Messages.Clear()
        m_Main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' Types the folder, selects app.mdb and clicks butCompact while Answering supplies answer to
    ''' the question that follows. It returns the text of the frmResults window that opens.
    ''' </summary>
    Private Function Repair(answer As DialogResult) As String
        Find(Of TextBox)(m_Main, "DirectoryPath").Text = m_Folder
        Find(Of ListBox)(m_Main, "FileList").SelectedItem = Path.Combine(m_Folder, "app.mdb")
        Answering(Sub() Find(Of Button)(m_Main, "butCompact").PerformClick(), answer)
        Return Find(Of TextBox)(OpenForm(Of frmResults)(), "txtResults").Text
    End Function

    Private Function Files() As String
        ' Lists every file under the folder as a relative path with forward slashes, sorted
        ' ordinally and joined by commas, e.g. "Backup/…,app.mdb,notes.txt". Comparing the lists
        ' before and after catches any file created or removed.
        Return String.Join(",", Directory.GetFiles(m_Folder, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(m_Folder.Length + 1).Replace("\", "/")).OrderBy(Function(f) f, StringComparer.Ordinal))
    End Function

    <Fact>
    Public Sub ListsTheMdbFilesOfTheTypedFolder()
        Dim list As ListBox = Find(Of ListBox)(m_Main, "FileList")
        Find(Of TextBox)(m_Main, "DirectoryPath").Text = m_Folder
        ' Typing the path alone fills the list. It holds the full path of app.mdb and not
        ' notes.txt.
        Assert.Equal({Path.Combine(m_Folder, "app.mdb")}, list.Items.Cast(Of String)().ToArray())
        Find(Of TextBox)(m_Main, "DirectoryPath").Text = Path.Combine(m_Folder, "missing")
        Assert.Equal(0, list.Items.Count)
        Find(Of TextBox)(m_Main, "DirectoryPath").Text = m_Folder
        ' Both a missing folder and an empty path leave the list empty.
        Find(Of TextBox)(m_Main, "DirectoryPath").Text = ""
        Assert.Equal(0, list.Items.Count)
    End Sub

    <Fact>
    Public Sub RepairsTwiceWithTimeStampedBackupsAndRemovesTheWorkingFiles()
        Dim log As String = Repair(DialogResult.Yes)
        Assert.Contains("Compact and repair successful", log)
        Assert.Matches("Backup[/\\]app_PreRepairAndCompact_\d{14}\.mdb", log)
        Assert.Contains("app_ForCleaning.mdb", log)
        Assert.Contains("app_Clean.mdb", log)
        ' Only the two stamped backups, app.mdb and notes.txt remain. The _ForCleaning and _Clean
        ' working copies named in the log are gone.
        Assert.Matches("^Backup/app_Clean_PostRepairAndCompact_\d{14}\.mdb,Backup/app_PreRepairAndCompact_\d{14}\.mdb,app.mdb,notes.txt$", Files())
        Assert.Equal("original", File.ReadAllText(Path.Combine(m_Folder, "app.mdb")))
        ' The 1.1 s pause gives the second run a different 14-digit stamp, so its two backups are
        ' added rather than overwriting the first pair: 4 backups plus app.mdb and notes.txt make
        ' 6 files.
        Threading.Thread.Sleep(1100)
        Assert.Contains("Compact and repair successful", Repair(DialogResult.Yes))
        Assert.Equal(6, Directory.GetFiles(m_Folder, "*", SearchOption.AllDirectories).Length)
    End Sub

    <Fact>
    Public Sub RefusesWithoutSelectionWhenLockedOrAnsweredNo()
        ' With nothing selected, the click only shows "No database selected", which OK dismisses.
        Answering(Sub() Find(Of Button)(m_Main, "butCompact").PerformClick(), DialogResult.OK)
        Assert.Equal({"No database selected"}, Messages.ToArray())
        Dim before As String = Files()
        ' Answering No cancels the run and leaves the folder exactly as before.
        Assert.Contains("canceled by user", Repair(DialogResult.No))
        Assert.Equal(before, Files())
        ' An app.ldb beside app.mdb makes the run refuse the database as in use, and it creates or
        ' removes nothing.
        File.WriteAllText(Path.Combine(m_Folder, "app.ldb"), "")
        before = Files()
        Assert.Contains("currently in use", Repair(DialogResult.Yes))
        Assert.Equal(before, Files())
        Assert.Equal("Repair and Compact failed or was canceled.", Messages.Last())
    End Sub

    <Fact>
    Public Sub AFailingEngineLeavesTheOriginalUnchanged()
        ' A leftover app_Clean.mdb makes the cleaning step fail. The original keeps its contents
        ' and the _ForCleaning copy is removed.
        File.WriteAllText(Path.Combine(m_Folder, "app_Clean.mdb"), "left over")
        Dim log As String = Repair(DialogResult.Yes)
        Assert.Contains("Database Cleaning Failed", log)
        Assert.DoesNotContain("Compact and repair successful", log)
        Assert.Equal("original", File.ReadAllText(Path.Combine(m_Folder, "app.mdb")))
        Assert.False(File.Exists(Path.Combine(m_Folder, "app_ForCleaning.mdb")))
    End Sub

    ' The program as a user runs it from a folder holding a database: the first file of the start-up
    ' list repaired (Yes), Done, then Exit, which ends the program cleanly each time.
    <Fact>
    Public Sub TheProgramRepairsAFileOfItsOwnFolderAndExitsCleanly()
        ' The program and its JRO interop assembly are copied into the test folder, so the program
        ' started from there finds that folder's app.mdb.
        For Each f As String In {"RepairAndCompactTool.exe", "Interop.JRO.dll"}
            File.Copy(Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), f), Path.Combine(m_Folder, f))
        Next
        ' The in-process form is closed first, so only the started program's windows carry these
        ' titles for ClickWindow.
        m_Main.Close()
        Pump(500)
        For round As Integer = 1 To 3
            Using program As Process = Process.Start("mono", Path.Combine(m_Folder, "RepairAndCompactTool.exe"))
                ' The offset (40, 66) inside the window titled "Repair and Compact" is where the
                ' first entry of the start-up file list lies.
                ClickWindow("Repair and Compact", 40, 66)
                For Each button As String In {"Repair And Compact", "Yes", "Done", "Exit"}
                    ClickWindow(button)
                Next
                Assert.True(program.WaitForExit(10000))
                Assert.Equal(0, program.ExitCode)
            End Using
            ' Each round adds two app_ backups, so after round n the Backup folder holds 2n. The
            ' one-second sleep keeps the next round's stamps distinct.
            Assert.Equal(round * 2, Directory.GetFiles(Path.Combine(m_Folder, "Backup"), "app_*.mdb").Length)
            Threading.Thread.Sleep(1000)
        Next
    End Sub
End Class
