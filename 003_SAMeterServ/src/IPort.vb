Partial Module DataMod

    Friend Const LWRPPORT As Integer = 93
    Friend Const PFSSAPORT As Integer = 9500
    Friend Const LISTENPORT As Integer = 9501

    ''' <summary>
    ''' m_SubScripPort is the client-facing TCP server. Commands arrive through
    ''' SubscripPortDataReceived, and every reply goes out through its SendData with no sub id, so
    ''' each reply reaches all connected clients.
    ''' </summary>
    Friend m_SubScripPort As clsTCPServer
    Friend m_SubScripData As System.Text.StringBuilder
    Friend WithEvents m_PFData As clsPFData
    ''' <summary>
    ''' This is the meter poll rate pushed to every device. StartService sets it to 100, and the
    ''' setmeterpoll command clamps new values to METERPOLLMIN..METERPOLLMAX (25 to 1000).
    ''' </summary>
    Friend m_MeterPollRate As Long

    Private Const METERPOLLMIN As Integer = 25
    Private Const METERPOLLMAX As Integer = 1000
    Private Const DEPENDS_ON_PFS_DATA As Boolean = True

    ''' <summary>
    ''' Only StopService signals this event. ProcessLoop blocks on it, so the service thread lives
    ''' until then.
    ''' </summary>
    Private m_AbortProcess As Threading.ManualResetEvent
    Private m_ProcessLoop As Threading.Thread

    ''' <summary>
    ''' Devices are keyed by IP address string. AddSubcription adds a device when its first
    ''' subscription arrives, and each device keeps its own subscriptions under keys like "SRC
    ''' &lt;ip&gt;/3".
    ''' </summary>
    Friend m_collAxiaDevices As New Collection

    ''' <summary>
    ''' The abort event is created before the thread starts because ProcessLoop waits on it at once.
    ''' The poll rate is set before RefreshPorts runs. Any failure is rethrown with Err.Description,
    ''' which carries the caught exception's message.
    ''' </summary>
    Friend Function StartService() As Boolean
        Try
            m_AbortProcess = New Threading.ManualResetEvent(False)
            m_ProcessLoop = New Threading.Thread(AddressOf ProcessLoop)
            m_ProcessLoop.Start()
            m_MeterPollRate = 100
            RefreshPorts()
            Return True
        Catch ex As Exception
            Throw New Exception("Start Service Error - " & Err.Description)
        End Try
    End Function

    Friend Function StopService() As Boolean
        ' The inner Try swallows errors and its steps run in order. If closing either port throws
        ' (for example when it is Nothing), the fields are not cleared and the Set that ends
        ' ProcessLoop is not reached. The result is still True.
        Try
            Try
                m_SubScripPort.PortOpen = False
                m_PFData.ClosePort()
                m_SubScripPort = Nothing
                m_PFData = Nothing
                m_AbortProcess.Set()
            Catch ex As Exception
            End Try
            StopService = True
        Catch ex As Exception
            Throw New Exception("Stop Service Error - " & Err.Description)
        End Try
    End Function

    Friend Sub ProcessLoop()
        m_AbortProcess.WaitOne()
    End Sub

    ''' <summary>
    ''' The subscription listener is opened only after the ReceivedPortList event fires, so clients
    ''' can connect only from then on. Later events leave an already open port alone.
    ''' </summary>
    Private Sub m_PFData_ReceivedPortList(ByVal sender As Object) Handles m_PFData.ReceivedPortList
        If Not m_SubScripPort.PortOpen Then
            m_SubScripPort.PortOpen = True
        End If
    End Sub

    ''' <summary>
    ''' This takes a closed client's id and removes it from every subscription of every device,
    ''' dropping any subscription left with no clients. Keys are gathered per device and removed
    ''' after the inner loop, so the collection being walked isn't changed mid-walk. Any error ends
    ''' the whole sweep silently.
    ''' </summary>
    Private Sub SubscripPort_ClearClientSubscriptions(ByVal source As Object, ByVal e As ClearClientSubscriptionsEventArgs)
        Dim removeKeys As List(Of String)
        Dim device As clsAxiaDevice
        Dim subscription As clsMeterSubscription
        Dim key As String

        Try
            For Each device In m_collAxiaDevices
                removeKeys = New List(Of String)
                For Each subscription In device.collSubscriptions
                    If subscription.collClientPorts.Contains(e.ClientId) Then
                        subscription.collClientPorts.Remove(e.ClientId)
                        If subscription.collClientPorts.Count = 0 Then
                            removeKeys.Add(subscription.Key)
                            subscription = Nothing
                        End If
                    End If
                Next
                For Each key In removeKeys
                    device.collSubscriptions.Remove(key)
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends the chunk to m_SubScripData, splits on CRLF and runs only complete lines; a trailing
    ''' fragment goes back into the buffer for the next call. Example: "sm SRC &lt;ip&gt;/3\r\nsmp
    ''' 5" runs the subscribe and keeps "smp 5". A following chunk "0\r\n" then completes "smp 50".
    ''' </summary>
    Friend Sub SubscripPortDataReceived(ByVal data As String, ByVal portId As Long, ByVal subId As Long)
        Dim command As String
        Dim i As Integer
        Dim args As String
        Dim spacePos As Integer
        Dim lastLine As Long
        Dim line As String
        Dim lines() As String
        Dim pollRate As Long
        Dim buffer As String
        Dim device As clsAxiaDevice

        Try
            m_SubScripData.Append(data)
            buffer = m_SubScripData.ToString
            lines = Split(buffer, vbCrLf)
            ' When the text ends with CRLF, Split yields a final empty string. lastLine can
            ' therefore include it, and the Len check below skips it.
            If buffer.Substring(Len(buffer) - 2) = vbCrLf Then
                m_SubScripData.Length = 0
                lastLine = UBound(lines)
            Else
                m_SubScripData.Length = 0
                m_SubScripData.Append(lines(UBound(lines)))
                lastLine = UBound(lines) - 1
            End If

            For i = 0 To CInt(lastLine)
                If Len(lines(i)) > 0 Then
                    line = Trim(lines(i))
                    ' A line needs a space. The word before it is the command, matched
                    ' case-insensitively, and the rest is passed on whole. A bare word such as
                    ' "smp" is ignored.
                    spacePos = line.IndexOf(" ")
                    If spacePos > -1 Then
                        command = line.Substring(0, spacePos)
                        args = line.Substring(spacePos + 1)
                        Select Case LCase(command)
                            Case "subscribemeter", "sm", "submtr"
                                ' The sub id, as a string, becomes the client key in the
                                ' subscription.
                                AddSubcription(args, CStr(subId))
                                m_SubScripPort.SendData("SubscribeMeter " & args & vbCrLf)
                            Case "unsubscribemeter", "um", "unsubmtr"
                                RemoveSubscription(args, CStr(subId))
                                m_SubScripPort.SendData("UnSubscribeMeter " & args & vbCrLf)
                            Case "setmeterpoll", "smp"
                                ' Non-numeric rates are ignored with no reply. Numeric values are
                                ' clamped: "smp 5" becomes 25 and "smp 5000" becomes 1000. The
                                ' clamped rate is then pushed to every device and echoed.
                                If IsNumeric(args) Then
                                    pollRate = CLng(args)
                                    If pollRate > METERPOLLMAX Then
                                        pollRate = METERPOLLMAX
                                    End If
                                    If pollRate < METERPOLLMIN Then
                                        pollRate = METERPOLLMIN
                                    End If
                                    m_MeterPollRate = pollRate
                                    For Each device In m_collAxiaDevices
                                        device.SetPollRate(m_MeterPollRate)
                                    Next
                                    m_SubScripPort.SendData("SetMeterPoll " & CStr(m_MeterPollRate) & vbCrLf)
                                End If
                        End Select
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub SubscripPortStateChanged(ByVal state As String, ByVal portId As Long)
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Undoes AddSubcription for one client by parsing the same argument forms and building the
    ''' same "SRC "/"DST " key. Only an existing device is touched. A missing subscription key
    ''' throws inside the inner Try and is ignored. A subscription is dropped from its device once
    ''' its last client is removed.
    ''' </summary>
    Private Sub RemoveSubscription(ByVal data As String, ByVal portId As String)
        Dim address As String
        Dim device As clsAxiaDevice
        Dim ipAddress As String
        Dim ioNumber As Integer
        Dim parts() As String
        Dim addressParts() As String
        Dim isDest As Boolean
        Dim subscription As clsMeterSubscription

        Try
            isDest = False
            parts = data.Split(" "c)
            ' Only an exact "DST" first word marks a destination. Any other word, including
            ' lower-case "dst", is treated as a source.
            If parts(0) = "DST" Then
                isDest = True
            End If
            If UBound(parts) > 0 Then
                address = parts(1)
                addressParts = address.Split("/"c)
                ' A lone number as the address means router and port were given ("DST 2 14"), so
                ' the location text is looked up from PF data. With no third word the address
                ' stays numeric and fails the slash check below.
                If UBound(addressParts) = 0 AndAlso IsNumeric(addressParts(0)) Then
                    If parts.GetUpperBound(0) > 1 Then
                        address = CStr(m_PFData.GetLocationAddress(CLng(parts(1)), CLng(parts(2)), isDest))
                    End If
                    addressParts = address.Split("/"c)
                End If
                If UBound(addressParts) > 0 Then
                    ipAddress = addressParts(0)
                    If IsNumeric(addressParts(1)) Then
                        ioNumber = CInt(addressParts(1))
                    End If
                    ' ioNumber stays 0 when the part after the slash isn't numeric. Comparing a
                    ' string with Nothing treats it as empty. Either a missing IO number or an
                    ' empty IP therefore stops processing here.
                    If ioNumber > 0 And ipAddress <> Nothing Then
                        If isDest Then
                            address = "DST " & address
                        Else
                            address = "SRC " & address
                        End If
                        Try
                            If m_collAxiaDevices.Contains(ipAddress) Then
                                device = CType(m_collAxiaDevices(ipAddress), clsAxiaDevice)
                                subscription = CType(device.collSubscriptions(address), clsMeterSubscription)
                                If subscription.collClientPorts.Contains(portId) Then
                                    subscription.collClientPorts.Remove(portId)
                                    If subscription.collClientPorts.Count = 0 Then
                                        subscription = Nothing
                                        device.collSubscriptions.Remove(address)
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Registers a client on one meter, given as "SRC &lt;ip&gt;/3" or as router and port ("DST 2
    ''' 14") resolved through PF data. Device and subscription are looked up by key and created when
    ''' the lookup throws. An existing subscription only gains the client id, and a repeated id is
    ''' left as is.
    ''' </summary>
    Private Sub AddSubcription(ByVal data As String, ByVal clientPortId As String)
        Dim ioNumber As Integer
        Dim address As String
        Dim device As clsAxiaDevice
        Dim ipAddress As String
        Dim parts() As String
        Dim addressParts() As String
        Dim existing As String
        Dim isDest As Boolean
        Dim isNewDevice As Boolean
        Dim port As Long
        Dim router As Long
        Dim location As String
        Dim subscription As clsMeterSubscription

        Try
            router = -1
            port = -1
            isDest = False
            parts = data.Split(" "c)
            If parts(0) = "DST" Then
                isDest = True
            End If
            If UBound(parts) > 0 Then
                address = parts(1)
                addressParts = address.Split("/"c)
                If UBound(addressParts) = 0 AndAlso IsNumeric(addressParts(0)) Then
                    If parts.GetUpperBound(0) > 1 Then
                        router = CLng(parts(1))
                        port = CLng(parts(2))
                        address = CStr(m_PFData.GetLocationAddress(router, port, isDest))
                    End If
                    If address <> Nothing Then
                        addressParts = address.Split("/"c)
                    End If
                End If
                If UBound(addressParts) > 0 Then
                    ipAddress = addressParts(0)
                    If IsNumeric(addressParts(1)) Then
                        ioNumber = CInt(addressParts(1))
                    End If
                    If ioNumber > 0 And ipAddress <> Nothing Then
                        location = address
                        If isDest Then
                            address = "DST " & address
                        Else
                            address = "SRC " & address
                        End If
                        isNewDevice = False
                        Try
                            device = CType(m_collAxiaDevices(ipAddress), clsAxiaDevice)
                        Catch ex As Exception
                            device = New clsAxiaDevice
                            With device
                                .LWRPPort.PortInfo.PortSettings = ipAddress & "," & CStr(LWRPPORT)
                                .strIPAddress = ipAddress
                            End With
                            isNewDevice = True
                        End Try
                        Try
                            subscription = CType(device.collSubscriptions(address), clsMeterSubscription)
                            Try
                                existing = CStr(subscription.collClientPorts(clientPortId))
                            Catch ex As Exception
                                subscription.collClientPorts.Add(clientPortId, clientPortId)
                            End Try
                        Catch ex As Exception
                            subscription = New clsMeterSubscription
                            With subscription
                                .collClientPorts.Add(clientPortId, clientPortId)
                                .Key = address
                                .MeterData.intIONumber = ioNumber
                                .MeterData.boolDST = isDest
                                .strMeterLocation = location
                                ' When the address came as text, router and port are still -1 and
                                ' are handed to GetRouterAndPointByLocation. The checks below
                                ' store the router only when it is above 0 and the port only when
                                ' it is 0 or more, so values still at -1 are left unset on the
                                ' subscription.
                                If router = -1 Or port = -1 Then
                                    m_PFData.GetRouterAndPointByLocation(location, isDest, router, port, True)
                                End If
                                If router > 0 Then
                                    .lngPathfinderRouter = router
                                End If
                                If port > -1 Then
                                    .lngPathfinderPort = port
                                End If
                            End With
                            device.AddSubscription(subscription, address)
                        End Try
                        ' A new device's LWRP port is opened, and the device is added under its
                        ' IP, only after its first subscription is attached.
                        If isNewDevice Then
                            device.LWRPPort.PortOpen = True
                            m_collAxiaDevices.Add(device, ipAddress)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Splits the caller's buffer into complete CRLF lines and leaves only an unfinished tail in
    ''' the builder passed in. For example, "a\r\nb" returns {"a"} and leaves "b". "a\r\n" returns
    ''' {"a", ""} and empties the buffer. On an error it returns a one-slot array holding Nothing.
    ''' </summary>
    Friend Function ParseLineCommands(ByRef dataBuffer As System.Text.StringBuilder) As String()
        Dim lines() As String

        Try
            Dim buffer As String = dataBuffer.ToString
            lines = Split(buffer, vbCrLf)
            If buffer.Substring(Len(buffer) - 2) = vbCrLf Then
                dataBuffer.Length = 0
            Else
                dataBuffer.Length = 0
                dataBuffer.Append(lines(UBound(lines)))
                ReDim Preserve lines(UBound(lines) - 1)
            End If
        Catch ex As Exception
            lines = New String(0) {}
        End Try
        Return lines
    End Function

    ''' <summary>
    ''' clsTCPServer's SendData override treats any sub id not above 0, including the default -1, as
    ''' "send to every client". A positive sub id targets the client with that socket id.
    ''' </summary>
    Friend Interface IPort
        Event DataReceived(ByVal strData As String, ByVal lngPortID As Long, ByVal lngSubID As Long)
        Event PortStateChanged(ByVal strState As String, ByVal lngPortID As Long)
        Sub SendData(ByVal strData As String, Optional ByVal lngSubID As Long = -1)
    End Interface

    Friend Enum enmAvailability As Integer
        enmAvailable = 0
        enmAvailUserLock = 1
        enmAvailSysLock = 2
        enmAvailDisabledStream = 3
        enmAvailHostOffline = 4
        enmAvailNoService = 5
    End Enum

End Module
