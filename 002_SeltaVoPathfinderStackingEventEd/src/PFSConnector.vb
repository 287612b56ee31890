' Keeps one TCP connection to a line-based text command server on port 9500, sends
' newline-terminated ASCII commands and turns the incoming byte stream into commands that it
' dispatches by their first word. Connect begins an asynchronous connect. Its callback stores the
' client, starts a receive loop and two background threads. Receive_Callback queues text chunks.
' ProcessRawQueue cuts them at a newline-plus-">>" terminator into a command queue, and
' ProcessCmdQueue hands each command to an SACmd handler. One ReaderWriterLockSlim guards all
' shared flags, queues and caches, and auto-reset events wake the threads. Received lists are
' cached for an hour, and syntax templates turn list rows into follow-up commands.
Imports System.Text
Imports System.Net.Sockets
Imports System.Threading

Public Class PFSConnector
    Implements IDisposable

#Region "Declarations"
    ''' <summary>
    ''' Terminator that ProcessRawQueue splits on: the text before it becomes one queued command,
    ''' and the terminator itself is dropped.
    ''' </summary>
    Private Const EOC As String = vbNewLine & ">>"
    ''' <summary>
    ''' Lifetime in seconds of a cached list; 3600 is one hour. RequestGetList treats a list whose
    ''' LastUpdated plus this is in the past as stale.
    ''' </summary>
    Private Const GETLIST_TTL As Double = 3600

    Private bolDisposedValue As Boolean = False
    ''' <summary>
    ''' Per-instance identifier. It names both worker threads, forms the dispose token and is
    ''' returned in GM ping replies.
    ''' </summary>
    Private gudMyGUID As Guid = Guid.NewGuid

    ''' <summary>
    ''' Single lock for every mutable field. TryEnter with -1 waits without limit. Under the default
    ''' no-recursion policy, entering it again on the same thread throws, which is why events, Send
    ''' and Disconnect are always called after the lock is released.
    ''' </summary>
    Private rwlThreadLocker As New ReaderWriterLockSlim
    ''' <summary>
    ''' Disconnect echoes this token to the server. When the echoed text comes back, the receive
    ''' loop and both processing threads stop.
    ''' </summary>
    Private strDisposeToken As String = "Disconnecting " & gudMyGUID.ToString

    Private tcpTCPClient As TcpClient
    Private sckTCPConnection As Socket
    Private strHost As String
    ''' <summary>
    ''' Set on each Connect attempt; Disconnect uses it to bound how long it waits for a connect
    ''' still in flight.
    ''' </summary>
    Private dtoConnect_LastAttempt As DateTimeOffset

    Private bolVerboseMode As Boolean
    Private bolConnected As Boolean = False
    Private bolConnecting As Boolean = False
    Private bolDisconnecting As Boolean = False
    Private bolLoggedin As Boolean = False
    Private bolStillAlive As Boolean

    Private dtoServerResponse_Last As DateTimeOffset
    Private strServerResponse_LastCmd As String
    Private strServerResponse_LastRaw As String

    Private lstExcluded As New List(Of String)(New String() {"login", "verbose", "standardevents"})

    ''' <summary>
    ''' State for the current receive loop: socket, buffer, dispose token and any chunk that could
    ''' not yet be queued.
    ''' </summary>
    Private srsStateObject As PFSConnectionSocketRecvState
    Private thdRawDataProcessor As Thread
    Private thdCommandProcessor As Thread
    ''' <summary>
    ''' Raw text chunks in arrival order. Chunk boundaries need not match command boundaries.
    ''' </summary>
    Private queRawDataIn As New Queue(Of String)
    ''' <summary>
    ''' Complete commands with the terminator already removed, consumed by ProcessCmdQueue.
    ''' </summary>
    Private queCommandIn As New Queue(Of String)
    Private lstCommands As List(Of String)

    ''' <summary>
    ''' Lists received from the server, keyed by name and replaced on each new copy.
    ''' </summary>
    Private lstGetList_Cache As PFSCachedGetListList
    ''' <summary>
    ''' Maps a list name to the syntax template lines that reference it; SACmd_Syntax_GetList fills
    ''' it and SACmd_GetList expands it.
    ''' </summary>
    Private dctGetList_Queue As New Dictionary(Of String, List(Of String))
    ''' <summary>
    ''' Requests waiting for a GetList reply; SACmd_GetList removes and reruns them when the named
    ''' list arrives.
    ''' </summary>
    Private lstGetList_Requests As New List(Of PFSGetListRequest)

    Private mreConnected As ManualResetEvent
    ''' <summary>
    ''' Set when the receive loop stops; Disconnect waits on it for up to 3 seconds after sending
    ''' its token.
    ''' </summary>
    Private mreReceiveDone As New ManualResetEvent(False)
    ''' <summary>
    ''' Set by Send_Callback whether or not the send succeeded; SendAndWait blocks on it.
    ''' </summary>
    Private mreSent As New ManualResetEvent(False)
    Private mreReceivedResponse As New ManualResetEvent(False)
    ''' <summary>
    ''' Auto-reset, so each Set releases one wait. The thread drains the whole queue per wake, so
    ''' Sets that merge lose no data.
    ''' </summary>
    Private areRawDataQueued As New AutoResetEvent(False)
    Private areCommandQueued As New AutoResetEvent(False)
    ''' <summary>
    ''' Set at the end of every connect callback so that a Disconnect waiting on a pending connect
    ''' wakes.
    ''' </summary>
    Private mreDisconnecting As New ManualResetEvent(False)

#End Region

#Region "Events"

    Public Event Login_Accepted As EventHandler
    Public Event Login_Rejected As EventHandler
    Public Event Connection_Established As EventHandler
    Public Event Connection_Refused As EventHandler
    Public Event Connection_Reset As PFSConnectionResetEventHandler
    Public Event Connection_Disconnected As EventHandler
    Public Event Connection_Timeout As EventHandler

    Public Event GetList_Updated As PFSCachedGetListUpdateEventHandler
    Public Event GetList_RequestFilled As PFSGetListRequestCallback

    Public Event Command_Sent(sender As Object, data As String)
    Public Event Command_Recv(sender As Object, data As String)
    Public Event Command_RecvRaw(sender As Object, data As String)
    Public Event Command_RecvBytes(sender As Object, data As Byte())
#End Region

#Region "Class Properties"
    ReadOnly Property Connected As Boolean
        Get
            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                Connected = bolConnected
                rwlThreadLocker.ExitReadLock()
            End If
        End Get
    End Property

    ReadOnly Property LoggedIn As Boolean
        Get
            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                LoggedIn = bolLoggedin
                rwlThreadLocker.ExitReadLock()
            End If
        End Get
    End Property

    Property Host As String
        Get
            Host = ""
            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                Host = strHost
                rwlThreadLocker.ExitReadLock()
            End If
        End Get
        Set(value As String)
            If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                strHost = value
                rwlThreadLocker.ExitWriteLock()
            End If
        End Set
    End Property

#End Region

#Region "Initialize"
    ''' <summary>
    ''' Creates the command list and the list cache; the host stays Nothing until set.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        lstCommands = New List(Of String)
        lstGetList_Cache = New PFSCachedGetListList

    End Sub
    Public Sub New(host As String)
        Me.New()
        ' Stored without the lock because no other thread can see the instance yet.
        strHost = host
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Dim bolCurDisposed As Boolean

        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            bolCurDisposed = bolDisposedValue
            rwlThreadLocker.ExitReadLock()
        End If

        ' A second Dispose is a no-op, and a call with disposing False does nothing. Disconnect
        ' runs before the write lock is taken because it takes the lock itself.
        If (Not bolCurDisposed) Then
            If disposing Then
                Me.Disconnect(permanent:=True)
                If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                    If tcpTCPClient IsNot Nothing Then
                        tcpTCPClient.Close()
                    End If
                    bolDisposedValue = True
                    rwlThreadLocker.ExitWriteLock()
                End If
            End If
        End If
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Returns at once; success or failure arrives later through the connection events. A call is
    ''' ignored while connected, connecting or disconnecting, and otherwise starts an asynchronous
    ''' connect with a fresh TcpClient passed as the callback state.
    ''' </summary>
    Public Sub Connect()
        If rwlThreadLocker.TryEnterReadLock(-1) Then
            Dim bolCurConnected = bolConnected,
                bolCurConnecting = bolConnecting,
                bolCurDisconnecting = bolDisconnecting,
                strCurHost As String = strHost,
                intCurPort As Integer = 9500

            rwlThreadLocker.ExitReadLock()

            ' Select Case True takes the first branch whose condition is true, so a connected
            ' state wins over the other two flags.
            Select Case (True)
                Case (bolCurConnected)
                    'We already have a connection... can't sensibly process a request to Connect

                Case (bolCurDisconnecting)
                    'Already in the process of Disconnecting... no point in letting the Connect call occur

                Case (bolCurConnecting)
                    'Already going through the Connect process; silently ignoring additional Connect requests

                Case Else
                    'New connection... let's login!
                    Dim tcpClient As New TcpClient

                    If rwlThreadLocker.TryEnterWriteLock(-1) Then
                        bolConnecting = True
                        ' Login state is cleared so that Send accepts only login and help commands
                        ' until the server confirms a new login.
                        bolLoggedin = False

                        dtoConnect_LastAttempt = DateTimeOffset.Now

                        rwlThreadLocker.ExitWriteLock()

                        ' Begun after the lock is released because the callback may run right away
                        ' and needs the write lock.
                        tcpClient.BeginConnect(strCurHost, intCurPort, New AsyncCallback(AddressOf Connect_Callback), tcpClient)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' EndConnect throws on failure. Error 10061 raises Connection_Refused and 10060 raises
    ''' Connection_Timeout. Any other socket error or exception raises no event, and the unused
    ''' client is closed.
    ''' </summary>
    Private Sub Connect_Callback(state As IAsyncResult)
        Dim strCurHost As String = "",
            strCurPort As String = "",
            bolConnectionEstablished As Boolean = False

        Dim tcpClient As TcpClient = TryCast(state.AsyncState, TcpClient)

        If rwlThreadLocker.TryEnterWriteLock(-1) Then
            bolConnecting = False

            strCurHost = strHost
            strCurPort = "9500"

            rwlThreadLocker.ExitWriteLock()
        End If

        Try
            If tcpClient IsNot Nothing Then
                tcpClient.EndConnect(state)
                bolConnectionEstablished = True
            End If

        Catch ex As SocketException
            Select Case (ex.ErrorCode)
                Case 10061
                    RaiseEvent Connection_Refused(Me, EventArgs.Empty)

                Case 10060
                    RaiseEvent Connection_Timeout(Me, EventArgs.Empty)
            End Select

        Catch ex As Exception
        End Try

        If bolConnectionEstablished Then
            If rwlThreadLocker.TryEnterWriteLock(-1)
                ' Any earlier client is closed before the new one replaces it, so only one client
                ' is ever held.
                If tcpTCPClient IsNot Nothing Then
                    tcpTCPClient.Close()
                End If
                tcpTCPClient = tcpClient
                bolConnected = True

                rwlThreadLocker.ExitWriteLock()
            End If

            ' Called after the write lock is released because Connect_Complete takes it again.
            Connect_Complete()
        ElseIf tcpClient IsNot Nothing Then
            tcpClient.Close()
        End If

        ' Signalled whether the connect succeeded or failed, so a Disconnect waiting on the
        ' connect never waits out its full timeout when a callback arrives.
        mreDisconnecting.Set()

    End Sub
    ''' <summary>
    ''' Runs only after a successful connect. Under the write lock it adopts the client's socket,
    ''' starts the first receive with a state object that carries nothing over, and starts both
    ''' queue threads. They are background threads, so they do not keep the process alive.
    ''' </summary>
    Private Sub Connect_Complete()
        If rwlThreadLocker.TryEnterWriteLock(-1)
            sckTCPConnection = tcpTCPClient.Client

            bolLoggedin = False

            Dim strCurHost As String = strHost,
                strCurPort As String = "9500",
                srdCallback As AsyncCallback = New AsyncCallback(AddressOf Receive_Callback)

            srsStateObject = New PFSConnectionSocketRecvState() With {
                .WorkSocket = sckTCPConnection,
                .DisposeToken = strDisposeToken,
                .LastResponse = "",
                .LastResponseQueued = True
            }

            sckTCPConnection.BeginReceive(srsStateObject.buffer, 0, PFSConnectionSocketRecvState.BUFFER_SIZE,
                                          SocketFlags.None, srdCallback, srsStateObject)

            thdRawDataProcessor = New Thread(AddressOf ProcessRawQueue)
            thdRawDataProcessor.Name = "RawDataProcessor " & gudMyGUID.ToString
            thdCommandProcessor = New Thread(AddressOf ProcessCmdQueue)
            thdCommandProcessor.Name = "CommandProcessor " & gudMyGUID.ToString
            thdRawDataProcessor.IsBackground = True
            thdCommandProcessor.IsBackground = True
            thdRawDataProcessor.Start()
            thdCommandProcessor.Start()

            rwlThreadLocker.ExitWriteLock()

            ' Raised after the lock is released so that handlers can call Login or Send at once.
            RaiseEvent Connection_Established(Me, EventArgs.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Stops the connection in a fixed order. It waits for a pending connect, marks the instance as
    ''' disconnecting, logs off when logged in, wakes and joins both threads, and then closes the
    ''' socket. Connection_Disconnected is raised on every call, even when nothing was connected.
    ''' </summary>
    Public Sub Disconnect(Optional permanent As Boolean = False)
        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            Dim bolConnecting As Boolean = Me.bolConnecting,
                bolCurConnected As Boolean,
                bolCurLoggedIn As Boolean,
                tspTimeout As TimeSpan = Me.dtoConnect_LastAttempt.LocalDateTime.Subtract(Now).Add(TimeSpan.FromSeconds(30)),
                strCurDisposeToken As String = Me.strDisposeToken,
                strCurHost As String = Me.strHost,
                strCurPort As String = "9500"

            rwlThreadLocker.ExitReadLock()

            ' Only a connect still in flight is waited for; Connect_Callback sets the event and
            ' ends the wait.
            If bolConnecting Then
                tspTimeout = tspTimeout.Add(TimeSpan.FromSeconds(1))

                mreDisconnecting.Reset()
                mreDisconnecting.WaitOne(tspTimeout)
            End If

            If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                Me.bolConnecting = False
                ' While this flag is set, Connect ignores calls and each queue thread exits on its
                ' next wake. Syntax templates are dropped, so list expansions stop.
                bolDisconnecting = True

                bolCurConnected = Me.bolConnected
                bolCurLoggedIn = Me.bolLoggedin

                dctGetList_Queue.Clear()

                rwlThreadLocker.ExitWriteLock()
            End If

            If bolCurConnected Then
                ' The server echoes the token back. Receive_Callback sees it, stops rearming the
                ' receive and sets mreReceiveDone. That ends this wait early, and 3 seconds is the
                ' upper limit.
                If bolCurLoggedIn Then
                    Me.mreReceiveDone.Reset()
                    Me.Send("echo " & Me.strDisposeToken)
                    Me.Send("Logoff")

                    Me.mreReceiveDone.WaitOne(3000)
                End If

                ' Each thread is woken so it rereads bolDisconnecting and leaves its loop. Each
                ' join waits at most one second.
                Me.areRawDataQueued.Set()
                Me.thdRawDataProcessor.Join(1000)

                Me.areCommandQueued.Set()
                Me.thdCommandProcessor.Join(1000)
            End If

            If (rwlThreadLocker.TryEnterWriteLock(-1)) Then

                If Me.sckTCPConnection IsNot Nothing AndAlso Me.sckTCPConnection.Connected Then
                    ' Passing True lets the socket be reused.
                    Me.sckTCPConnection.Disconnect(True)
                End If

                Me.bolConnected = False
                Me.bolLoggedin = False
                bolDisconnecting = False

                Me.bolConnecting = False

                rwlThreadLocker.ExitWriteLock()
            End If

            RaiseEvent Connection_Disconnected(Me, EventArgs.Empty)

        End If
    End Sub

    ''' <summary>
    ''' Returns False when not connected or when Send's login gate refuses the text. Otherwise it
    ''' blocks with no timeout until Send_Callback signals the end of the asynchronous write.
    ''' </summary>
    Public Function SendAndWait(data As String) As Boolean
        Dim bolConnected As Boolean,
            isSent As Boolean = False

        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            bolConnected = Me.bolConnected
            rwlThreadLocker.ExitReadLock()
        End If

        If (bolConnected) Then
            mreSent.Reset()

            If (Send(data)) Then
                isSent = mreSent.WaitOne
            End If
        Else
            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                Dim strCurHost As String = strHost,
                    strCurPort As String = "9500"
                rwlThreadLocker.ExitReadLock()
            End If
        End If

        Return isSent
    End Function
    ''' <summary>
    ''' True means the text was handed to SendCommand, not that it reached the server. Before login,
    ''' only text containing "Login" (case-sensitive, anywhere), or starting with "?" or "Help",
    ''' goes through. For example, "Login bob pw" goes through while "GetList Routers" returns
    ''' False.
    ''' </summary>
    Public Function Send(data As String) As Boolean
        Dim bolConnected As Boolean,
            bolLoggedin As Boolean,
            bolSent As Boolean = False

        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            bolConnected = Me.bolConnected
            bolLoggedin = Me.bolLoggedin
            rwlThreadLocker.ExitReadLock()
        End If

        If (bolConnected) Then

            If (bolLoggedin) Then
                SendCommand(data)
                bolSent = True
            Else
                If (data.Contains("Login") OrElse data.StartsWith("?") OrElse data.StartsWith("Help")) Then
                    SendCommand(data)
                    bolSent = True
                End If
            End If
        End If

        Return bolSent
    End Function

    ''' <summary>
    ''' Records which catch ran so that the follow-up work happens after Finally has released the
    ''' lock.
    ''' </summary>
    Private Enum SendResult
        Success
        SocketException
        Exception
    End Enum
    ''' <summary>
    ''' Appends CRLF when missing and encodes the text as ASCII, so any non-ASCII character becomes
    ''' '?'. The asynchronous send starts under the write lock with the socket as callback state.
    ''' </summary>
    Private Sub SendCommand(data As String)
        Dim bolRunOnce As Boolean,
            sckErrorCode As SocketError

        data &= (If(Not data.EndsWith(vbNewLine), vbNewLine, ""))

        Dim bytBytesSending As Byte() = Encoding.ASCII.GetBytes(data),
            srdCallback As AsyncCallback = New AsyncCallback(AddressOf Send_Callback),
            result As SendResult,
            excThrown As Exception = New Exception,
            sckErrorThrown As SocketException = New SocketException,
            strCurHost As String,
            strCurPort As String

        Try
            If rwlThreadLocker.TryEnterWriteLock(-1)
                ' Records that the lock is held so that Finally releases only a lock that was
                ' taken.
                bolRunOnce = True

                sckTCPConnection.BeginSend(bytBytesSending, 0, bytBytesSending.Length, SocketFlags.None, srdCallback, sckTCPConnection)
            End If

            result = SendResult.Success

        Catch ex As SocketException
            result = SendResult.SocketException
            sckErrorThrown = ex

        Catch ex As Exception
            result = SendResult.Exception
            excThrown = ex

        Finally
            If (bolRunOnce) Then
                rwlThreadLocker.ExitWriteLock()
            End If

        End Try

        ' Command_Sent fires once the write has been started, not once it has finished, and
        ' carries the CRLF-terminated text.
        Select Case (result)
            Case SendResult.Success
                RaiseEvent Command_Sent(Me, data)

            Case SendResult.SocketException
                If rwlThreadLocker.TryEnterWriteLock(-1)
                    ' With no local of that name in scope, this clears the connection field before
                    ' Disconnect runs.
                    bolConnected = False
                    strCurHost = strHost
                    strCurPort = "9500"
                    rwlThreadLocker.ExitWriteLock()

                    Me.Disconnect(permanent:=False)

                    If (sckErrorThrown.ErrorCode = 10053) Then
                        ' Enum.Parse maps the numeric text to the SocketError member of the same
                        ' value, so 10053 becomes the matching enum member for the reset event.
                        sckErrorCode = DirectCast([Enum].Parse(sckErrorCode.GetType, sckErrorThrown.ErrorCode.ToString), SocketError)
                        RaiseEvent Connection_Reset(Me, New PFSConnectionResetEventArgs(sckErrorCode))
                    End If
                End If

            Case SendResult.Exception
                If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                    strCurHost = strHost
                    strCurPort = "9500"
                    rwlThreadLocker.ExitWriteLock()
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Exceptions from EndSend are discarded. mreSent is set in every case, so SendAndWait does not
    ''' wait forever on a failed write.
    ''' </summary>
    Private Sub Send_Callback(result As IAsyncResult)
        Dim socket As Socket = CType(result.AsyncState, Socket),
            length As Integer

        Try
            length = socket.EndSend(result)
        Catch ex As Exception
        End Try

        Me.mreSent.Set()
    End Sub

    ''' <summary>
    ''' Since the text contains "Login", it passes Send's gate before login. Acceptance arrives
    ''' later, through SACmd_Login raising Login_Accepted or Login_Rejected.
    ''' </summary>
    Public Sub Login(user As String, pass As String)
        Me.SendAndWait(String.Format("Login {0} {1}", user, pass))
    End Sub
    ''' <summary>
    ''' Runs on the command thread after a successful login, before Login_Accepted is raised.
    ''' </summary>
    Private Sub Login_PostHandler()
    End Sub

    ''' <summary>
    ''' Handles each receive completion. It queues the text, notices the dispose token or a closed
    ''' connection, and either rearms the receive or ends the loop. If EndReceive throws, bytesRead
    ''' stays 0 and the read is treated like a closed connection.
    ''' </summary>
    Private Sub Receive_Callback(result As IAsyncResult)
        Dim bytesRead As Integer = 0,
            strBuffered As String = "",
            strLastResponse As String = "",
            strReceivedData As String = "",
            strResponseSet As String = "",
            strCurHost As String,
            strCurPort As String,
            state As PFSConnectionSocketRecvState,
            socket As Socket,
            errError As SocketError,
            bolCurDisconnecting As Boolean = False,
            bolCurReset As Boolean = False

        state = CType(result.AsyncState, PFSConnectionSocketRecvState)
        socket = state.WorkSocket

        Try
            bytesRead = socket.EndReceive(result, errError)

        Catch ex As Exception
            If rwlThreadLocker.TryEnterReadLock(-1)
                bolCurDisconnecting = bolDisconnecting
                rwlThreadLocker.ExitReadLock()
            End If

        End Try

        If (bytesRead > 0) Then

            ' The whole buffer array is passed; only its first bytesRead entries come from this
            ' read.
            RaiseEvent Command_RecvBytes(Me, state.buffer)

            strReceivedData = System.Text.Encoding.ASCII.GetString(state.buffer, 0, bytesRead)

            If rwlThreadLocker.TryEnterWriteLock(-1)
                dtoServerResponse_Last = DateTimeOffset.Now
                rwlThreadLocker.ExitWriteLock()
            End If

            mreReceivedResponse.Set()

            ' Prefixes text that could not be queued last time. For example, a held "Verb" plus a
            ' new "ose on" plus the terminator is queued as one chunk.
            If (state.LastResponseQueued) Then
                strResponseSet = strReceivedData
            Else
                strResponseSet = state.LastResponse
                strResponseSet &= strReceivedData
            End If

            ' Waits at most one second for the lock. On timeout the text is held in the state and
            ' sent along with the next chunk, so the receive thread does not stall.
            If (rwlThreadLocker.TryEnterWriteLock(1000)) Then
                queRawDataIn.Enqueue(strResponseSet)
                rwlThreadLocker.ExitWriteLock()
                state.LastResponseQueued = True

                areRawDataQueued.Set()

            Else
                state.LastResponse = strResponseSet
                state.LastResponseQueued = False

            End If

            ' Seeing the token means Disconnect's echo has returned, so the loop is not rearmed.
            If (bolCurDisconnecting OrElse strResponseSet.Contains(state.DisposeToken)) Then
                bolCurDisconnecting = True
            End If

        Else

            bolCurDisconnecting = True

            If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                ' A reset counts only if still connected on this same socket. A late callback from
                ' a replaced client therefore cannot tear down the current connection.
                bolCurReset = bolConnected AndAlso tcpTCPClient IsNot Nothing AndAlso socket Is tcpTCPClient.Client
                If bolCurReset Then
                    bolConnected = False
                End If

                strCurHost = strHost
                strCurPort = "9500"

                rwlThreadLocker.ExitWriteLock()
            End If

            If bolCurReset Then
                Me.Disconnect(permanent:=False)

                RaiseEvent Connection_Reset(Me, New PFSConnectionResetEventArgs(errError))
            End If
        End If

        ' Rearms the receive. Any failure to begin the next read leads to Disconnect.
        If (Not bolCurDisconnecting) Then
            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                strCurHost = strHost
                strCurPort = "9500"
                rwlThreadLocker.ExitReadLock()

                Try
                    socket.BeginReceive(state.buffer, 0, PFSConnectionSocketRecvState.BUFFER_SIZE,
                                        SocketFlags.None, New AsyncCallback(AddressOf Receive_Callback), state)
                Catch ex As SocketException

                    Me.Disconnect(permanent:=False)

                Catch ex As ObjectDisposedException

                    Me.Disconnect(permanent:=False)

                Catch ex As Exception

                    Me.Disconnect(permanent:=False)
                End Try

            End If

        Else
            ' When stopping, any held chunk is flushed so that the raw processor still sees it.
            ' mreReceiveDone then releases Disconnect's wait.
            If (Not state.LastResponseQueued) Then
                If (rwlThreadLocker.TryEnterWriteLock(2000)) Then
                    queRawDataIn.Enqueue(state.LastResponse)
                    rwlThreadLocker.ExitWriteLock()
                End If

                Me.areRawDataQueued.Set()

            End If

            mreReceiveDone.Set()

        End If

    End Sub

    ''' <summary>
    ''' Worker thread that joins chunks into a running buffer and cuts it at each terminator. For
    ''' example, "Verbose on" + terminator + "Login successful" + terminator + "GetLi" queues two
    ''' commands and keeps "GetLi" for the next chunk. It exits once it is woken while disconnecting
    ''' or finds the token.
    ''' </summary>
    Private Sub ProcessRawQueue()
        Dim rawResponse As String,
            bolCurDisconnecting As Boolean,
            strEOC As String = EOC,
            strBuffered As String = "",
            intQueCount As Integer, intEOCPosition As Integer,
            strCommand As String

        Do
            areRawDataQueued.WaitOne()

            rawResponse = ""
            strCommand = ""

            bolCurDisconnecting = False
            intQueCount = 0

            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                bolCurDisconnecting = bolDisconnecting
                intQueCount = queRawDataIn.Count
                rwlThreadLocker.ExitReadLock()
            End If

            ' A wake that finds bolDisconnecting already set processes nothing and ends the outer
            ' loop.
            If (Not bolCurDisconnecting AndAlso intQueCount > 0) Then
                Do
                    If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                        rawResponse = queRawDataIn.Dequeue

                        ' The chunk carrying the token is still split and queued, so its commands
                        ' reach the command thread before this loop ends.
                        If (bolCurDisconnecting OrElse rawResponse.Contains(strDisposeToken)) Then
                            bolCurDisconnecting = True
                        End If

                        rwlThreadLocker.ExitWriteLock()
                    End If

                    RaiseEvent Command_RecvRaw(Me, rawResponse)

                    strBuffered &= rawResponse

                    ' One chunk may hold several terminators, so the split repeats until none is
                    ' left.
                    Do Until strBuffered = String.Empty OrElse Not strBuffered.Contains(strEOC)
                        intEOCPosition = strBuffered.IndexOf(strEOC, 0)
                        strCommand = strBuffered.Substring(0, intEOCPosition)
                        strBuffered = strBuffered.Substring(intEOCPosition + strEOC.Length)

                        If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                            queCommandIn.Enqueue(strCommand)
                            rwlThreadLocker.ExitWriteLock()
                        End If

                        areCommandQueued.Set()
                    Loop

                    If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                        intQueCount = queRawDataIn.Count
                        rwlThreadLocker.ExitReadLock()
                    End If

                    If (bolCurDisconnecting OrElse intQueCount = 0) Then
                        Exit Do
                    End If

                Loop

            End If

        Loop Until bolCurDisconnecting

    End Sub

    ''' <summary>
    ''' Worker thread that dequeues commands, takes the lowercased text before the first space as
    ''' the predicate and dispatches it. For example, "GM Ping! x" gives "gm", and text without a
    ''' space is used whole. The verbose flag is read once per wake.
    ''' </summary>
    Private Sub ProcessCmdQueue()
        Dim intQueCount As Integer,
            strCurCommand As String = "",
            intLength As Integer, intEndPos As Integer, intPosition As Integer,
            bolCurDisconnecting As Boolean = False,
            strPredicate As String,
            bolVerbose As Boolean,
            bolCmdComplete As Boolean = False,
            intQueingTimeout As Integer = 0

        Do
            areCommandQueued.WaitOne()

            bolCurDisconnecting = False
            strCurCommand = ""

            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                bolVerbose = bolVerboseMode
                bolCurDisconnecting = bolDisconnecting
                intQueCount = queCommandIn.Count
                rwlThreadLocker.ExitReadLock()
            End If

            Do Until bolCurDisconnecting OrElse intQueCount = 0

                If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                    If (queCommandIn.Count > 0) Then
                        strCurCommand = queCommandIn.Dequeue
                    End If

                    ' A command carrying the token is still raised and parsed before the loop
                    ' ends.
                    If (bolCurDisconnecting OrElse strCurCommand.Contains(strDisposeToken)) Then
                        bolCurDisconnecting = True
                    End If

                    rwlThreadLocker.ExitWriteLock()
                End If

                If (strCurCommand <> String.Empty) Then
                    intLength = strCurCommand.Length
                    intPosition = strCurCommand.IndexOf(" "c, 0)
                    intEndPos = If(intPosition = -1, intLength, intPosition)

                    strPredicate = strCurCommand.Substring(0, intEndPos).ToLower

                    ' Raised with the original casing before any handler runs.
                    RaiseEvent Command_Recv(Me, strCurCommand)
                    Parse_SACmd(strPredicate, strCurCommand, bolVerbose)

                End If

                If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                    intQueCount = queCommandIn.Count
                    rwlThreadLocker.ExitReadLock()
                End If

            Loop

        Loop Until bolCurDisconnecting

    End Sub

    ''' <summary>
    ''' Dispatches on the predicate, first match winning. An unknown predicate goes to SACmd_Help
    ''' only when the text contains "usage syntax:"; otherwise it is ignored.
    ''' </summary>
    Private Sub Parse_SACmd(predicate As String, fullCmd As String, Optional verbose As Boolean = False)
        Select Case predicate
            Case ("login")
                SACmd_Login(fullCmd, verbose)

            Case ("verbose")
                SACmd_Verbose(fullCmd, verbose)

            Case ("gm")
                GMCmd(fullCmd, verbose)

            Case ("standardevents")
                SACmd_EventEngineStatus(fullCmd, verbose)

            Case ("memoryslot")
                SACmd_MemorySlot(fullCmd, verbose)

            Case ("beginlist")
                SACmd_GetList(fullCmd, verbose)

            Case ("listversion")
                SACmd_ListVersion(fullCmd, verbose)

            Case ("begin")
                SACmd_Begin(fullCmd, verbose)

            Case ("beginsyntax")
                SACmd_Syntax(fullCmd, verbose)

            Case "routernames,", "login" & vbNewLine
                Dim LwrCmd As String = fullCmd.ToLower
                SACmd_Help(predicate, fullCmd, LwrCmd, verbose)

            Case Else
                Dim LwrCmd As String = fullCmd.ToLower
                If (LwrCmd.Contains("usage syntax:")) Then
                    SACmd_Help(predicate, fullCmd, LwrCmd, verbose)
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Matching is case-insensitive and may occur anywhere in the text. Success sets bolLoggedin,
    ''' which opens Send to every command, and then raises Login_Accepted outside the lock.
    ''' </summary>
    Private Sub SACmd_Login(fullCmd As String, Optional verbose As Boolean = False)
        Dim LwrCmd As String = fullCmd.ToLower
        If (LwrCmd.Contains("login successful")) Then
            If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                bolLoggedin = True
                rwlThreadLocker.ExitWriteLock()
            End If

            Me.Login_PostHandler()

            RaiseEvent Login_Accepted(Me, EventArgs.Empty)

            Dim strCurHost As String
            Dim strCurPort As String

            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                strCurHost = strHost
                strCurPort = "9500"
                rwlThreadLocker.ExitReadLock()
            End If

        ElseIf (LwrCmd.Contains("login failure")) Then
            RaiseEvent Login_Rejected(Me, EventArgs.Empty)

            Dim strCurHost As String
            Dim strCurPort As String

            If (rwlThreadLocker.TryEnterReadLock(-1)) Then
                strCurHost = strHost
                strCurPort = "9500"
                rwlThreadLocker.ExitReadLock()
            End If

        End If
    End Sub
    ''' <summary>
    ''' "verbose on" is tested before "verbose off". Text with neither phrase leaves the mode
    ''' unchanged. The new mode reaches handlers from the command thread's next wake.
    ''' </summary>
    Private Sub SACmd_Verbose(fullCmd As String, Optional verbose As Boolean = False)
        Dim bolTryMatch As Boolean = False,
            bolVerboseResult As Boolean

        Dim LwrCmd As String = fullCmd.ToLower

        If (LwrCmd.Contains("verbose on")) Then
            bolTryMatch = True
            bolVerboseResult = True
        ElseIf (LwrCmd.Contains("verbose off")) Then
            bolTryMatch = True
            bolVerboseResult = False
        End If

        If (bolTryMatch) Then
            If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                bolVerboseMode = bolVerboseResult

                rwlThreadLocker.ExitWriteLock()
            End If
        End If
    End Sub
    Private Sub GMCmd(fullCmd As String, Optional verbose As Boolean = False)
        ' AndAlso enters the read lock only when the prefix matches, so the release below always
        ' pairs with a taken lock.
        If (fullCmd.ToLower.StartsWith("gm ping!") AndAlso rwlThreadLocker.TryEnterReadLock(-1)) Then
            Dim strNewGUID As String = gudMyGUID.ToString
            rwlThreadLocker.ExitReadLock()

            ' The placeholders are out of order, so the text sent is "Echo Pong! <version>
            ' <guid>".
            Send(String.Format("Echo {0} {2} {1}", "Pong!", strNewGUID, My.Application.Info.Version))
        End If
    End Sub
    ''' <summary>
    ''' Expects exactly two lines once split on CRLF and "&gt;&gt;". Index 14 is the space after
    ''' "standardevents" and index 11 is the space after "stackevents", and the values start one
    ''' character later. For example, "StandardEvents On" and "StackEvents Off" give True and False.
    ''' </summary>
    Private Sub SACmd_EventEngineStatus(fullCmd As String, Optional verbose As Boolean = False)
        Dim bolNewLine As Boolean = False,
            bolStandard As Boolean, bolStack As Boolean,
            strStandard As String = "",
            strStack As String = "",
            strLines As String = "",
            strSACmd As String(),
            strRaw As String()


        Dim intStrLen As Integer, intStartPos As Integer, intOffset As Integer, intEndPos As Integer, intLength As Integer
        Dim strKey As String,
            strValue As String
        Dim kvpSection As KeyValuePair(Of String, List(Of String))

        strSACmd = New String() {vbNewLine, ">>"}

        strRaw = fullCmd.Split(strSACmd, StringSplitOptions.RemoveEmptyEntries)
        If ((strRaw.Count = 2) AndAlso (strRaw(0)(14) = " "c AndAlso strRaw(1)(11) = " "c) AndAlso
           (strRaw(0).Split(New Char() {" "c}, 2)(0).ToLower = "standardevents") AndAlso
           (strRaw(1).Split(New Char() {" "c}, 2)(0).ToLower = "stackevents")) Then

            strStandard = strRaw(0).Substring(15).ToLower.Trim
            strStack = strRaw(1).Substring(12).ToLower.Trim

            bolStandard = (strStandard.ToLower = "on")
            bolStack = (strStack.ToLower.Equals("on"))
        End If

    End Sub
    ''' <summary>
    ''' A reply starting "memoryslot - no slots" is skipped. Otherwise each line is split on tabs
    ''' into at most 7 parts, and the last space-separated word of the first part is parsed as the
    ''' slot ID. For example, "MemorySlot 3" with a tab gives 3.
    ''' </summary>
    Private Sub SACmd_MemorySlot(fullCmd As String, Optional verbose As Boolean = False)
        Dim intID As Integer,
            intType As Integer,
            intChannelID As Integer,
            strDescription As String,
            strData As String,
            strOverset As String,
            bolStatusBit As Boolean,
            strSACmd As String(),
            strRaw As String()
        Dim strSplitChar, strPartition As Char()
        Dim strLine As String,
            strParts As String()

        If (fullCmd.ToLower.StartsWith("memoryslot - no slots")) Then
            'DO NOTHING
        Else
            ' parse info
            strSACmd = New String() {vbNewLine, ">>"}
            strPartition = New Char() {vbTab}
            strSplitChar = New Char() {" "c}
            strRaw = fullCmd.Split(strSACmd, StringSplitOptions.RemoveEmptyEntries)

            For Each strLine In strRaw
                strParts = strLine.Split(strPartition, 7)

                ' removes memoryid: and then converts the rest of the memoryid into an int
                intID = Integer.Parse(strParts(0).Split(strSplitChar).Last)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Takes the text between a "Begin User Command" + CRLF header and the last "End User Command",
    ''' ignoring case. Positions found in the lowercased copy also fit the original for ASCII text.
    ''' For example, a header, "Foo bar" + CRLF and the end tag give "Foo bar" once newlines are
    ''' removed.
    ''' </summary>
    Private Sub SACmd_Begin(fullCmd As String, Optional verbose As Boolean = False)
        Dim strBeginUC As String = "Begin User Command" & vbNewLine,
            strEndUC As String = "End User Command",
            lngEndTagPos As Integer,
            strCodeOnly As String,
            lngCodeOnlyStart As Integer, lngCodeLength As Integer,
            strLwrCmd As String,
            strSACmd As Char()
        Dim strSecondLine As String

        strSACmd = New Char() {" "c}

        strLwrCmd = fullCmd.ToLower
        Select Case strLwrCmd.StartsWith(strBeginUC.ToLower)
            Case True
                lngCodeOnlyStart = strLwrCmd.IndexOf(strBeginUC.ToLower)
                lngCodeOnlyStart += strBeginUC.Length

                lngEndTagPos = strLwrCmd.LastIndexOf(strEndUC.ToLower)

                lngCodeLength = lngEndTagPos - lngCodeOnlyStart

                strCodeOnly = fullCmd.Substring(lngCodeOnlyStart, lngCodeLength)
                strSecondLine = strCodeOnly.ToLower.Split(strSACmd, 2)(0)

                strCodeOnly = strCodeOnly.Replace(vbNewLine, "")
        End Select
    End Sub
    ''' <summary>
    ''' Caches the list and takes a copy of its templates under the lock, so that the sending below
    ''' happens without it. Each template gives a prefix, the text before '&lt;', and a column,
    ''' between ':' (skipping one '&lt;') and the first '&gt;'. "Set&lt;Routers:&lt;Name&gt;[a|b]"
    ''' with Name values A and B sends "SetA" and "SetB".
    ''' </summary>
    Private Sub SACmd_GetList(fullCmd As String, Optional verbose As Boolean = False)
        Dim isNewList As Boolean
        Dim receivedList As PFSCachedGetList = PFSCachedGetList.Ingest_FromSAP(fullCmd)
        Dim lngStart As Integer, lngEnd As Integer, lngLength As Integer
        Dim lstCommand As List(Of String)
        Dim lstCommandAdd As List(Of String),
            lstCache As New List(Of String)

        lstCommandAdd = New List(Of String)

        If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
            isNewList = Not lstGetList_Cache.Contains(receivedList.Name)
            lstGetList_Cache.AddOrUpdate(receivedList)

            If dctGetList_Queue.ContainsKey(receivedList.Name) Then
                lstCache.AddRange(dctGetList_Queue(receivedList.Name).ToArray)
            End If

            rwlThreadLocker.ExitWriteLock()
        End If

        Dim strSubCommand As String,
            strSubItem As String,
            strSubItemCol As String,
            strResult As String
        Dim lstResult As List(Of String),
            strSub As String
        For Each strSubCommand In lstCache
            If strSubCommand.Contains("<") AndAlso strSubCommand.Contains(":") AndAlso strSubCommand.Contains(">") Then
                strSubItem = strSubCommand.Substring(0, strSubCommand.IndexOf("<"))
                lngStart = strSubCommand.IndexOf(":")
                lngStart += 1
                If (strSubCommand.IndexOf("<", lngStart) = lngStart) Then
                    lngStart += 1
                End If
                lngEnd = strSubCommand.IndexOf(">")
                lngLength = lngEnd - lngStart

                strSubItemCol = strSubCommand.Substring(lngStart, lngLength)

                lstResult = receivedList.GetColumn(strSubItemCol)

                If (lstResult.Count > 0) Then
                    For Each strResult In lstResult
                        lstCommandAdd.Add(String.Format("{0}{1}", strSubItem, strResult))
                    Next
                End If
            End If
        Next

        For Each strSub In lstCommandAdd
            Send(strSub)
        Next

        If (isNewList) Then
            RaiseEvent GetList_Updated(Me, New PFSCachedGetListUpdateEventArgs(receivedList))
        Else
            ' Both branches raise the same event, so new and updated lists are reported alike.
            RaiseEvent GetList_Updated(Me, New PFSCachedGetListUpdateEventArgs(receivedList))
        End If

        Dim lstCompleted As New List(Of PFSGetListRequest)
        Dim strPendingRequest As PFSGetListRequest
        ' Matching requests are removed under the lock and rerun after it is released.
        ' RequestGetList then finds the fresh copy and fills them.
        If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
            For Each strPendingRequest In lstGetList_Requests
                If strPendingRequest.GetListName = receivedList.Name Then
                    lstCompleted.Add(strPendingRequest)
                End If
            Next

            For Each strPendingRequest In lstCompleted
                lstGetList_Requests.Remove(strPendingRequest)
            Next

            rwlThreadLocker.ExitWriteLock()
        End If

        For Each strPendingRequest In lstCompleted
            RequestGetList(strPendingRequest)
        Next

    End Sub

    ''' <summary>
    ''' Asks the cache whether the reported version calls for a refresh, and sends "GetList
    ''' &lt;name&gt;" if so. This answers the GetListVersion probe that RequestGetList sends for
    ''' fresh lists.
    ''' </summary>
    Private Sub SACmd_ListVersion(fullCmd As String, Optional verbose As Boolean = False)
        Dim bolOutOfDate As Boolean

        Dim dleVersion As DictionaryEntry = PFSCachedGetList.ParseListVersion(fullCmd, "ListVersion")

        Dim strName As String = DirectCast(dleVersion.Key, String)
        Dim strRawVersion As String = DirectCast(dleVersion.Value, String)

        If rwlThreadLocker.TryEnterReadLock(-1) Then

            bolOutOfDate = lstGetList_Cache.ReadyForUpdate(strName, strRawVersion)

            rwlThreadLocker.ExitReadLock()
        End If

        If bolOutOfDate Then
            Send("GetList " & strName)
        End If

    End Sub

    Private Sub SACmd_Help(predicate As String, fullCmd As String, fullCmdToLwr As String, Optional verbose As Boolean = False)
    End Sub
    ''' <summary>
    ''' Takes the word after the first space, up to the end of that line, and lowercases it. When no
    ''' line break follows, the rest of the text is used. "BeginSyntax GetList" routes to the
    ''' template parser, and any other word opens a message box naming it.
    ''' </summary>
    Private Sub SACmd_Syntax(fullCmd As String, Optional verbose As Boolean = False)
        Dim intEndSyntax As Integer,
            intlen As Integer,
            intStart As Integer = fullCmd.IndexOf(" "c),
            strSyntax As String,
            strPredicate As String,
            strTemp As String,
            strHeader As String

        intStart += 1
        intEndSyntax = fullCmd.IndexOf(vbNewLine, intStart)
        If (intEndSyntax < intStart) Then
            intEndSyntax = fullCmd.Length
        End If

        intlen = intEndSyntax - intStart
        strSyntax = fullCmd.Substring(intStart, intlen)
        strPredicate = strSyntax.ToLower

        Select Case (strPredicate)
            Case ("getlist")
                SACmd_Syntax_GetList(fullCmd, verbose)

            Case Else
                MsgBox(String.Format("My crystal ball shows me a new possibilty in your future (I think I see a handsome gentleman, and what's this? He's carrying a new Syntax command; better check it out: {0})", strPredicate))
        End Select

    End Sub
    ''' <summary>
    ''' Drops the header line and ends at CRLF "EndSyntax" (or at the text's end when that is
    ''' missing or misplaced). Lines with '&lt;' and '&gt;' become templates keyed by the text
    ''' between the first '&lt;' and ':' (or '&gt;'). For example, "Sub&lt;Routers:&lt;Name&gt;" is
    ''' keyed "Routers". Every other line is sent as a plain command.
    ''' </summary>
    Private Sub SACmd_Syntax_GetList(fullCmd As String, Optional verbose As Boolean = False)
        Dim templatesByList As New Dictionary(Of String, List(Of String))
        Dim strLines As String()
        Dim intSubCommandEnd As Integer, intSubCommandLength As Integer, intSubCommandStart As Integer
        Dim lstLine As List(Of String)
        Dim lstCommand As New List(Of String)

        ' cleaning fullCmd into just the 'content'
        Dim strTrimClean As String = fullCmd.Trim(" "c, vbCr, vbLf)

        Dim intEndPos As Integer = strTrimClean.IndexOf(vbNewLine) + 2

        Dim intTrimEnd As Integer = strTrimClean.IndexOf(vbNewLine & "EndSyntax")
        If (intTrimEnd <= intEndPos) Then
            intTrimEnd = strTrimClean.Length
        End If

        Dim intLen As Integer = intTrimEnd - intEndPos
        Dim strSyntaxRaw As String = strTrimClean.Substring(intEndPos, intLen)
        Dim strLine As String, strSub As String, strPlainCommand As String

        ' lines can come in two basic types, it seems...
        ' subList<rowName:columnName>[option1|option2|etc]
        ' subCommand<rowName:<columnname>[option1|option2|etc]
        ' subCommand<rowName:<columnname>[option1|option2|etc]
        ' EndSyntax

        For Each strLine In strSyntaxRaw.Split({vbNewLine}, StringSplitOptions.None)
            If (strLine.Contains("<") AndAlso strLine.Contains(">")) Then
                intSubCommandStart = strLine.IndexOf("<")
                intSubCommandStart += 1
                intSubCommandEnd = If(strLine.Contains(":"), strLine.IndexOf(":"), strLine.IndexOf(">"))
                intSubCommandLength = intSubCommandEnd - intSubCommandStart
                strSub = strLine.Substring(intSubCommandStart, intSubCommandLength)

                If Not (templatesByList.ContainsKey(strSub)) Then
                    templatesByList.Add(strSub, New List(Of String))
                End If
                templatesByList(strSub).Add(strLine.Trim(" "c, vbCr, vbLf))

            Else
                strPlainCommand = strLine
                If strPlainCommand.Contains("[") Then
                    ' Cuts one character before '[', removing the space ahead of the options:
                    ' "ListVersion [a|b]" becomes "ListVersion".
                    strPlainCommand = strPlainCommand.Substring(0, strPlainCommand.IndexOf("[") - 1)
                End If

                strPlainCommand = strPlainCommand.Trim(" "c, vbCr, vbLf)
                lstCommand.Add(strPlainCommand)
            End If
        Next

        If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
            dctGetList_Queue.Clear()

            ' The new templates replace the whole dictionary; templates from an earlier syntax
            ' reply are not merged in.
            dctGetList_Queue = templatesByList

            rwlThreadLocker.ExitWriteLock()
        End If

        For Each strPlainCommand In lstCommand
            ' Sent after the lock is released because Send takes the lock.
            Send(strPlainCommand)
        Next

    End Sub

    ''' <summary>
    ''' Fills a request at once from a cached list younger than GETLIST_TTL, invoking its callback
    ''' and raising GetList_RequestFilled, and also sends GetListVersion so that SACmd_ListVersion
    ''' can trigger a refresh. For example, a list updated 30 minutes ago is served, while one
    ''' updated 2 hours ago counts as stale.
    ''' </summary>
    Public Sub RequestGetList(getListRequest As PFSGetListRequest)
        Dim bolListCached As Boolean,
            getList As PFSCachedGetList

        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            bolListCached = lstGetList_Cache.Contains(getListRequest.GetListName)

            If (bolListCached) Then
                getListRequest.GetList = lstGetList_Cache.GetList(getListRequest.GetListName)
            End If

            rwlThreadLocker.ExitReadLock()
        End If

        Dim bolCachedStale As Boolean
        If (bolListCached) Then
            Dim dtoStaleAfter As DateTimeOffset = getListRequest.GetList.LastUpdated.AddSeconds(GETLIST_TTL)

            bolCachedStale = dtoStaleAfter < DateTimeOffset.Now

            If (Not bolCachedStale) Then
                Send(String.Format("GetListVersion {0}", getListRequest.GetListName))

                If (getListRequest.RequestCallback IsNot Nothing) Then
                    getListRequest.RequestCallback(Me, getListRequest)
                End If

                RaiseEvent GetList_RequestFilled(Me, getListRequest)
            End If
        End If

        ' A missing or stale list makes the request wait in the pending list until SACmd_GetList
        ' reruns it. A stale request keeps its old list attached until then.
        If ((Not bolListCached) OrElse (bolCachedStale)) Then
            If (Not bolListCached) Then

            Else

            End If

            If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
                If (Not lstGetList_Requests.Contains(getListRequest)) Then
                    lstGetList_Requests.Add(getListRequest)
                End If
                rwlThreadLocker.ExitWriteLock()
            End If

            ' Sent each time, even when the request was already pending. Before login, Send
            ' refuses this text, so the request stays pending.
            Send(String.Format("GetList {0}", getListRequest.GetListName))
        End If

    End Sub
End Class
