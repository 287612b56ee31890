''' <summary>
''' All server lists arrive asynchronously through PFSAPort. Router, source and destination data
''' exist only after OpenPort has connected and the replies have been parsed.
''' </summary>
Friend Class clsPFData

    '********************************************************************************************
    '
    ' This class communicates with the public forecast program to retrieve a list of valid
    ' location names and addresses.
    '
    ' Public forecast uses Address numbers to refer to points. Other applications (MM, rstar)
    ' technically only understand location names. In practice, due to rstar requiring a location
    ' name to be passed with every method call, ALL name are actually ObjSrcName property settings
    ' embedded in the osm.config file for the individult applications (MM, RStar, SmartHub 
    ' applications).
    '
    ' In order to interface the ObjSrcNames with their corresponding Address numbers, an ObjSrcName
    ' must be specified in the TruckScaleData collection in the osm.config file. To help alleviate
    ' the burden on the user, this class provides lookup functionality to convert from
    ' names to addresses.
    '
    ' The public forecast application will provide a list of Route Points that will be searched
    ' for information. A RoutePoint consists of a location name and Address.
    ' A Route consists of a Description, a list of Source RoutePoint, a list of Destination
    ' RoutePoints and a NetworkID (which is simply it's List position in our collection).
    '
    ' Public Forecast uses Address numbers in delivery messages to refer to points. It can
    ' send lists of valid address numbers and location names in response to a getlist command
    ' from a client.
    '
    ' Note: Addresses are NOT unique. Multiple routes can have the same address. This means
    ' that it is necessary to know the routeID and the LocationAddress to know which point
    ' is being refered to.
    '
    ' Note: When addresses are used as index keys into a Hash table, the keys need to be converted
    ' to string types (because they default to byte type and byte types don't match).
    ' This wasn't a problem in Visual Basic 6, but is a problem in VB .Net.
    '
    '********************************************************************************************

    Friend WithEvents PFSAPort As clsTCPClient
    ''' <summary>
    ''' Holds received text across DataReceived calls, because a list spans many CRLF-terminated
    ''' messages. Only unfinished text is kept between calls.
    ''' </summary>
    Private PFSAData As System.Text.StringBuilder
    Private strRouterListVersion As String          'Version number of router list from server
    Private collRouters As Collection
    ''' <summary>
    ''' These three flags are set by the first list of each kind for any router, not once per
    ''' router. So completion can be signalled before every router's lists have arrived.
    ''' </summary>
    Private m_ReceivedRouterList As Boolean = False
    Private m_ReceivedSourceList As Boolean
    Private m_ReceivedDestList As Boolean = False
    Private m_AddressLookupComplete As Boolean

    ''' <summary>
    ''' The port is only configured here, not opened. OpenPort starts the connection. Any
    ''' exception is swallowed, which can leave fields as Nothing.
    ''' </summary>
    Public Sub New()

        m_ReceivedDestList = False

        Try

            collRouters = New Collection

            'Create Point to server
            If PFSAPort IsNot Nothing Then
                Try
                    PFSAPort.PortOpen = False
                Catch ex2 As Exception
                End Try
            End If

            PFSAPort = New clsTCPClient

            With PFSAPort
                .PortInfo.PortID = 0
                ' DataReceived is raised once per CRLF-terminated chunk, so a multi-line list
                ' arrives over several calls.
                .PortInfo.PortEOM = vbCrLf
                ' PortSettings takes "host,port". This points to the loopback address, so the
                ' server must run on the same machine.
                .PortInfo.PortSettings = "127.0.0.1," & PFSSAPORT
                .PortInfo.PortType = clsPortInfo.enumPortType.enmTCPClient
            End With

            PFSAData = New System.Text.StringBuilder

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Complete BeginList...EndList blocks are cut out of the buffer and parsed. Anything left
    ''' stays buffered for the next call.
    ''' </summary>
    Private Sub PFSAPort_DataReceived(ByVal strData As String, ByVal lngPortID As Long, ByVal lngSubID As Long) Handles PFSAPort.DataReceived

        '*********************************************************************
        ' This event is fired when the port receives a complete message from 
        ' the client. PortEOM is set to accomplish this.
        ' Note: The port properties need to be set appropriately to work with the client.
        '*********************************************************************

        Dim strarrCmd() As String
        Dim justline As String
        Dim found As Boolean
        Dim lnstart As Integer
        Dim lnend As Integer
        Dim listdata As String

        Try

            'Append data to stringbuilder
            PFSAData.Append(strData)

            found = False
            justline = PFSAData.ToString

            'Find list
            lnstart = justline.IndexOf("BeginList")

            If lnstart > -1 Then

                Do While lnstart <> -1

                    ' EndList is searched from the current BeginList, so an earlier EndList is
                    ' never paired with a later BeginList.
                    lnend = justline.IndexOf("EndList", lnstart)

                    If lnend = -1 Then
                        'See if we have a full line
                        lnend = justline.IndexOf(">>" & vbCrLf, lnstart)

                        If lnend = -1 Then

                            Exit Do
                        Else

                            found = True
                            Exit Do

                        End If
                    Else
                        ' 7 is the length of "EndList", so the block includes its end marker.
                        ' Example: lnstart 0 and lnend 40 take 47 characters.
                        listdata = justline.Substring(lnstart, (lnend + 7) - lnstart)
                        ' Removing the block keeps the text before and after it together for
                        ' the next BeginList search and the line parsing.
                        justline = justline.Remove(lnstart, (lnend + 7) - lnstart)

                        ProcessList(listdata)
                        ' AddressLookupComplete raises ReceivedPortList only when its value
                        ' changes, so this signals once per object.
                        If m_ReceivedRouterList AndAlso m_ReceivedSourceList AndAlso
                            m_ReceivedDestList AndAlso Not AddressLookupComplete Then
                            AddressLookupComplete = True
                        End If
                    End If

                    ' The search restarts from the beginning of the shortened text, since
                    ' earlier blocks have been removed.
                    lnstart = justline.IndexOf("BeginList")
                Loop

            Else

                'No list. See if we have a full line other than the list (this could be a broadcast
                ' from the server or a call to 
                found = True

            End If

            ' The buffer is replaced by the unparsed remainder. An incomplete list stays here
            ' until its EndList arrives.
            PFSAData.Length = 0
            PFSAData.Append(justline)

            If found Then

                strarrCmd = DataMod.ParseLineCommands(PFSAData)
                Dim answer As String
                For Each answer In strarrCmd

                Next
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub PFSAPort_PortStateChanged(ByVal strState As String, ByVal lngPortID As Long) Handles PFSAPort.PortStateChanged

        '*********************************************************************
        ' Once open, a new socket is created and this event is fired to indicate
        ' the opening (or closing). If opening, The port asks the server for a list of
        ' valid routers.
        '*********************************************************************

        Try

            ' The login and the router request are sent in this order on every connect,
            ' including reconnects. Each router reply then triggers the per-router requests in
            ' ProcessList.
            If strState.StartsWith("TCPClient Connected") Then
                'Login to server to access PF data, with the account in the service's settings (App.config)
                PFSAPort.SendData("Login " & Configuration.ConfigurationManager.AppSettings("PathfinderUser") & " " & Configuration.ConfigurationManager.AppSettings("PathfinderPassword") & vbCrLf, -1)

                'Ask for list of active routers
                PFSAPort.SendData("GetList Routers Metered" & vbCrLf, -1)
            Else

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub PFSAPort_RemotePortClosed(ByVal ClientPort As System.Net.Sockets.TcpClient) Handles PFSAPort.RemotePortClosed
    End Sub

    ''' <summary>
    ''' Parses one complete list block into collRouters. Exceptions are swallowed, so a
    ''' malformed list leaves earlier data unchanged and is otherwise ignored.
    ''' </summary>
    Private Sub ProcessList(ByRef strData As String)
        '*********************************************************************
        '
        ' Examples:
        '
        'Routers list:
        '
        'BeginList Routers 317
        'Available	NetworkID 	RouterName  	Description
        '3          	1         	RTA       	Router A
        'EndList
        '
        'Named List:
        '
        'BeginList SourceNames 1 317
        '1      	SRC_A	Source Point A
        '4      	SRC_B	Source Point B
        '6      	SRC_C	Source Point C
        'EndList
        '
        'Address lists:
        '
        'BeginList SourceAddresses 1 317
        '1      	SRA	PTA	0
        '4      	SRB	PTB	1
        '5      	SRD	PTD	0
        '6      	SRC	PTC	2
        'EndList
        'Problem:
        'GetList SourceAddresses 2 SET
        '
        'Report of error condition:
        '
        'BeginList SourceAddresses 2 SET
        'Err	No list SourceAddresses 2 SET
        'EndList
        '
        'Note: List name groups are found in Tables table by table and column name of TableID present in
        'all tables. In other words, IF a table HAS a "NetworkID" field, then it is included in list generation
        '
        ' A Dataset RouterList will be present in the application for holding the data from the process list queries
        '
        ' A corresponding application class (clsLocations) is provided for working with data in the RouterList
        '
        '*********************************************************************

        Dim sb As System.Text.StringBuilder
        Dim strarrListCmd() As String
        Dim strarrListLine() As String
        Dim enmListType As enmListType
        Dim i As Integer
        Dim lngRouterID As Long
        Dim strListVersion As String
        Dim firstline As String
        Dim secondline As String
        Dim thirdline As String
        Dim strarrfirstline() As String
        Dim thisRouter As clsPFRouter
        Dim collPoints As Collection
        Dim thisPoint As clsPFRoutePoint
        Dim boolIsNew As Boolean
        Dim boolFound As Boolean

        Try
            sb = New System.Text.StringBuilder
            strListVersion = Nothing
            secondline = Nothing

            'Use sb to parse out first line
            sb.Append(strData)
            strarrListCmd = DataMod.ParseLineCommands(sb)

            ' At least three lines are needed. Shorter blocks are ignored entirely.
            If UBound(strarrListCmd) > 1 Then

                firstline = strarrListCmd(0)
                secondline = strarrListCmd(1)
                thirdline = strarrListCmd(2)

                strarrfirstline = thirdline.Split(vbTab)

                If firstline.StartsWith("BeginList", StringComparison.OrdinalIgnoreCase) Then

                    ' ListArray(0) = "BeginList"
                    ' ListArray(1) = <list name>
                    ' ListArray(2) (optional) = <Routerid>
                    ' ListArray(3) = <Listversion>
                    Dim ListArray() As String

                    ' Header fields are split on single spaces. Example: "BeginList
                    ' SourceNames 1 317" gives router 1 and version 317. "BeginList Routers
                    ' 317" gives version 317.
                    ListArray = firstline.Split(" "c)
                    If ListArray.GetUpperBound(0) > 0 Then
                        ' List names are compared case-insensitively. An unknown name leaves
                        ' enmListType at its default, which is the first enum member.
                        Select Case LCase(ListArray(1))
                            Case "routers"
                                ' The router list version is held for the whole object. Point
                                ' list versions are held per router.
                                strRouterListVersion = ListArray(UBound(ListArray))
                                enmListType = enmListType.enmListRouters
                                m_ReceivedRouterList = True

                            Case "sourcenames"
                                enmListType = enmListType.enmListSourceNames
                                ' CLng throws if the router field is missing or not numeric.
                                ' The outer Catch then drops the whole list.
                                lngRouterID = CLng(ListArray(2))
                                strListVersion = ListArray(UBound(ListArray))
                            Case "sourceaddresses"
                                enmListType = enmListType.enmListSourceAddresses
                                lngRouterID = CLng(ListArray(2))
                                strListVersion = ListArray(UBound(ListArray))
                                m_ReceivedSourceList = True
                            Case "destinationnames"
                                enmListType = enmListType.enmListDestNames
                                lngRouterID = CLng(ListArray(2))
                                strListVersion = ListArray(UBound(ListArray))
                            Case "destinationaddresses"
                                enmListType = enmListType.enmListDestAddresses
                                lngRouterID = CLng(ListArray(2))
                                strListVersion = ListArray(UBound(ListArray))
                                m_ReceivedDestList = True
                        End Select


                    End If
                End If


                ' Rows are read from the third line on. The BeginList line and the line after
                ' it are not treated as rows. The EndList line splits into one field and is
                ' skipped by the next test.
                For i = 2 To UBound(strarrListCmd)

                    strarrListLine = strarrListCmd(i).Split(vbTab)

                    If UBound(strarrListLine) > 0 Then

                        Select Case enmListType
                            Case enmListType.enmListRouters
                                ' Router rows need at least six tab-separated fields. Fields 0
                                ' to 4 are used. Shorter rows are skipped.
                                If UBound(strarrListLine) > 4 Then

                                    lngRouterID = CLng(strarrListLine(1))

                                    'use the named collection of routers to find if this 
                                    'item already in collection

                                    boolIsNew = False

                                    ' Collection keys are strings, so the Long ID is converted
                                    ' to its string form. This matches the CStr key used to
                                    ' read the router back.
                                    If collRouters.Contains(lngRouterID) Then

                                        thisRouter = DirectCast(collRouters(CStr(lngRouterID)), clsPFRouter)

                                    Else

                                        ' An existing router is updated in place. Its point
                                        ' lists are kept, so repeated router lists do not lose
                                        ' points.
                                        thisRouter = New clsPFRouter
                                        boolIsNew = True

                                    End If


                                    With thisRouter

                                        .strRouterName = strarrListLine(2)
                                        .strRouterDescription = strarrListLine(3)
                                        .lngRouterID = lngRouterID
                                        .Availability = CInt(strarrListLine(0))
                                        .strRouterType = strarrListLine(4)
                                    End With


                                    If boolIsNew Then

                                        collRouters.Add(thisRouter, lngRouterID)

                                    End If

                                    ' after receiving the list of routers, get the Source & Destination
                                    ' Address & names lists for each router; for fast access in the future,
                                    ' and to avoid delay at location lookup time

                                    PFSAPort.SendData("GetList SourceAddresses " & lngRouterID & vbCrLf, -1)
                                    PFSAPort.SendData("GetList DestinationAddresses " & lngRouterID & vbCrLf, -1)
                                    PFSAPort.SendData("GetList SourceNames " & lngRouterID & vbCrLf, -1)
                                    PFSAPort.SendData("GetList DestinationNames " & lngRouterID & vbCrLf, -1)

                                Else

                                End If
                            Case enmListType.enmListSourceNames, enmListType.enmListDestNames

                                ' Point lists for a router not yet in collRouters are dropped.
                                If collRouters.Contains(lngRouterID) Then

                                    thisRouter = DirectCast(collRouters(CStr(lngRouterID)), clsPFRouter)
                                    'Figure the dest list version
                                    If enmListType = enmListType.enmListDestNames Then
                                        collPoints = thisRouter.collDestList
                                        ' Names lists and address lists write the same version
                                        ' field. It holds whichever list arrived last.
                                        thisRouter.strDestListVersion = strListVersion
                                    Else
                                        collPoints = thisRouter.collSourceList
                                        thisRouter.strSourceListVersion = strListVersion
                                    End If

                                    boolIsNew = False
                                    boolFound = False

                                    ' Points are matched by the ID in field 1. A known ID is
                                    ' updated rather than duplicated.
                                    thisPoint = FindLocationByID(collPoints, CLng(strarrListLine(1)), boolFound)

                                    If Not boolFound Then
                                        thisPoint = New clsPFRoutePoint
                                        boolIsNew = True
                                        thisPoint.lngID = CLng(strarrListLine(1))
                                    End If

                                    With thisPoint
                                        .strName = strarrListLine(2)
                                        .strDescription = strarrListLine(3)
                                    End With

                                    If boolIsNew Then
                                        ' Points created from a names list are added without a
                                        ' key and have no strLocation. The keyed lookup in
                                        ' GetRouterAndPointByLocation cannot find them.
                                        collPoints.Add(thisPoint)
                                    End If

                                End If

                            Case enmListType.enmListSourceAddresses, enmListType.enmListDestAddresses

                                If collRouters.Contains(lngRouterID) Then

                                    thisRouter = DirectCast(collRouters(CStr(lngRouterID)), clsPFRouter)

                                    ' figure the dest list version
                                    If enmListType = enmListType.enmListDestAddresses Then
                                        collPoints = thisRouter.collDestList
                                        thisRouter.strDestListVersion = strListVersion
                                    Else
                                        collPoints = thisRouter.collSourceList
                                        thisRouter.strSourceListVersion = strListVersion
                                    End If

                                    boolIsNew = False
                                    boolFound = False
                                    thisPoint = FindLocationByID(collPoints, CLng(strarrListLine(1)), boolFound)

                                    If Not boolFound Then
                                        thisPoint = New clsPFRoutePoint
                                        boolIsNew = True
                                        thisPoint.lngID = CLng(strarrListLine(1))
                                    End If


                                    With thisPoint
                                        ' Fields 2 to 4 are optional. For a row with fields 0,
                                        ' 4, SRB, PTB, 1, the point gets ID 4, location SRB,
                                        ' stream PTB and channel 1.
                                        If strarrListLine.GetUpperBound(0) > 1 Then
                                            .strLocation = strarrListLine(2)
                                        End If
                                        If strarrListLine.GetUpperBound(0) > 2 Then
                                            .strStreamAddress = strarrListLine(3)
                                        End If
                                        If strarrListLine.GetUpperBound(0) > 3 Then
                                            .lngChannelNumber = CLng(strarrListLine(4))
                                        End If
                                    End With

                                    Try
                                        ' A new point is added only when it has a location. If
                                        ' that location key already exists in this router's
                                        ' list, the point is added without a key. The key then
                                        ' keeps returning the first point with that name.
                                        If boolIsNew AndAlso thisPoint.strLocation <> Nothing Then
                                            If collPoints.Contains(thisPoint.strLocation) Then
                                                collPoints.Add(thisPoint)
                                            Else
                                                collPoints.Add(thisPoint, thisPoint.strLocation)
                                            End If

                                        End If
                                    Catch ex As Exception

                                    End Try

                                Else

                                End If

                        End Select

                    End If

                Next


            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the first point whose lngID matches. When there is no match it returns a new
    ''' empty point, never Nothing, so callers must check boolFound.
    ''' </summary>
    Private Function FindLocationByID(ByRef collRoutePoints As Collection, ByVal lngID As Long, ByRef boolFound As Boolean) As clsPFRoutePoint

        Dim thisRoutePoint As clsPFRoutePoint
        Dim thisPoint As New clsPFRoutePoint

        boolFound = False

        Try

            For Each thisRoutePoint In collRoutePoints

                If thisRoutePoint.lngID = lngID Then

                    thisPoint = thisRoutePoint
                    boolFound = True
                    Exit For

                End If

            Next

            Return thisPoint

        Catch ex As Exception

        End Try

        Return thisPoint

    End Function

    Friend Sub OpenPort()
        PFSAPort.PortOpen = True
    End Sub

    Friend Sub ClosePort()
        PFSAPort.PortOpen = False
    End Sub
#Region "New Stream Objects"

    ''' <summary>
    ''' Returns Nothing when the router or point is unknown, or when the point has no location.
    ''' </summary>
    Friend Function GetLocationAddress(ByVal lngRouter As Long, ByVal lngPoint As Long, ByVal boolIsDest As Boolean)
        '*********************************************************************
        ' Get the address of an object given the network and object ids
        '*********************************************************************

        Dim thisRouter As clsPFRouter
        Dim thisPoint As clsPFRoutePoint
        Dim boolFound As Boolean

        Dim strLocation As String = Nothing

        Try

            ' The key is the router ID's string form, the same as in ProcessList.
            If collRouters.Contains(lngRouter) Then

                thisRouter = DirectCast(collRouters(CStr(lngRouter)), clsPFRouter)

                If boolIsDest Then
                    thisPoint = FindLocationByID(thisRouter.collDestList, lngPoint, boolFound)
                Else
                    thisPoint = FindLocationByID(thisRouter.collSourceList, lngPoint, boolFound)
                End If

                If boolFound Then
                    strLocation = thisPoint.strLocation
                End If

            End If

        Catch ex As Exception

        End Try

        Return strLocation

    End Function

    ''' <summary>
    ''' Returns True and sets lngRouter and lngPoint for the first router, in collection order,
    ''' that has the location. When nothing is found, the result is False and both outputs are
    ''' left untouched.
    ''' </summary>
    Friend Function GetRouterAndPointByLocation(ByVal strLocation As String, ByVal boolIsDest As Boolean, ByRef lngRouter As Long, ByRef lngPoint As Long, ByVal boolDoExhaustive As Boolean) As Boolean

        '*********************************************************************
        ' This function searches for the location name provided.
        ' If found, it will return routerid and pointid to the calling function.
        ' GetRoutersPFAddresses manages keeping the PF address list up to date
        ' with any changes.
        '*********************************************************************

        Try

            Dim boolFound As Boolean = False
            Dim collPoints As Collection
            Dim thisPoint As clsPFRoutePoint
            Dim thisRouter As clsPFRouter

            For Each thisRouter In collRouters

                If boolIsDest Then
                    collPoints = thisRouter.collDestList
                Else
                    collPoints = thisRouter.collSourceList
                End If

                ' Keyed lookup is fast but only sees points added with a location key. VB
                ' Collection keys compare case-insensitively.
                If collPoints.Contains(strLocation) Then

                    thisPoint = DirectCast(collPoints(strLocation), clsPFRoutePoint)

                    boolFound = True
                    GetRouterAndPointByLocation = True
                    lngPoint = thisPoint.lngID
                    lngRouter = thisRouter.lngRouterID
                    Exit For

                End If

            Next

            ' determine whether or not the search will be exhaustive
            If Not boolFound And boolDoExhaustive Then
                For Each thisRouter In collRouters

                    If boolIsDest Then
                        collPoints = thisRouter.collDestList
                    Else
                        collPoints = thisRouter.collSourceList
                    End If

                    For Each thisPoint In collPoints

                        If thisPoint.strLocation = strLocation Then

                            boolFound = True
                            GetRouterAndPointByLocation = True
                            lngRouter = thisRouter.lngRouterID
                            lngPoint = thisPoint.lngID
                            ' This exits only the point loop. The test below stops the router
                            ' loop.
                            Exit For

                        End If

                    Next

                    If boolFound Then
                        Exit For
                    End If

                Next
            End If

        Catch ex As Exception
            GetRouterAndPointByLocation = False
        End Try

    End Function

#End Region

    Private Enum enmListType
        enmListRouters
        enmListSourceNames
        enmListDestNames
        enmListSourceAddresses
        enmListDestAddresses
    End Enum

#Region "Public Events"

    ''' <summary>
    '''   This event is raised when the lookup functionality has received its data.
    ''' </summary>
    Friend Event ReceivedPortList(ByVal sender As Object)

    ''' <summary>
    ''' Setting a different value raises ReceivedPortList. Setting the same value does nothing.
    ''' </summary>
    Public Property AddressLookupComplete As Boolean
        Get
            Return m_AddressLookupComplete
        End Get
        Set(value As Boolean)

            If m_AddressLookupComplete <> value Then

                m_AddressLookupComplete = value
                OnReceivedPortList()
            End If
        End Set
    End Property

    Private Sub OnReceivedPortList()
        RaiseEvent ReceivedPortList(Me)
    End Sub

#End Region

End Class

''' <summary>
''' One source or destination point of a router. lngID is the value FindLocationByID matches on
''' within one router list.
''' </summary>
Class clsPFRoutePoint

    ' This class stores data for a particular point (/ Source or Destination) in a router

    Friend boolIsDest As Boolean        'True if Destination point, False if Source point
    Friend lngID As Long                'Id of this point
    Friend strName As String            'Name of this point
    Friend strDescription As String     'Friendly Description of this point
    Friend Availability As DataMod.enmAvailability
    Friend strLocation As String        'Location name of this point
    Friend strStreamAddress As String   'Stream address for this point
    Friend lngChannelNumber As Long 'Channel number associated with this stream

End Class

''' <summary>
''' Kept in collRouters under the string form of lngRouterID. collSourceList and collDestList
''' are created with the object, so they are never Nothing.
''' </summary>
Class clsPFRouter

    ' This class stores data for a particular router and is tracked in clsLocationAddresses collection RouterList

    Friend boolLoaded As Boolean        ' True if source and dest address have been fetched
    Friend strRouterName As String      ' System Name for this router
    Friend strRouterDescription As String       ' Friendly Description of this Router
    Friend strRouterType As String      ' Router type: Routine & Capacity, etc
    Friend lngRouterID As Long          ' List ID for this router
    Friend strSourceListVersion As String       ' Source Address List version for this router
    Friend collSourceList As Collection = New Collection      ' List of Source Addresses associated with this Router
    Friend strDestListVersion As String         ' Destination Address List version for this Router
    Friend collDestList As Collection = New Collection        ' List of Destination Addresses associated with this Router
    Friend Availability As DataMod.enmAvailability

End Class
