Imports System.Net.Sockets

''' <summary>
''' One client accepted by clsTCPServer. It reads on a thread of its own and keeps what it has read
''' until strEOM, passing on whole messages only (up to the last strEOM), with this connection's
''' SocketID, to ReceivedDataCallback; a close by the peer is reported once through
''' ClosedClientReport. Across all connections, one callback runs at a time. SendData never throws,
''' since clsTCPServer holds its lock around it.
''' </summary>
Class clsTCPConnector
    Implements IDisposable

    Friend Delegate Sub ProcessReceivedData(ByVal strData As String, ByVal lngSocketID As Long)
    Friend Delegate Sub ReportClosedClientConnection(ByVal client As clsTCPConnector)

    Friend ReceivedDataCallback As ProcessReceivedData
    Friend ClosedClientReport As ReportClosedClientConnection
    Friend SocketID As Long
    Friend strEOM As String

    Private m_Client As TcpClient
    Private m_Stream As NetworkStream
    Private m_Closed As Integer
    Private ReadOnly m_SendLock As New Object
    ' The receiver of both callbacks parses one shared buffer, so all connections hand on one at a time.
    Private Shared ReadOnly m_CallbackLock As New Object

    Friend Sub AcceptConnection(ByVal client As TcpClient)
        m_Client = client
        m_Stream = client.GetStream()
        Dim reader As New Threading.Thread(AddressOf ReadLoop)
        reader.IsBackground = True
        reader.Start()
    End Sub

    Private Sub ReadLoop()
        Dim buffer(4095) As Byte
        Dim count As Integer
        Dim pending As String = ""
        Dim whole As Integer
        Try
            Do
                count = m_Stream.Read(buffer, 0, buffer.Length)
                If count = 0 Then Exit Do
                pending &= System.Text.Encoding.ASCII.GetString(buffer, 0, count)
                whole = pending.LastIndexOf(strEOM)
                If whole > -1 Then
                    whole += strEOM.Length
                    SyncLock m_CallbackLock
                        If ReceivedDataCallback IsNot Nothing Then ReceivedDataCallback(pending.Substring(0, whole), SocketID)
                    End SyncLock
                    pending = pending.Substring(whole)
                End If
            Loop
        Catch ex As Exception
        End Try
        ' Only the first of a close by the peer and Dispose gets here past the exchange.
        Try
            SyncLock m_CallbackLock
                If Threading.Interlocked.Exchange(m_Closed, 1) = 0 AndAlso ClosedClientReport IsNot Nothing Then ClosedClientReport(Me)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub SendData(ByVal strData As String)
        SyncLock m_SendLock
            Try
                Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(strData)
                m_Stream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    Friend Function GetRemoteAddress() As String
        Try
            Return m_Client.Client.RemoteEndPoint.ToString()
        Catch ex As Exception
            Return "0.0.0.0:0"
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Interlocked.Exchange(m_Closed, 1)
        Try
            m_Client.Close()
        Catch ex As Exception
        End Try
    End Sub

End Class
