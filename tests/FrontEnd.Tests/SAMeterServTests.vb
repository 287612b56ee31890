' SAMeterServ (003): the built service under mono-service with the Pathfinder server and Axia device
' stand-ins on loopback; the tests are its meter clients on port 9501.
Public Class SAMeterServStartTests
    <Fact>
    Public Sub TheClientPortOpensOnceTheAddressBookLoadsAndClosesOnStop()
        ' With no address server running for 2.5 s, port 9501 stays closed. It opens only after
        ' the server has received "GetList DestinationAddresses 1".
        Using service As New RunningProgram("003_SAMeterServ/src", asService:=True)
            Threading.Thread.Sleep(2500)
            Assert.False(RunningProgram.Listening(9501))
            Using server As New RunningProgram("stubs/PathfinderServer")
                Assert.True(RunningProgram.WaitUntil(Function() RunningProgram.Listening(9501)))
                Assert.Contains("GetList DestinationAddresses 1", server.Output)
                ' Terminate must succeed and leave the port closed at once.
                Assert.True(service.Terminate())
                Assert.False(RunningProgram.Listening(9501))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WithTheClientPortTakenTheServiceKeepsRunning()
        ' The test holds 9501 on all addresses, so the service cannot take it. It must still be
        ' running 2 s after sending its address request.
        Dim taken As New Net.Sockets.TcpListener(Net.IPAddress.Any, 9501)
        taken.Start()
        Try
            Using server As New RunningProgram("stubs/PathfinderServer"), service As New RunningProgram("003_SAMeterServ/src", asService:=True)
                Assert.True(RunningProgram.WaitUntil(Function() server.Output.Contains("GetList DestinationAddresses 1")))
                Threading.Thread.Sleep(2000)
                Assert.True(service.Running)
                Assert.True(service.Terminate())
            End Using
        Finally
            ' Freed in Finally even when an assertion fails, so later tests can bind 9501.
            taken.Stop()
        End Try
    End Sub
End Class

''' <summary>
''' One server, device and service shared by every SAMeterServTests test. Settings one test changes,
''' such as the poll rate, persist into the next.
''' </summary>
Public Class MeterService
    Implements IDisposable

    Public ReadOnly Channels As String = Path.GetTempFileName()
    Public ReadOnly Server As New RunningProgram("stubs/PathfinderServer")
    Public ReadOnly Device As RunningProgram
    Public ReadOnly Service As RunningProgram

    Public Sub New()
        ' Each line gives kind, channel, channel count, then four levels shown as PEEK:a:b
        ' RMS:c:d; SRC 1 appears as PEEK:-200:-300 RMS:-250:-350. SRC 3 has one channel, so its
        ' left pair is sent for both sides, PEEK:-150:-150. SRC 2 is all -1000, silent.
        File.WriteAllLines(Channels, {"SRC 1 2 -200 -300 -250 -350", "SRC 2 2 -1000 -1000 -1000 -1000", "SRC 3 1 -150 -1000 -180 -1000", "DST 2 2 -400 -410 -450 -460", "DST 4 2 -500 -510 -550 -560"})
        Device = New RunningProgram("stubs/AxiaDevice", """" & Channels & """ --address 127.0.0.2")
        Service = New RunningProgram("003_SAMeterServ/src", asService:=True)
        ' Waits until the client port opens, which happens once the address book has loaded, so no
        ' test subscribes too early.
        RunningProgram.WaitUntil(Function() RunningProgram.Listening(9501))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The service stops first, then the device and server it talks to, and the channel file
        ' last.
        Service.Terminate()
        Service.Dispose()
        Device.Dispose()
        Server.Dispose()
        File.Delete(Channels)
    End Sub
End Class

Public Class SAMeterServTests
    Implements IClassFixture(Of MeterService)

    Private ReadOnly m_Service As MeterService

    ''' <summary>
    ''' xUnit passes the one MeterService created for this class.
    ''' </summary>
    Public Sub New(service As MeterService)
        m_Service = service
    End Sub

    <Fact>
    Public Sub SubscribesBySourceOrDestinationAddress()
        Using client As New LineClient(9501)
            ' The subscription is echoed with its full command name, and "submtr" is accepted as a
            ' short form of the same command.
            client.Send("SubscribeMeter SRC 127.0.0.2/1")
            Assert.NotNull(client.WaitFor("SubscribeMeter SRC 127.0.0.2/1"))
            Assert.Equal("MTR SRC 1 1 127.0.0.2/1 PEEK:-200:-300 RMS:-250:-350", client.WaitFor("MTR SRC"))
            client.Send("submtr DST 127.0.0.2/2")
            Assert.Equal("MTR DST 1 2 127.0.0.2/2 PEEK:-400:-410 RMS:-450:-460", client.WaitFor("MTR DST"))
        End Using
    End Sub

    <Fact>
    Public Sub LooksUpRouterAndPointAndSendsAOneChannelSourceAsMono()
        Using client As New LineClient(9501)
            client.Send("sm SRC 1 5")
            Assert.Equal("MTR SRC 1 5 127.0.0.2/3 PEEK:-150:-150 RMS:-180:-180", client.WaitFor("MTR SRC"))
        End Using
    End Sub

    <Fact>
    Public Sub TwoClientsAtOnceEachGetTheirOwnMeterLines()
        Using a As New LineClient(9501), b As New LineClient(9501)
            a.Send("sm SRC 127.0.0.2/", "")
            Threading.Thread.Sleep(200)
            b.Send("sm DST 127.0.0.2/2")
            Threading.Thread.Sleep(200)
            a.Send("1")
            Assert.NotNull(a.WaitFor("MTR SRC 1 1 127.0.0.2/1"))
            Assert.NotNull(b.WaitFor("MTR DST 1 2 127.0.0.2/2"))
            Threading.Thread.Sleep(500)
            Assert.DoesNotContain(a.Take(), Function(l) l.StartsWith("MTR DST"))
            Assert.DoesNotContain(b.Take(), Function(l) l.StartsWith("MTR SRC"))
        End Using
        ' Whole lines from both at the same moment: each gets all of its own meters and none of the other's.
        Dim meters = Function(c As LineClient) c.Take().Where(Function(l) l.StartsWith("MTR ")).Select(Function(l) l.Split(" "c)(1) & " " & l.Split(" "c)(4)).Distinct().OrderBy(Function(m) m).ToArray()
        For round As Integer = 1 To 10
            Using a As New LineClient(9501), b As New LineClient(9501)
                ' The barrier releases both threads together, so two-line commands from both
                ' clients reach the service at nearly the same moment. This is repeated for 10
                ' rounds.
                Dim together As New Threading.Barrier(2)
                Dim senders As Threading.Thread() = {
                    New Threading.Thread(Sub()
                                             together.SignalAndWait()
                                             a.Send("sm SRC 127.0.0.2/1" & vbCrLf & "sm DST 127.0.0.2/2")
                                         End Sub),
                    New Threading.Thread(Sub()
                                             together.SignalAndWait()
                                             b.Send("sm SRC 127.0.0.2/3" & vbCrLf & "sm DST 127.0.0.2/4")
                                         End Sub)}
                Array.ForEach(senders, Sub(t) t.Start())
                Array.ForEach(senders, Sub(t) t.Join())
                Threading.Thread.Sleep(500)
                Assert.Equal({"DST 127.0.0.2/2", "SRC 127.0.0.2/1"}, meters(a))
                Assert.Equal({"DST 127.0.0.2/4", "SRC 127.0.0.2/3"}, meters(b))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub UnsubscribingOrDisconnectingStopsTheLinesAndThePolling()
        Using client As New LineClient(9501)
            client.Send("sm SRC 127.0.0.2/1")
            Assert.NotNull(client.WaitFor("MTR SRC"))
            ' "um" is echoed as UnSubscribeMeter. Lines already in flight are dropped after 300
            ' ms, and the next 500 ms must bring no MTR line.
            client.Send("um SRC 127.0.0.2/1")
            Assert.NotNull(client.WaitFor("UnSubscribeMeter SRC 127.0.0.2/1"))
            Threading.Thread.Sleep(300)
            client.Take()
            Threading.Thread.Sleep(500)
            Assert.DoesNotContain(client.Take(), Function(l) l.StartsWith("MTR"))
            client.Send("sm DST 1 2")
            Assert.NotNull(client.WaitFor("MTR DST"))
        End Using
        Threading.Thread.Sleep(300)
        ' After disconnecting, the device's count of received "MTR OCH 2" requests, made for the
        ' DST subscription, must stop growing.
        Dim polls As Integer = CountOf(m_Service.Device.Output, "MTR OCH 2")
        Threading.Thread.Sleep(600)
        Assert.Equal(polls, CountOf(m_Service.Device.Output, "MTR OCH 2"))
    End Sub

    <Fact>
    Public Sub SetMeterPollIsClampedTo25To1000()
        Using client As New LineClient(9501)
            ' 5 is raised to 25 and 5000 lowered to 1000. At 1000 ms, 2.6 s gives 2 or 3 meter
            ' lines.
            client.Send("smp 5")
            Assert.NotNull(client.WaitFor("SetMeterPoll 25"))
            client.Send("SetMeterPoll 5000")
            Assert.NotNull(client.WaitFor("SetMeterPoll 1000"))
            client.Send("sm SRC 127.0.0.2/1")
            Threading.Thread.Sleep(2600)
            Assert.InRange(client.Take().Count(Function(l) l.StartsWith("MTR")), 2, 3)
            ' The rate is set back to 100 because the service is shared, so later tests see the
            ' usual rate.
            client.Send("smp 100")
            Assert.NotNull(client.WaitFor("SetMeterPoll 100"))
        End Using
    End Sub

    <Fact>
    Public Sub TheFirstFourSilentReadingsAreHeldBack()
        Using client As New LineClient(9501)
            ' At 200 ms, silent SRC 2 (all -1000) sends its first line only after four readings
            ' are held back. By then SRC 1 has sent 4 to 6 lines.
            client.Send("smp 200")
            client.Send("sm SRC 127.0.0.2/1")
            client.Send("sm SRC 127.0.0.2/2")
            Assert.NotNull(client.WaitFor("MTR SRC 1 2 127.0.0.2/2 PEEK:-1000:-1000", 5000))
            Dim lines As String() = client.Take()
            Assert.InRange(lines.Count(Function(l) l.StartsWith("MTR SRC 1 1 ")), 4, 6)
            client.Send("smp 100")
        End Using
    End Sub

    ''' <summary>
    ''' Counts the lines of a program's output whose trimmed text is "&lt; " followed by line.
    ''' </summary>
    Private Shared Function CountOf(text As String, line As String) As Integer
        Return text.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Trim() = "< " & line)
    End Function
End Class
