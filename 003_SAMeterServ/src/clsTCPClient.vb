Imports System.Net.Sockets

''' <summary>
''' TCP client port. While PortOpen is True it connects to PortInfo.PortSettings ("host,port") on a
''' thread of its own, and connects again after a failure or a close by the peer, since no caller
''' re-opens a port. Each chunk read is raised through DataReceived with its line ends kept.
''' </summary>
Class clsTCPClient
    Inherits clsGenericPort

    ''' <summary>
    ''' Milliseconds ConnectLoop waits before the next connect attempt while the port is still open.
    ''' It applies after a refused or failed connect as well as after a closed connection, so a peer
    ''' that is down is retried about once a second.
    ''' </summary>
    Private Const RECONNECTDELAY As Integer = 1000

    Friend strEOM As String
    Friend Event RemotePortClosed(ByVal ClientPort As TcpClient)

    Private m_Open As Boolean
    Private m_Client As TcpClient
    Private m_Stream As NetworkStream
    Private ReadOnly m_SendLock As New Object

    ''' <summary>
    ''' Setting True starts one background ConnectLoop. Setting the value it already has does
    ''' nothing, so a second True never starts a second loop. Setting False clears m_Open, which the
    ''' loop checks, and closes the current client, which ends a blocked Read.
    ''' </summary>
    Friend Overrides Property PortOpen As Boolean
        Get
            Return m_Open
        End Get
        Set(value As Boolean)
            If value = m_Open Then Exit Property
            m_Open = value
            If value Then
                Dim worker As New Threading.Thread(AddressOf ConnectLoop)
                worker.IsBackground = True
                worker.Start()
            Else
                ' Closing under m_SendLock pairs with the m_Open check in ConnectLoop. Either the
                ' loop sees the port closed before it stores the client, or it has stored the
                ' client and this Close reaches it.
                SyncLock m_SendLock
                    If m_Client IsNot Nothing Then m_Client.Close()
                End SyncLock
            End If
        End Set
    End Property

    Friend Overrides ReadOnly Property PortState() As String
        Get
            ' A connection counts as up only while m_Stream is set, which is from a successful
            ' connect until its read loop ends.
            If m_Stream IsNot Nothing Then
                Return "TCPClient Connected" & vbTab & Me.PortInfo.PortSettings
            Else
                Return "TCPClient Not Connected" & vbTab & Me.PortInfo.PortSettings
            End If
        End Get
    End Property

    Friend Overrides Sub SendData(ByVal strData As String, Optional ByVal lngSubID As Long = -1)
        SyncLock m_SendLock
            ' With no connection the data is dropped, not queued.
            If m_Stream Is Nothing Then Exit Sub
            Try
                Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(strData)
                m_Stream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    Private Sub ConnectLoop()
        Dim buffer(4095) As Byte
        Dim count As Integer
        Dim data As String
        Do While m_Open
            Dim client As New TcpClient
            Try
                Dim settings() As String = Me.PortInfo.PortSettings.Split(","c)
                client.Connect(Trim(settings(0)), CInt(settings(1)))
                SyncLock m_SendLock
                    If Not m_Open Then Exit Try
                    m_Client = client
                    m_Stream = client.GetStream()
                End SyncLock
                TripPortStateChanged(PortState, Me.PortInfo.PortID)
                Do
                    ' Read gives 0 when the peer closes, so RemotePortClosed is raised for that
                    ' case. A local Close makes Read throw instead, and the Catch skips the event.
                    count = m_Stream.Read(buffer, 0, buffer.Length)
                    If count = 0 Then Exit Do
                    data = System.Text.Encoding.ASCII.GetString(buffer, 0, count)
                    ' Chunks are raised as read and are not split at strEOM, so one message may
                    ' arrive across two events.
                    TripDataReceived(data, Me.PortInfo.PortID)
                Loop
                RaiseEvent RemotePortClosed(client)
            Catch ex As Exception
            End Try
            client.Close()
            ' State is reported again only when a connection had been made, so failed attempts
            ' raise no state events.
            If m_Stream IsNot Nothing Then
                SyncLock m_SendLock
                    m_Client = Nothing
                    m_Stream = Nothing
                End SyncLock
                TripPortStateChanged(PortState, Me.PortInfo.PortID)
            End If
            If m_Open Then Threading.Thread.Sleep(RECONNECTDELAY)
        Loop
    End Sub

End Class
