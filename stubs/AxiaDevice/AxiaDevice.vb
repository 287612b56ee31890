' Stand-in for an Axia audio device (part 003), which is not rebuilt: its LWRP port answers the
' channel lists and meter readings that SAMeterServ asks for, and prints each command it gets.
'   AxiaDevice [channels file] [--address 127.0.0.2] [--port 93]
' "SRC" and "DST" give one "SRC|DST <n> PSNM:"<name>" NCHN:<k>" line per channel; "MTR ICH <n>" (sources) and
' "MTR OCH <n>" (destinations) give "MTR ICH|OCH <n> PEEK:<l>:<r> RMS:<l>:<r>". The channels file,
' read again for every command so that a run or a test may change the levels, holds lines
' "SRC|DST <n> <channel count> <peak left> <peak right> <rms left> <rms right>".
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module AxiaDevice
    Private m_ChannelsFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "channels.txt")

    Sub Main(args As String())
        Dim address As IPAddress = IPAddress.Parse("127.0.0.2")
        Dim port As Integer = 93
        Dim i As Integer = 0
        Do While i < args.Length
            Select Case args(i)
                Case "--address" : i += 1 : address = IPAddress.Parse(args(i))
                Case "--port" : i += 1 : port = CInt(args(i))
                Case Else : m_ChannelsFile = args(i)
            End Select
            i += 1
        Loop
        Dim listener As New TcpListener(address, port)
        listener.Start()
        Console.WriteLine("Axia device stand-in on " & address.ToString() & ":" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Threading.Thread(Sub() Serve(client))
            session.IsBackground = True
            session.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim buffer(4095) As Byte
        Dim pending As String = ""
        Try
            Do
                Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
                If count = 0 Then Exit Do
                pending &= Encoding.ASCII.GetString(buffer, 0, count)
                Dim lineEnd As Integer = pending.IndexOf(vbCrLf)
                Do While lineEnd >= 0
                    Console.WriteLine("< " & pending.Substring(0, lineEnd))
                    Dim reply As String = Answer(pending.Substring(0, lineEnd).Trim().Split(" "c))
                    pending = pending.Substring(lineEnd + 2)
                    Dim bytes As Byte() = Encoding.ASCII.GetBytes(reply)
                    stream.Write(bytes, 0, bytes.Length)
                    lineEnd = pending.IndexOf(vbCrLf)
                Loop
            Loop
        Catch ex As IOException
        End Try
        client.Close()
    End Sub

    ' The channels file's rows, each split into its seven fields.
    Private Function Channels() As List(Of String())
        Return File.ReadAllLines(m_ChannelsFile).Select(Function(l) l.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(f) f.Length = 7).ToList()
    End Function

    Private Function Answer(words As String()) As String
        Dim reply As New StringBuilder
        Select Case words(0).ToUpperInvariant()
            Case "SRC", "DST"
                For Each row As String() In Channels().Where(Function(r) r(0) = words(0).ToUpperInvariant())
                    reply.Append(row(0) & " " & row(1) & " PSNM:""" & row(0) & row(1) & """ NCHN:" & row(2) & vbCrLf)
                Next
            Case "MTR"
                If words.Length = 3 Then
                    Dim kind As String = If(words(1).ToUpperInvariant() = "OCH", "DST", "SRC")
                    Dim row As String() = Channels().FirstOrDefault(Function(r) r(0) = kind AndAlso r(1) = words(2))
                    If row IsNot Nothing Then reply.Append("MTR " & words(1).ToUpperInvariant() & " " & row(1) & " PEEK:" & row(3) & ":" & row(4) & " RMS:" & row(5) & ":" & row(6) & vbCrLf)
                End If
        End Select
        Return reply.ToString()
    End Function
End Module
