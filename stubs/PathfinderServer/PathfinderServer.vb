' Stand-in for the Pathfinder server (parts 002 and 003), which is not rebuilt: the commands those
' parts send, answered from a plain text file of lists.
'   PathfinderServer [lists file] [--address 127.0.0.1] [--port 9500] [--login USER PASSWORD]
' Commands end with CRLF; every reply ends with CRLF and ">>". Login, GetList, GetListVersion,
' echo, StackEvents and Logoff are served; anything else gets an empty reply.
' The lists file: "Version <n>" once, then a "[<list name>]" line per list, followed by its
' TAB-separated header line and rows; blank lines and lines starting with # are skipped.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Main parses its arguments and loads the list table, version and login pair through ReadLists
''' before listening, then gives each accepted client its own background thread running Serve. Serve
''' gathers ASCII reads, cuts out each complete command, keeps any unfinished tail for the next
''' read, and passes each command to Answer, stopping at logoff or when the client closes. After
''' startup, the shared table and version are only read.
''' </summary>
Module PathfinderServer
    Private m_Lists As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
    Private m_Version As String = "1"
    Private m_User As String = "Admin"
    Private m_Password As String = "Admin"

    Sub Main(args As String())
        Dim listsFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lists.txt")
        Dim address As IPAddress = IPAddress.Loopback
        Dim port As Integer = 9500
        Dim i As Integer = 0
        Do While i < args.Length
            Select Case args(i)
                Case "--address" : i += 1 : address = IPAddress.Parse(args(i))
                Case "--port" : i += 1 : port = CInt(args(i))
                Case "--login" : m_User = args(i + 1) : m_Password = args(i + 2) : i += 2
                Case Else : listsFile = args(i)
            End Select
            i += 1
        Loop
        ReadLists(listsFile)
        Dim listener As New TcpListener(address, port)
        listener.Start()
        Console.WriteLine("Pathfinder server stand-in on " & address.ToString() & ":" & port & ", " & m_Lists.Count & " lists")
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Threading.Thread(Sub() Serve(client))
            session.IsBackground = True
            session.Start()
        Loop
    End Sub

    Private Sub ReadLists(file As String)
        Dim current As List(Of String) = Nothing
        For Each line As String In IO.File.ReadAllLines(file)
            If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
            If line.StartsWith("Version ") Then
                m_Version = line.Substring(8).Trim()
            ElseIf line.StartsWith("[") AndAlso line.EndsWith("]") Then
                current = New List(Of String)
                m_Lists(line.Substring(1, line.Length - 2).Trim()) = current
            ElseIf current IsNot Nothing Then
                current.Add(line)
            End If
        Next
    End Sub

    Private Sub Serve(client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim buffer(4095) As Byte
        Dim pending As New StringBuilder
        Try
            Do
                Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
                If count = 0 Then Exit Do
                pending.Append(Encoding.ASCII.GetString(buffer, 0, count))
                Dim text As String = pending.ToString()
                Dim lineEnd As Integer = text.IndexOf(vbCrLf)
                Do While lineEnd >= 0
                    Dim command As String = text.Substring(0, lineEnd).Trim()
                    text = text.Substring(lineEnd + 2)
                    Console.WriteLine("< " & command)
                    Dim words As String() = command.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim verb As String = If(words.Length > 0, words(0).ToLowerInvariant(), "")
                    If verb = "logoff" Then Exit Try
                    Dim reply As String = Answer(verb, command, words)
                    Dim bytes As Byte() = Encoding.ASCII.GetBytes(reply & vbCrLf & ">>")
                    stream.Write(bytes, 0, bytes.Length)
                    lineEnd = text.IndexOf(vbCrLf)
                Loop
                pending.Clear().Append(text)
            Loop
        Catch ex As IOException
        End Try
        client.Close()
    End Sub

    Private Function Answer(verb As String, command As String, words As String()) As String
        Select Case verb
            Case "login"
                Dim accepted As Boolean = words.Length = 3 AndAlso words(1) = m_User AndAlso words(2) = m_Password
                Return If(accepted, "Login Successful", "Login Failure")
            Case "echo"
                Return command.Substring(Math.Min(command.Length, 5))
            Case "getlist"
                Dim name As String = String.Join(" ", words.Skip(1))
                Dim rows As List(Of String) = Nothing
                If Not m_Lists.TryGetValue(name, rows) Then rows = New List(Of String) From {"Err" & vbTab & "No list " & name}
                Return "BeginList " & name & " " & m_Version & vbCrLf & String.Join(vbCrLf, rows) & vbCrLf & "EndList"
            Case "getlistversion"
                Return "ListVersion " & String.Join(" ", words.Skip(1)) & " " & m_Version
            Case "stackevents"
                Return command
            Case Else
                Return ""
        End Select
    End Function
End Module
