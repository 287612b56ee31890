' Keeps a line-based TCP session with one device at strIPAddress, polls it for meter levels on a
' timer and relays each reading to the client ports of the matching subscription. When the
' connection comes up, polling starts and DST and SRC list requests are sent. The NCHN: fields in
' those replies give channel counts, which are stored per key and copied into subscriptions,
' including ones added later through AddSubscription. Replies are reassembled into CRLF-terminated
' lines. MTR lines are rewritten with the subscription's router and port numbers and sent through
' m_SubScripPort, and silent readings are briefly held back for each output location.
Option Explicit On
Option Strict On

Imports System.Threading
Imports System.Timers
Imports System.Text


Class clsAxiaDevice

    Friend WithEvents LWRPPort As clsTCPClient
    Friend LWRPData As System.Text.StringBuilder

    ''' <summary>
    ''' The connection state handler starts and stops this timer; its interval comes from
    ''' m_MeterPollRate at construction and from SetPollRate afterwards.
    ''' </summary>
    Private WithEvents timLWRPPoll As New System.Timers.Timer
    ''' <summary>
    ''' The receive handler looks subscriptions up by keys of the form "DST
    ''' &lt;ip&gt;/&lt;channel&gt;" or "SRC &lt;ip&gt;/&lt;channel&gt;".
    ''' </summary>
    Friend collSubscriptions As New Collection
    ''' <summary>
    ''' Holds an incomplete trailing line between DataReceived calls.
    ''' </summary>
    Private ReceiveBuffer As StringBuilder
    Friend strIPAddress As String


    ''' <summary>
    ''' Channel counts from NCHN: fields, keyed like collSubscriptions, so a subscription added
    ''' after the DST/SRC reply still gets its count.
    ''' </summary>
    Private m_ChannelNumberList As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Consecutive silent PEEK readings per output location (the "MTR DST|SRC router port
    ''' ip/channel" prefix), guarded by m_ShimLock.
    ''' </summary>
    Private m_SilentHoldShim As New Dictionary(Of String, Integer)
    Private m_ShimLock As New ReaderWriterLock()

    Sub New()

        LWRPPort = New clsTCPClient()
        With LWRPPort
            ' Both terminators are CRLF, matching the line splitting in the receive handler.
            .PortInfo.PortEOM = vbCrLf
            .strEOM = vbCrLf
            .PortInfo.PortID = 0
            .PortInfo.PortType = clsPortInfo.enumPortType.enmTCPClient
        End With

        timLWRPPoll.Interval = m_MeterPollRate

        ReceiveBuffer = New StringBuilder
    End Sub


    Private Sub LWRPPort_DataReceived(ByVal strData As String, ByVal lngPortID As Long, ByVal lngSubID As Long) Handles LWRPPort.DataReceived
        Try

            ' For example, a leftover "MTR OC" plus the chunk "H 3 PEEK:-20:-25 RMS:-30:-31" &
            ' CRLF & "MTR I" gives one complete line to parse, and "MTR I" is kept for the next
            ' chunk.
            ReceiveBuffer.Append(strData)
            Dim str As String = ReceiveBuffer.ToString

            Dim strLines() As String = Split(str, vbCrLf)
            Dim lngLastLine As Long
            ' Text ending in CRLF makes Split yield a trailing empty element, which the four-token
            ' check skips. Combined text shorter than two characters throws here, and the outer
            ' Catch leaves it in the buffer for the next chunk to complete.
            If str.Substring(Len(str) - 2) = vbCrLf Then
                ReceiveBuffer.Length = 0
                lngLastLine = UBound(strLines)
            Else
                ReceiveBuffer.Length = 0
                ReceiveBuffer.Append(strLines(UBound(strLines)))
                lngLastLine = UBound(strLines) - 1
            End If

            Dim strCommands() As String

            Dim boolIsChannel1Meter As Boolean
            For j As Integer = 0 To CInt(lngLastLine)

                Dim strLine As String = Trim(strLines(j))
                ' Splitting is on single spaces, so repeated spaces produce empty tokens that
                ' shift the positions read below.
                strCommands = Split(strLine, " ")

                Dim strChannelNum As String = Nothing
                Dim strMeterData As String = Nothing
                boolIsChannel1Meter = False
                Dim lngChannel As Integer = 0
                Dim lngNumChannels As Integer = -1

                ' Lines with fewer than four space-separated tokens are ignored.
                If UBound(strCommands) >= 3 Then
                    ' Meter reply "MTR OCH|ICH <channel> <token3> [<token4>]": OCH maps to DST and
                    ' anything else to SRC. Token 3 is relayed as the level field (for example
                    ' PEEK:...), and token 4 as the meter data.
                    If strCommands(0) = "MTR" Then
                        'Collect Channel information
                        If strCommands(1) = "OCH" Then
                            boolIsChannel1Meter = True
                        End If
                        If strCommands(1) = "ICH" Then
                            boolIsChannel1Meter = False
                        End If
                        If IsNumeric(strCommands(2)) Then
                            lngChannel = CInt(strCommands(2))
                        End If

                        'Channel numbers

                        strChannelNum = strCommands(3)

                        If strCommands.GetUpperBound(0) > 3 Then
                            strMeterData = strCommands(4)
                        End If

                    ElseIf strCommands(0) = "SRC" OrElse strCommands(0) = "DST" Then

                        If strCommands(0) = "DST" Then
                            boolIsChannel1Meter = True
                        End If
                        If strCommands(0) = "SRC" Then
                            boolIsChannel1Meter = False
                        End If
                        If IsNumeric(strCommands(1)) Then
                            lngChannel = CInt(strCommands(1))
                        End If

                        If lngChannel > 0 Then
                            Dim SubScripKey As String = strCommands(0) & " " & strIPAddress & "/" & lngChannel
                            Dim objMeterSub As clsMeterSubscription
                            Try
                                If collSubscriptions.Contains(SubScripKey) Then
                                    objMeterSub = CType(collSubscriptions(SubScripKey), clsMeterSubscription)
                                Else
                                    objMeterSub = Nothing
                                End If
                            Catch ex As Exception
                                objMeterSub = Nothing
                            End Try

                            ' For example, "NCHN:2" on a line starting "SRC 5" stores 2 under "SRC
                            ' <ip>/5" and sets an existing subscription's lngChannels to 2; a zero
                            ' or non-numeric count is ignored.
                            For Each strCommand In strCommands
                                If strCommand.ToUpperInvariant.StartsWith("NCHN:") Then
                                    If IsNumeric(strCommand.Substring(5)) Then
                                        lngNumChannels = CInt(strCommand.Substring(5))
                                    End If

                                    If lngNumChannels > 0 Then

                                        If Not m_ChannelNumberList.ContainsKey(SubScripKey) Then
                                            m_ChannelNumberList.Add(SubScripKey, lngNumChannels)
                                        Else
                                            m_ChannelNumberList(SubScripKey) = lngNumChannels
                                        End If


                                        If objMeterSub IsNot Nothing Then
                                            objMeterSub.lngChannels = lngNumChannels
                                        End If

                                    End If
                                End If
                            Next
                        End If
                    End If
                End If

                ' A string compared <> Nothing is also False when the string is empty, so only MTR
                ' lines with a non-empty token 3 and a positive channel are relayed.
                If strChannelNum <> Nothing AndAlso lngChannel > 0 Then

                    Dim strCalMeterLoc As String
                    Dim Subscription As clsMeterSubscription
                    Dim strPort As String


                    Try

                        If boolIsChannel1Meter Then
                            strCalMeterLoc = "DST " & strIPAddress & "/" & lngChannel
                        Else
                            strCalMeterLoc = "SRC " & strIPAddress & "/" & lngChannel
                        End If

                        ' A missing key throws here, and the inner Catch drops this line without
                        ' affecting the other lines.
                        Subscription = CType(collSubscriptions(strCalMeterLoc), clsMeterSubscription)

                        ' Missing meter data is replaced with a silent RMS value so the output
                        ' line keeps its field count.
                        If String.IsNullOrEmpty(strMeterData) Then
                            strMeterData = "RMS:-1000:-1000"
                        End If

                        ' A channel count of 0 blanks the level field. A count of 1 copies left to
                        ' right in both fields, so "PEEK:-200:-300" becomes "PEEK:-200:-200". A
                        ' count of -1 (unknown) or 2 and above leaves the data as received.
                        If Subscription.lngChannels = 0 Then
                            strChannelNum = ""
                        ElseIf Subscription.lngChannels = 1 Then
                            Dim strParts As String() = strMeterData.Split(":"c)
                            If strParts.Length = 3 Then
                                strParts(2) = strParts(1)
                                strMeterData = Join(strParts, ":")
                            End If

                            strParts = strChannelNum.Split(":"c)
                            If strParts.Length = 3 Then
                                strParts(2) = strParts(1)
                                strChannelNum = Join(strParts, ":")
                            End If
                        End If

                        For Each varPort In Subscription.collClientPorts

                            strPort = CStr(varPort)
                            If boolIsChannel1Meter = True Then
                                strCalMeterLoc = "MTR DST"
                            Else
                                strCalMeterLoc = "MTR SRC"
                            End If

                            ' For example, DST with router 1, port 7 and channel 3 gives "MTR DST
                            ' 1 7 <ip>/3". This string is also the silent-hold key, so each
                            ' subscription's routing is tracked separately.
                            strCalMeterLoc = String.Format("{0} {1} {2} {3}/{4}", strCalMeterLoc, CStr(Subscription.lngPathfinderRouter), CStr(Subscription.lngPathfinderPort), strIPAddress, CStr(lngChannel))

                            Dim bDeliverToClient As Boolean = True

                            m_ShimLock.AcquireWriterLock(500)
                            Try
                                ' The first silent PEEK for a location adds count 0, then the
                                ' count rises to 1, 2 and 3. Those four readings are suppressed,
                                ' and the fifth consecutive one onward is delivered. Any other
                                ' reading removes the entry, so the next silence starts the hold
                                ' again.
                                If strChannelNum = "PEEK:-1000:-1000" Then
                                    If m_SilentHoldShim.ContainsKey(strCalMeterLoc) Then
                                        If m_SilentHoldShim(strCalMeterLoc) < 3 Then
                                            m_SilentHoldShim(strCalMeterLoc) += 1
                                            bDeliverToClient = False
                                        End If
                                    Else
                                        m_SilentHoldShim.Add(strCalMeterLoc, 0)
                                        bDeliverToClient = False
                                    End If
                                Else
                                    If m_SilentHoldShim.ContainsKey(strCalMeterLoc) Then
                                        m_SilentHoldShim.Remove(strCalMeterLoc)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                            m_ShimLock.ReleaseWriterLock()

                            If bDeliverToClient Then
                                ' The output is the location prefix, level field, meter data and
                                ' CRLF, sent to the client port whose ID is parsed from the
                                ' collection entry.
                                Dim strSend As String = strCalMeterLoc & " " & strChannelNum & " " & strMeterData & vbCrLf
                                m_SubScripPort.SendData(strSend, CLng(Trim(strPort)))
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            Next
        Catch
        End Try
    End Sub

    Private Sub LWRPPort_PortStateChanged(ByVal strState As String, ByVal lngPortID As Long) Handles LWRPPort.PortStateChanged
        ' A connection starts polling and asks for the DST and SRC lists so NCHN channel counts
        ' can be learned. Any other state stops polling.
        If strState.StartsWith("TCPClient Connected") Then
            timLWRPPoll.Enabled = True
            LWRPPort.SendData("DST" & vbCrLf)
            LWRPPort.SendData("SRC" & vbCrLf)
        Else
            timLWRPPoll.Enabled = False
        End If
    End Sub

    Private Sub LWRPPort_RemotePortClosed(ByVal ClientPort As Net.Sockets.TcpClient) Handles LWRPPort.RemotePortClosed

    End Sub

    ''' <summary>
    ''' Each subscription gets one MTR request per tick: OCH for DST meters and ICH otherwise, with
    ''' MeterData.intIONumber as the channel.
    ''' </summary>
    Private Sub timLWRPPoll_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles timLWRPPoll.Elapsed
        Try
            Dim Subscription As clsMeterSubscription
            For Each Subscription In collSubscriptions
                If Subscription.MeterData.boolDST Then
                    LWRPPort.SendData("MTR OCH " & CStr(Subscription.MeterData.intIONumber) & vbCrLf)
                Else
                    LWRPPort.SendData("MTR ICH " & CStr(Subscription.MeterData.intIONumber) & vbCrLf)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The interval changes only when it differs. A running timer is stopped and restarted at the
    ''' new rate, and an idle one stays idle.
    ''' </summary>
    Friend Sub SetPollRate(ByVal lngPollRate As Long)
        Try
            If timLWRPPoll.Interval <> lngPollRate Then
                If timLWRPPoll.Enabled Then
                    timLWRPPoll.Enabled = False
                    timLWRPPoll.Interval = lngPollRate
                    timLWRPPoll.Enabled = True
                Else
                    timLWRPPoll.Interval = lngPollRate
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies a channel count already learned from a DST/SRC reply; later replies update the
    ''' subscription directly. A duplicate key makes Collection.Add throw, which is swallowed, so
    ''' the existing subscription stays.
    ''' </summary>
    Friend Sub AddSubscription(ByRef subscription As clsMeterSubscription, ByVal key As String)
        Try
            If m_ChannelNumberList.ContainsKey(key) Then
                subscription.lngChannels = m_ChannelNumberList(key)
            End If

            collSubscriptions.Add(subscription, key)

        Catch ex As Exception

        End Try

    End Sub

End Class
