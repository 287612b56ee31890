''' <summary>
''' Runs a TCP listener that accepts any number of clients, wraps each in a clsTCPConnector and
''' relays their text upward through TripDataReceived with the client's socket id. Opening the port
''' starts the listener and a background accept thread. Closing it stops the listener, disposes
''' every client and joins that thread. Sends go either to one client by socket id or to all. A
''' client that closes is removed and reported through ClearClientSubscriptions with its id.
''' m_Clients is shared by the accept thread, close callbacks and senders, and is guarded by
''' SyncLock.
''' </summary>
Class clsTCPServer
    Inherits clsGenericPort
    Implements IDisposable

    Private m_WinsockListen As System.Net.Sockets.TcpListener
    Private m_Listener As System.Threading.Thread
    ''' <summary>
    ''' Recreated on each Listen, so a reopened port starts with no clients.
    ''' </summary>
    Private m_Clients As Collection
    ''' <summary>
    ''' SendData waits up to 500 ms for this writer lock. If the wait times out, the exception is
    ''' rethrown as a SendData error.
    ''' </summary>
    Private m_SendLock As New Threading.ReaderWriterLock

    Public Event ClearClientSubscriptions As EventHandler(Of ClearClientSubscriptionsEventArgs)
    Private Sub OnClearClientSubscriptions(ByVal e As ClearClientSubscriptionsEventArgs)
        RaiseEvent ClearClientSubscriptions(Me, e)
    End Sub

    Friend Overrides ReadOnly Property PortState() As String
        Get
            If Not m_WinsockListen Is Nothing Then
                Return "TCPServer Listening - " & m_Clients.Count & " Clients Connected" & vbTab & Me.PortInfo.PortSettings
            Else
                Return "TCPServer Not Connected" & vbTab & Me.PortInfo.PortSettings
            End If
        End Get
    End Property

    ''' <summary>
    ''' The listener is restarted only when the settings text changed and it was listening before.
    ''' Other changes just report the state.
    ''' </summary>
    Friend Overrides Sub PortInfoChanged(ByVal oldInfo As clsPortInfo)
        Try
            Dim wasListening As Boolean
            If Not m_WinsockListen Is Nothing Then
                wasListening = True
            End If
            If Me.PortInfo.PortSettings <> oldInfo.PortSettings Then
                CloseAll()
                If wasListening Then
                    Listen()
                End If
            End If
            TripPortStateChanged(PortState, Me.PortInfo.PortID)
        Catch ex As Exception
            Throw New Exception("TCP Server PortInfo Changed Error - " & Err.Description)
        End Try
    End Sub

    Friend Overrides Property PortOpen() As Boolean
        Get
            If m_WinsockListen Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Try
                ' Only a real change acts: opening an open port or closing a closed one does
                ' nothing.
                If m_WinsockListen Is Nothing Then
                    If value Then
                        Listen()
                        TripPortStateChanged(PortState(), Me.PortInfo.PortID)
                    End If
                Else
                    If Not value Then
                        CloseAll()
                        TripPortStateChanged(PortState(), Me.PortInfo.PortID)
                    End If
                End If
            Catch ex As Exception
                Throw New Exception("TCP Server Set PortOpen Error - " & Err.Description)
            End Try
        End Set
    End Property

    Friend Sub New()
    End Sub

    Private Sub Listen()
        Try
            If m_WinsockListen Is Nothing Then
                m_Clients = New Collection()
                ' The port is taken here, before PortOpen returns, so that a second open finds it
                ' taken and a port that can't be had leaves it closed.
                If CInt(Me.PortInfo.PortSettings) < 1 Then
                    ' A setting below 1, such as 0, listens on 8000 instead.
                    m_WinsockListen = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Any, 8000)
                Else
                    m_WinsockListen = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Any, CInt(Me.PortInfo.PortSettings))
                End If
                m_WinsockListen.Start()
                m_Listener = New System.Threading.Thread(AddressOf ListenerThreadEntry)
                m_Listener.Start()
            End If
        Catch ex As Exception
            ' m_WinsockListen may already be set when Start fails, so it is cleared here to keep
            ' PortOpen reporting False.
            m_WinsockListen = Nothing
        End Try
    End Sub

    Protected Sub ListenerThreadEntry()

        Dim tcpConnect As System.Net.Sockets.TcpClient
        Dim strId As String
        Dim client As clsTCPConnector
        Dim newRand As New Random()

        Try
            Do
                ' AcceptTcpClient blocks until a client connects. When CloseAll stops the
                ' listener, this call throws, the outer Catch ends the thread, and that lets
                ' CloseAll's Join return.
                tcpConnect = m_WinsockListen.AcceptTcpClient
                ' Only the listener's end stops the loop; a client that fails here is passed over.
                Try
                    client = New clsTCPConnector
                    client.ReceivedDataCallback = New clsTCPConnector.ProcessReceivedData(AddressOf Me.ClientReceivedData)
                    client.ClosedClientReport = New clsTCPConnector.ReportClosedClientConnection(AddressOf Me.ClientClosed)
                    ' The id is a time stamp from Now, then the client count plus one appended as
                    ' extra digits, then a random 1 to 99999 added.
                    strId = Format(Now(), "yyyymmddhhmmss")
                    strId &= CStr(m_Clients.Count + 1)
                    client.SocketID = CLng(strId) + newRand.Next(1, 100000)
                    client.strEOM = Me.PortInfo.PortEOM
                    SyncLock m_Clients
                        m_Clients.Add(client)
                    End SyncLock
                    client.AcceptConnection(tcpConnect)

                    ' Only the newly accepted client gets PortInitData, and only when it isn't
                    ' empty.
                    If Me.PortInfo.PortInitData <> Nothing Then
                        client.SendData(Me.PortInfo.PortInitData)
                    End If
                    TripPortStateChanged(PortState(), Me.PortInfo.PortID)
                Catch ex As Exception
                End Try
            Loop
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Walks backward so removing by index doesn't skip the next item. The id is passed on as CStr
    ''' of SocketID, the same string form AddSubcription uses when keying clients by that id.
    ''' </summary>
    Friend Sub ClientClosed(ByVal client As clsTCPConnector)
        Dim lngClientId As String
        Dim i As Integer

        Try
            lngClientId = CStr(client.SocketID)
            If Not Me.m_Clients Is Nothing Then
                SyncLock m_Clients
                    For i = m_Clients.Count To 1 Step -1
                        If m_Clients.Item(i) Is client Then
                            m_Clients.Item(i).Dispose()
                            m_Clients.Remove(i)
                        End If
                    Next
                End SyncLock
            End If
            TripPortStateChanged(PortState, Me.PortInfo.PortID)
            OnClearClientSubscriptions(New ClearClientSubscriptionsEventArgs(lngClientId))
        Catch ex As Exception
            Throw New Exception("TCP Server Client Closed Error - " & Err.Description)
        End Try
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Finalize()
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' Order matters here. Stopping the listener first makes the accept thread exit, then clients
    ''' are disposed under the lock, and only then is the thread joined. Joining before the Stop
    ''' would wait on a blocked accept forever.
    ''' </summary>
    Private Sub CloseAll()
        Dim i As Integer
        If Not m_WinsockListen Is Nothing Then
            Try
                m_WinsockListen.Stop()
                m_WinsockListen = Nothing
            Catch ex As Exception
            End Try
        End If

        If Not Me.m_Clients Is Nothing Then
            SyncLock m_Clients
                For i = m_Clients.Count To 1 Step -1
                    m_Clients.Item(i).Dispose()
                    m_Clients.Remove(i)
                Next
            End SyncLock
        End If

        If Not m_Listener Is Nothing Then
            m_Listener.Join()
            m_Listener = Nothing
        End If

        TripPortStateChanged(PortState, Me.PortInfo.PortID)
    End Sub

    Friend Sub ClientReceivedData(ByVal l_Data As String, ByVal l_Id As Long)
        TripDataReceived(l_Data, Me.PortInfo.PortID, l_Id)
    End Sub

    Friend Overrides Sub SendData(ByVal data As String, Optional ByVal subId As Long = -1)
        Try
            m_SendLock.AcquireWriterLock(500)

            ' Walking the clients while the accept loop adds one, or a closed one is removed, breaks
            ' the collection; so the walk takes the lock that they take.
            SyncLock m_Clients
                ' A positive subId sends to the first client with that SocketID, and no match
                ' sends nothing. Any other value sends to all clients.
                If subId > 0 Then
                    For Each tcp As clsTCPConnector In m_Clients
                        If tcp.SocketID = subId Then
                            tcp.SendData(data)
                            Exit For
                        End If
                    Next
                Else
                    For Each tcp As clsTCPConnector In m_Clients
                        tcp.SendData(data)
                    Next
                End If
            End SyncLock
            m_SendLock.ReleaseWriterLock()
        Catch ex As Exception
            If m_SendLock.IsWriterLockHeld Then m_SendLock.ReleaseWriterLock()
            Throw New Exception("TCP Server SendData Error - " & Err.Description)
        End Try
    End Sub

    Friend Function GetClientAddress(ByVal l_Id As Long) As String
        Dim tcp As clsTCPConnector
        GetClientAddress = "0.0.0.0:0"
        For Each tcp In m_Clients
            If tcp.SocketID = l_Id Then
                GetClientAddress = tcp.GetRemoteAddress
                Exit For
            End If
        Next
    End Function

End Class
