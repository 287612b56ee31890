Imports System.Net.Sockets
Imports System.Text

' Test helper: starts the built programs of this repository the way a user does (mono, mono-service)
' and talks to them over TCP on loopback.
Public Class RunningProgram
    Implements IDisposable

    ''' <summary>
    ''' Resolved once, when the class is first used; every project and sample path in the tests is
    ''' built from it.
    ''' </summary>
    Public Shared ReadOnly Root As String = FindRoot()
    Private ReadOnly m_Process As Process
    Private ReadOnly m_Output As New StringBuilder

    Private Shared Function FindRoot() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "FrontEnd.sln"))
            ' GetDirectoryName of a path ending in a separator returns that same folder, so the
            ' separator is trimmed first: "/r/bin/Debug/" becomes "/r/bin/Debug", whose parent is
            ' "/r/bin".
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    ' program: the project's folder under the root, e.g. "stubs/AxiaDevice"; asService: run with mono-service.
    Public Sub New(program As String, Optional args As String = "", Optional asService As Boolean = False)
        ' Single needs exactly one .exe in the built Debug net48 output; none or several throw, so
        ' the project must be built before the tests run.
        Dim exe As String = Directory.GetFiles(Path.Combine(Root, program, "bin", "Debug", "net48"), "*.exe").Single()
        ' --no-daemon keeps mono-service in the foreground as the started process, so Id, kill and
        ' the waits reach the program itself; each run gets its own lock file in the temp folder,
        ' and the exe path is quoted before args.
        Dim info As New ProcessStartInfo(If(asService, "mono-service", "mono")) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .WorkingDirectory = Path.GetDirectoryName(exe),
            .Arguments = If(asService, "--no-daemon -l:" & Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".lock") & " ", "") & """" & exe & """ " & args}
        m_Process = Process.Start(info)
        ' Runs on a pool thread, hence the lock shared with Output; at end of stream e.Data is
        ' Nothing and adds an empty line.
        AddHandler m_Process.OutputDataReceived, Sub(s, e)
                                                     SyncLock m_Output
                                                         m_Output.AppendLine(e.Data)
                                                     End SyncLock
                                                 End Sub
        m_Process.BeginOutputReadLine()
        ' Standard error is drained only so its pipe cannot fill and stall the program; with no
        ' handler its lines are dropped.
        m_Process.BeginErrorReadLine()
    End Sub

    Public ReadOnly Property Output As String
        Get
            SyncLock m_Output : Return m_Output.ToString() : End SyncLock
        End Get
    End Property

    Public ReadOnly Property Running As Boolean
        Get
            Return Not m_Process.HasExited
        End Get
    End Property

    ' Stops it as the service manager does (SIGTERM) and waits for it to end.
    Public Function Terminate() As Boolean
        ' SIGTERM is sent through the kill command; False means the program had not ended within
        ' 10 seconds.
        Process.Start("kill", "-TERM " & m_Process.Id).WaitForExit()
        Return m_Process.WaitForExit(10000)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The HasExited check lets this follow Terminate or an earlier Dispose, as when a test
        ' stops the server inside its Using block; the wait has no limit.
        If Not m_Process.HasExited Then m_Process.Kill()
        m_Process.WaitForExit()
    End Sub

    Public Shared Function Listening(port As Integer, Optional host As String = "127.0.0.1") As Boolean
        Try
            Using c As New TcpClient(host, port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Polls every 100 ms without running the message loop, so it cannot wait on work that needs
    ''' the UI thread.
    ''' </summary>
    Public Shared Function WaitUntil(condition As Func(Of Boolean), Optional ms As Integer = 15000) As Boolean
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do Until condition()
            If Date.Now > until Then Return False
            Threading.Thread.Sleep(100)
        Loop
        Return True
    End Function
End Class

' A line-based TCP client, as a meter client is.
Public Class LineClient
    Implements IDisposable

    Private ReadOnly m_Client As TcpClient
    Private ReadOnly m_Lines As New List(Of String)
    ''' <summary>
    ''' Only the reader thread touches this unfinished tail; m_Lines is shared with callers under
    ''' its own lock.
    ''' </summary>
    Private m_Pending As String = ""

    Public Sub New(port As Integer)
        m_Client = New TcpClient("127.0.0.1", port)
        Dim reader As New Threading.Thread(AddressOf Read) With {.IsBackground = True}
        reader.Start()
    End Sub

    Private Sub Read()
        Dim buffer(4095) As Byte
        Try
            Do
                ' 0 means the server closed; any exception, including one caused by Close in
                ' Dispose, just ends the thread.
                Dim count As Integer = m_Client.GetStream().Read(buffer, 0, buffer.Length)
                If count = 0 Then Exit Do
                m_Pending &= Encoding.ASCII.GetString(buffer, 0, count)
                ' The last part is always the unfinished remainder: "OK" CRLF "Pa" stores "OK" and
                ' keeps "Pa"; text ending in CRLF keeps "".
                Dim parts As String() = m_Pending.Split({vbCrLf}, StringSplitOptions.None)
                SyncLock m_Lines : m_Lines.AddRange(parts.Take(parts.Length - 1)) : End SyncLock
                m_Pending = parts.Last()
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Send(line As String, Optional lineEnd As String = vbCrLf)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(line & lineEnd)
        m_Client.GetStream().Write(bytes, 0, bytes.Length)
    End Sub

    ' The lines received so far, which are then forgotten.
    Public Function Take() As String()
        SyncLock m_Lines
            Dim lines As String() = m_Lines.ToArray()
            m_Lines.Clear()
            Return lines
        End SyncLock
    End Function

    ' Waits until a line starting with prefix arrives and returns it (Nothing on timeout).
    Public Function WaitFor(prefix As String, Optional ms As Integer = 5000) As String
        ' Returns the first match without removing it, so a repeat call finds the same line until
        ' Take clears the list.
        Dim found As String = Nothing
        RunningProgram.WaitUntil(Function()
                                     SyncLock m_Lines
                                         found = m_Lines.FirstOrDefault(Function(l) l.StartsWith(prefix))
                                     End SyncLock
                                     Return found IsNot Nothing
                                 End Function, ms)
        Return found
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Client.Close()
    End Sub
End Class
