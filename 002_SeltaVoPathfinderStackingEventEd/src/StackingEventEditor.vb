' Hosts a two-level editor for a stacking event group and fills its trait editors from lists
' fetched from a PathfinderPC Server. The user moves from the group list to one event to one
' factor; each level edits state held here, and saving folds event changes back into the group.
' Every server list request goes through GetListRequest, which queues requests until a connection
' and login exist; the connector's events then log in, resend the queue and call back into the
' list handlers on the UI thread. Dynamic trait values load as a strict chain: BuildRequests
' queues per-trait requests, ExecuteRequests and FillRequest take them one at a time, and
' UpdateExclusionMask closes the chain. A separate thread draws a waiting overlay while requests
' are outstanding.
Imports System.ComponentModel

Partial Public Class StackingEventEditor


    ''' <summary>
    ''' Raised on soft and hard save; the host saves the group and sets Successful on the arguments,
    ''' and only then are the change flags cleared.
    ''' </summary>
    Public Event _SaveStackingEventGroup(ByVal sender As Object, ByVal e As SaveStackingEventGroupEventArgs)
    Public Event _CloseStackingEventEditor As EventHandler
    ''' <summary>
    ''' Carries the full window title built by OnSubmitTitle, which the host applies.
    ''' </summary>
    Public Event _SubmitTitle(ByVal sender As Object, ByVal e As String)

    ''' <summary>
    ''' Carries readable status lines such as "Connected to (host)" for the host to display.
    ''' </summary>
    Public Event _ServerConnectionUpdate(ByVal sender As Object, ByVal e As String)
    Public Event _ServerConnected As EventHandler
    Public Event _ServerDisconnected As EventHandler
    Public Event _ServerTransmit As EventHandler
    Public Event _ServerReceive As EventHandler
    Public Event _ServerError As EventHandler


    Private strPathfinderPCServerIP As String
    ''' <summary>
    ''' Default login used by LoginToServer until the login-rejected dialog replaces both values.
    ''' </summary>
    Private strPathfinderPCServerUser As String = "Admin"
    Private strPathfinderPCServerPass As String = "Admin"

    ''' <summary>
    ''' Set first when the editor closes, so the disconnect that follows is not met with a reconnect
    ''' prompt.
    ''' </summary>
    Private m_Closing As Boolean

#Region "Handles Global Actions"

#Region "[Variables]"

    Private WithEvents m_StackingEventGroup As StackingEventGroup
    ''' <summary>
    ''' True once the group list reports a change; cleared only by a successful save, and shown as
    ''' the leading "* " in the title.
    ''' </summary>
    Private m_StackingEventGroup_ChangesMade As Boolean

    Private m_StackingEvent As StackingEvent
    ''' <summary>
    ''' Set by the event view or by a trait value change; folded into the group flag when the event
    ''' is saved and cleared on save or close.
    ''' </summary>
    Private m_StackingEvent_ChangesMade As Boolean
    ''' <summary>
    ''' Name the event had when it was opened for editing, so save can find and replace the stored
    ''' original even after a rename.
    ''' </summary>
    Private m_StackingEvent_Name As String
    ''' <summary>
    ''' Chooses between adding a new event and replacing an existing one when the event is saved.
    ''' </summary>
    Private m_StackingEvent_BeingAdded As Boolean

    Private m_StackingEventFactor As IStackingEventFactor
    Private m_StackingEventFactor_Name As String
    ''' <summary>
    ''' True from the moment a factor edit starts until the first exclusion mask pass ends; the wait
    ''' thread keeps the overlay up while it is set.
    ''' </summary>
    Private m_StackingEventFactor_LoadingEditor As Boolean
    Private m_StackingEventFactor_Type As StackingEventFactorType
    ''' <summary>
    ''' One editor per trait of the current factor, keyed by trait name; rebuilt on each factor
    ''' edit.
    ''' </summary>
    Private m_StackingEventFactor_TraitEditors As Dictionary(Of String, IStackingEventFactorTraitEditor)

    '## Shared between EditStackingEventFactor and UpdateDynamicValues
    Private m_UpdateDynamicValues_ListRequestGroups As Dictionary(Of String, Queue(Of String))
    ''' <summary>
    ''' List name of the one request now waiting for a reply in the dynamic value chain.
    ''' </summary>
    Private m_UpdateDynamicValues_ListRequestGroup_CurrentRequest As String
    ''' <summary>
    ''' Column whose cell becomes the stored value for each row of the current reply.
    ''' </summary>
    Private m_UpdateDynamicValues_ListRequestGroup_CurrentRequest_ValueColumn As String
    ''' <summary>
    ''' Value/display pairs gathered for the trait group being processed; handed to its editor when
    ''' that group's queue is empty.
    ''' </summary>
    Private m_UpdateDynamicValues_ListDataSpool As List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' Reset to zero on each step of the chain.
    ''' </summary>
    Private m_UpdateDynamicValues_ListRequestGroup_RerequestCount As Integer
    '## Shared --end

#End Region

#Region "Reshapers"

    ''' <summary>
    ''' Created on first connect and dropped on disconnect; WithEvents ties its events to the
    ''' handlers below.
    ''' </summary>
    Private WithEvents m_PathfinderServerConnection As PFSConnector

#End Region

#End Region

    ''' <summary>
    ''' List references still to be fetched for the full selection dialog; each reply removes its
    ''' own entry.
    ''' </summary>
    Private m_FullSelectionRequests As List(Of String)
    ''' <summary>
    ''' Fetched lists for the full selection dialog, keyed by the full list reference they answer.
    ''' </summary>
    Private m_FullSelectionData As Dictionary(Of String, PFSCachedGetList)
    Private m_FullSelectionTrait As StackingEventFactorTrait
    Private m_FullSelectionTraitEditor As IStackingEventFactorTraitEditor

    ''' <summary>
    ''' Requests sent and not yet filled; zeroed on disconnect, and when it reaches zero the overlay
    ''' is told to hide.
    ''' </summary>
    Private m_GetListRequests_WaitingRequestCount As Integer
    ''' <summary>
    ''' Requests held back while no connection or login exists; created fresh by Expose.
    ''' </summary>
    Private m_GetListRequests_List As List(Of PFSGetListRequest)
    ''' <summary>
    ''' Guards ResubmitRequests against nesting, since each resent request can call it again.
    ''' </summary>
    Private m_GetListRequests_Resubmitting As Boolean

    ''' <summary>
    ''' Factor type ID to XML name, built from the StackEventChildren list; empty until that list
    ''' first arrives.
    ''' </summary>
    Private m_StackingEventFactorTypes As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' Factor edit parked until the type map has been loaded, with the sender and arguments to
    ''' replay it.
    ''' </summary>
    Private m_WaitForFactorTypes As EventHandler(Of StackingEventFactorEditEventArgs)
    Private m_WaitForFactorTypes_Args() As Object

    ''' <summary>
    ''' Whether the external factor palette was showing when it was last hidden, so it can be shown
    ''' again.
    ''' </summary>
    Private m_FactorPalette_WasShown As Boolean


#Region "[Threading]"

    ''' <summary>
    ''' Read lock taken by the wait thread while it reads the terminate flag, the request count and
    ''' the loading flag.
    ''' </summary>
    Private m_ThreadLocker As System.Threading.ReaderWriterLockSlim

    Private m_ShowWaiting_Loop As System.Threading.Thread
    Private m_ShowWaiting_Terminate As Boolean
    ''' <summary>
    ''' Show wakes the wait thread; Hide ends a display early. Both are AutoResetEvents, so a Hide
    ''' set while nothing waits stays set and ends the next display right after its 300 ms minimum.
    ''' </summary>
    Private m_ShowWaiting_Show As System.Threading.AutoResetEvent
    Private m_ShowWaiting_Hide As System.Threading.AutoResetEvent

#End Region

    Public Property PathfinderPCServerIP As String
        Get
            Return strPathfinderPCServerIP
        End Get
        Set(ByVal value As String)
            ' An empty value leaves the previous address in place; in VB a Nothing value also
            ' compares equal to String.Empty and is ignored.
            If value <> String.Empty Then strPathfinderPCServerIP = value
        End Set
    End Property

    Private Sub OnCloseStackingEventEditor()
        ' Set before disconnecting so the Disconnected handler skips its reconnect prompt.
        m_Closing = True
        Me.ParentForm.Hide()
        DisconnectServer()
        ' The wait thread may be blocked on either event, so both are set after the flag to let it
        ' wake, read the flag and leave its loop.
        m_ShowWaiting_Terminate = True
        m_ShowWaiting_Show.Set()
        m_ShowWaiting_Hide.Set()
        RaiseEvent _CloseStackingEventEditor(Me, EventArgs.Empty)
    End Sub

    Private Sub OnServerConnectionUpdate(ByVal update As String)
        RaiseEvent _ServerConnectionUpdate(Me, update)
    End Sub

    Private Sub OnServerConnected()
        RaiseEvent _ServerConnected(Me, EventArgs.Empty)
    End Sub

    Private Sub OnServerDisconnected()
        RaiseEvent _ServerDisconnected(Me, EventArgs.Empty)
    End Sub

    Private Sub OnServerTransmit()
        RaiseEvent _ServerTransmit(Me, EventArgs.Empty)
    End Sub

    Private Sub OnServerReceive()
        RaiseEvent _ServerReceive(Me, EventArgs.Empty)
    End Sub

    Private Sub OnServerError()
        RaiseEvent _ServerError(Me, EventArgs.Empty)
    End Sub

    Private Sub OnSubmitTitle()
        ' Example: group "Group1" with unsaved changes gives "* Group1 - StackingEventEditor";
        ' without changes the marker is an empty string.
        Dim newTitle As String = String.Format("{1}{0} - {2}", m_StackingEventGroup.Name, If(m_StackingEventGroup_ChangesMade, "* ", ""), "StackingEventEditor")
        RaiseEvent _SubmitTitle(Me, newTitle)
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        m_FullSelectionData = New Dictionary(Of String, PFSCachedGetList)
        m_FullSelectionRequests = New List(Of String)
        ' Both views start hidden, and the overlay sits behind the other controls until the wait
        ' thread raises it.
        u_StackingEventGroupList.Hide()
        u_StackingEventList.Hide()
        u_WaitingPictureBox.SendToBack()
        u_WaitingPictureBox.Hide()
        m_ThreadLocker = New System.Threading.ReaderWriterLockSlim
        m_ShowWaiting_Terminate = False
        m_ShowWaiting_Show = New System.Threading.AutoResetEvent(False)
        m_ShowWaiting_Hide = New System.Threading.AutoResetEvent(False)
        ' The thread runs _ShowWaitingLoop from construction and ends only when
        ' OnCloseStackingEventEditor sets the terminate flag and both events.
        m_ShowWaiting_Loop = New System.Threading.Thread(AddressOf _ShowWaitingLoop)
        m_ShowWaiting_Loop.Start()
    End Sub

    Private Function GetRoleFilter() As String
        ' Action factors get one filter string for the field list's Type column and every other
        ' role gets the other; _EditStackingEventFactor filters field rows with it.
        Return If(m_StackingEventFactor.Role = StackingEventFactorBaseRole.Action, "[BA]", "[QB]")
    End Function

    Private Function GetTypeName(ByVal id As Integer) As String
        ' Returns "UnknownType" for any ID not in the map, including every ID before the type list
        ' has arrived.
        Return If(m_StackingEventFactorTypes.ContainsKey(id), m_StackingEventFactorTypes(id), "UnknownType")
    End Function

    Private Function GetTypeID(ByVal name As String) As Integer
        Dim id As Integer = -1
        ' An exact match is tried first; otherwise a case-insensitive scan finds the stored
        ' spelling and calls back with it. Example: map {3: "Timer"} and name "timer" gives 3. No
        ' match gives -1; with duplicate names the first pair the dictionary enumerates wins.
        If m_StackingEventFactorTypes.ContainsValue(name) Then
            id = m_StackingEventFactorTypes.FirstOrDefault(Function(kvp As KeyValuePair(Of Integer, String)) kvp.Value = name).Key
        Else
            For Each type As String In m_StackingEventFactorTypes.Values
                If type.ToLower = name.ToLower Then
                    id = GetTypeID(type)
                    Exit For
                End If
            Next
        End If
        Return id
    End Function

    Public Function ExtractGetListName(ByVal data As String) As String
        ' Takes the list name out of a "<List:Column>" reference. Example: "<Ports:ID>" gives
        ' start 1 and finish 6, so "Ports"; "<Ports>" ends at the ">" and also gives "Ports".
        Dim start As Integer = data.IndexOf("<"c) + 1
        Dim finish As Integer = If(data.Contains(":"), data.IndexOf(":"c), data.IndexOf(">"c))
        Dim Length As Integer = finish - start
        Return data.Substring(start, Length)
    End Function

    Public Function ExtractGetListColumn(ByVal data As String) As String
        ' Example: "<Ports:ID>" gives start 7 and finish 9, so "ID". With no colon, start is 0 and
        ' the result is all text before ">", including the "<".
        Dim start As Integer = data.IndexOf(":"c) + 1
        Dim finish As Integer = data.IndexOf(">"c)
        Dim Length As Integer = finish - start
        Return data.Substring(start, Length)
    End Function

    ''' <summary>
    ''' Only the first Rely entry counts. The result is a leading space plus the stored value of
    ''' that trait, or an empty string when the trait is not found, has no stored value, or holds
    ''' "no change" while its own value list offers "no change". Example: relied-on trait value
    ''' "North" gives " North", which callers append to a list name.
    ''' </summary>
    Public Function ExtractRelyTraitValue(ByVal target As StackingEventFactorTrait) As String
        Dim addSearchTag As String = ""
        Dim relyTraitValue As String = ""
        If target.Rely.Count > 0 Then
            Dim traitID As String = target.Rely(0)
            For Each trait As StackingEventFactorTrait In m_StackingEventFactor_Type.Traits
                If trait.ID.ToString = traitID Then
                    If Not m_StackingEventFactor.GetTraits("*").Contains(trait.Name) Then Exit For
                    relyTraitValue = m_StackingEventFactor.GetTrait(trait.Name)
                    Dim Reset As Boolean
                    ' Reset marks a relied-on trait whose allowed values include "no change" in
                    ' any letter case.
                    For Each value As String In trait.Value
                        Reset = Reset OrElse value.ToLower = "no change"
                    Next
                    If relyTraitValue <> String.Empty Then
                        If Not Reset OrElse relyTraitValue.ToLower <> "no change" Then addSearchTag = " " & relyTraitValue
                    End If
                    Exit For
                End If
            Next
        End If
        Return addSearchTag
    End Function

    ''' <summary>
    ''' Splits "Key(Value)" at the first "(" and the last ")". Example: "{None}((empty))" gives key
    ''' "{None}" and value "(empty)". Input without both brackets becomes a pair with the same text
    ''' on both sides.
    ''' </summary>
    Public Shared Function ParseCompoundValue(ByVal input As String) As KeyValuePair(Of String, String)
        Dim value As KeyValuePair(Of String, String)
        If input.Contains("(") AndAlso input.Contains(")") Then
            Dim lParen As Integer = input.IndexOf("("c)
            Dim rParen As Integer = input.LastIndexOf(")"c)
            Dim keyName As String = input.Substring(0, lParen)
            Dim keyVal As String = input.Substring(lParen + 1, rParen - (lParen + 1))
            value = New KeyValuePair(Of String, String)(keyName, keyVal)
        Else
            value = New KeyValuePair(Of String, String)(input, input)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Measures with a temporary auto-sized label in the factor details panel's font, so the widest
    ''' of "Name:", "Description:" and each trait caption plus ":" gives one width for all captions
    ''' and they line up.
    ''' </summary>
    Public Function GetMaxEditorCaptionWidth(ByVal FactorTraits As List(Of StackingEventFactorTrait)) As Integer
        Dim MaxWidth As Integer
        Using sizingLabel As New Label
            With sizingLabel
                .Parent = Me
                .Name = "lblToSize"
                .AutoSize = True
                .Font = u_StackingEventList.u_FactorDetailsLayoutPanel.Font
                .Text = "Name:"
                .Refresh()
                MaxWidth = If(.Width > MaxWidth, .Width, MaxWidth)
                .Text = "Description:"
                .Refresh()
                MaxWidth = If(.Width > MaxWidth, .Width, MaxWidth)
                For Each trait As StackingEventFactorTrait In FactorTraits
                    .Text = trait.Caption & ":"
                    .Refresh()
                    MaxWidth = If(.Width > MaxWidth, .Width, MaxWidth)
                Next
            End With
        End Using
        Return MaxWidth
    End Function

    Private Function GetTraitID(ByVal name As String) As Integer
        ' Matches trait names ignoring case; stays -1 when the type is unset (ID -1), has no
        ' traits, or no name matches.
        GetTraitID = -1
        If m_StackingEventFactor_Type.ID <> -1 AndAlso m_StackingEventFactor_Type.Traits.Count > 0 Then
            Dim ExactNameMatch As Boolean
            For Each trait As StackingEventFactorTrait In m_StackingEventFactor_Type.Traits
                If trait.Name.ToLower = name.ToLower Then
                    GetTraitID = trait.ID
                    ExactNameMatch = True
                    Exit For
                End If
            Next
            If GetTraitID = -1 Then
                If ExactNameMatch Then
                End If
            End If
        Else
            If m_StackingEventFactor_Type.ID <> -1 AndAlso m_StackingEventFactor_Type.Traits.Count > 0 Then
            End If
        End If
    End Function

    Private Sub FillStackingEventFactorTypeList(ByVal sender As Object, ByVal getListRequest As PFSGetListRequest)
        ' List callbacks can arrive off the UI thread, so the call is replayed on it through
        ' Invoke.
        If Me.InvokeRequired Then
            Me.Invoke(New PFSGetListRequestCallback(AddressOf FillStackingEventFactorTypeList), sender, getListRequest)
        Else
            ' Replies are accepted only for the StackEventChildren list, and the map is rebuilt
            ' from scratch each time. IDs must be integers and unique, as Integer.Parse and
            ' Dictionary.Add throw otherwise; blank IDs are skipped.
            If getListRequest.GetList IsNot Nothing AndAlso getListRequest.GetList.Name = "StackEventChildren" Then
                m_StackingEventFactorTypes.Clear()
                For Each id As String In getListRequest.GetList.GetColumn("ID")
                    If id <> "" Then
                        m_StackingEventFactorTypes.Add(Integer.Parse(id), getListRequest.GetList.GetRows_Filtered("ID", id).GetColumn("XMLName").FirstOrDefault)
                    End If
                Next
                ' The parked handler is cleared before it is replayed, so the replayed factor edit
                ' starts with nothing pending and may park itself again.
                If m_WaitForFactorTypes IsNot Nothing Then
                    Dim waitHandler As EventHandler(Of StackingEventFactorEditEventArgs) = m_WaitForFactorTypes
                    m_WaitForFactorTypes = Nothing
                    Me.Invoke(waitHandler, m_WaitForFactorTypes_Args)
                End If
            End If
        End If
    End Sub

    Private Sub _ShowWaitingLoop()
        Dim terminate As Boolean = False
        Dim [continue] As Boolean = False
        While Not terminate
            ' Sleeping 100 ms after a Show signal lets quick replies land first, so the overlay
            ' appears only when a request is still open or a factor editor is still loading.
            m_ShowWaiting_Show.WaitOne()
            Call Threading.Thread.Sleep(100)
            If m_ThreadLocker.TryEnterReadLock(-1) Then
                terminate = m_ShowWaiting_Terminate
                [continue] = (m_GetListRequests_WaitingRequestCount > 0 OrElse m_StackingEventFactor_LoadingEditor)
                m_ThreadLocker.ExitReadLock()
            End If
            If Not terminate AndAlso [continue] Then
                Call _ShowWaiting_Show(Me, EventArgs.Empty)
                ' Once shown, the overlay stays at least 300 ms and at most about 3.3 seconds;
                ' after that it hides even with requests open and returns only on the next Show
                ' signal.
                Call Threading.Thread.Sleep(300)
                m_ShowWaiting_Hide.WaitOne(3000)
                If m_ThreadLocker.TryEnterReadLock(-1) Then
                    terminate = m_ShowWaiting_Terminate
                    m_ThreadLocker.ExitReadLock()
                End If
                ' A control that is closing or disposed during the wait is no longer touched.
                If Not terminate Then Call _ShowWaiting_Hide(Me, EventArgs.Empty)
            End If
        End While
    End Sub

    Private Sub _ShowWaiting_Show(ByVal sender As Object, ByVal e As EventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf _ShowWaiting_Show), sender, e)
        Else
            ' The control is drawn to a bitmap, and the part under the overlay is copied into an
            ' overlay-sized image at 30% alpha (ColorMatrix starts as identity, so only alpha
            ' changes), giving a faded copy of the screen with the message centred on it.
            Using parentImage As New Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
                Me.DrawToBitmap(parentImage, Me.ClientRectangle)
                Dim waitImage As New Bitmap(u_WaitingPictureBox.Width, u_WaitingPictureBox.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
                Using colorMatrix As New Imaging.ImageAttributes
                    colorMatrix.SetColorMatrix(New Imaging.ColorMatrix With {.Matrix33 = 0.3F})
                    ' The three points map the source to the destination's top-left, top-right and
                    ' bottom-left corners; the source rectangle starts at the picture box's
                    ' location, so the area under the box lands at the image origin.
                    Dim parentPoints() As PointF = New Drawing.PointF() {New Drawing.Point(0, 0), New Drawing.Point(parentImage.Width, 0), New Drawing.Point(0, parentImage.Height)}
                    Using gr As Graphics = Graphics.FromImage(waitImage)
                        gr.DrawImage(parentImage, parentPoints, New RectangleF(New Drawing.PointF(u_WaitingPictureBox.Location.X, u_WaitingPictureBox.Location.Y), parentImage.Size), GraphicsUnit.Pixel, colorMatrix)
                        Dim font As Font = New Font("Segoe UI", 18, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        Dim rect As RectangleF = New Rectangle(0, 0, u_WaitingPictureBox.Width, u_WaitingPictureBox.Height)
                        Dim strFormat As StringFormat = New StringFormat()
                        strFormat.Alignment = StringAlignment.Center
                        strFormat.LineAlignment = StringAlignment.Center
                        gr.DrawString("Waiting for response from" & vbNewLine & " PathfinderPC Server.", font, System.Drawing.Brushes.Black, rect, strFormat)
                        font.Dispose()
                        strFormat.Dispose()
                    End Using
                End Using
                ' The new image is assigned before the old one is disposed, so the picture box
                ' never holds a disposed image; the box owns waitImage from here on.
                Dim oldImage As Image = u_WaitingPictureBox.Image
                u_WaitingPictureBox.Image = waitImage
                If oldImage IsNot Nothing Then oldImage.Dispose()
                u_WaitingPictureBox.Show()
                u_WaitingPictureBox.BringToFront()
            End Using
        End If
    End Sub

    Private Sub _ShowWaiting_Hide(ByVal sender As Object, ByVal e As EventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf _ShowWaiting_Hide), sender, e)
        Else
            u_WaitingPictureBox.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Requires a parent form, since the resize handler is attached to it. The pending request list
    ''' starts empty here, so Expose must run before any GetListRequest.
    ''' </summary>
    Public Sub Expose(ByRef stackingEventGroup As StackingEventGroup, Optional debugFlag As Boolean = False)
        m_GetListRequests_List = New List(Of PFSGetListRequest)
        m_StackingEventGroup = stackingEventGroup
        u_StackingEventGroupList.Expose(m_StackingEventGroup)
        OnSubmitTitle()
        AddHandler Me.ParentForm.Resize, AddressOf Handle_ParentForm_Resize
    End Sub

    Public Sub Handle_ParentForm_Resize(ByVal sender As Object, ByVal e As EventArgs)
        Dim parentForm As Form = TryCast(sender, Form)
        If parentForm IsNot Nothing Then
            ' Minimize and maximize both hide the external palette and record whether it was
            ' showing; a return to Normal shows it again only if it was.
            If parentForm.WindowState = FormWindowState.Minimized Then
                m_FactorPalette_WasShown = u_StackingEventList.Hide_ExternalFactorPalette(sender, e)
            ElseIf parentForm.WindowState = FormWindowState.Normal Then
                If m_FactorPalette_WasShown Then u_StackingEventList.Show_ExternalFactorPalette(sender, e)
            ElseIf parentForm.WindowState = FormWindowState.Maximized Then
                m_FactorPalette_WasShown = u_StackingEventList.Hide_ExternalFactorPalette(sender, e)
            End If
        End If
    End Sub

#Region "PathfinderServerConnector"

    Public Sub ConnectServer(Optional ByVal stealth As Boolean = False)
        ' An existing connector is reused with the new host; the outcome of Connect arrives
        ' through the Established, Refused or Timeout handlers.
        If m_PathfinderServerConnection Is Nothing Then
            m_PathfinderServerConnection = New PFSConnector(strPathfinderPCServerIP)
        Else
            m_PathfinderServerConnection.Host = strPathfinderPCServerIP
        End If
        ' Stealth connects skip the overlay signal.
        If Not stealth Then m_ShowWaiting_Show.Set()
        m_PathfinderServerConnection.Connect()
    End Sub

    Public Sub DisconnectServer()
        If m_PathfinderServerConnection IsNot Nothing AndAlso m_PathfinderServerConnection.Connected Then
            m_PathfinderServerConnection.Disconnect(True)
            ' Assigning Nothing to a WithEvents field detaches the handlers, so the next
            ' ConnectServer builds a fresh connector.
            m_PathfinderServerConnection = Nothing
        End If
    End Sub

    Private Sub LoginToServer()
        m_PathfinderServerConnection.Login(strPathfinderPCServerUser, strPathfinderPCServerPass)
    End Sub

    ''' <summary>
    ''' Sends at once only when connected and logged in. Otherwise the request is stored once and a
    ''' login or connect is started; Login_Accepted and GetList_Updated resend the stored requests
    ''' through ResubmitRequests.
    ''' </summary>
    Public Sub GetListRequest(ByVal r As PFSGetListRequest)
        Dim NeedsLogin As Boolean = False
        If m_PathfinderServerConnection IsNot Nothing AndAlso m_PathfinderServerConnection.Connected Then
            If m_PathfinderServerConnection.LoggedIn Then
                NeedsLogin = False
            Else
                NeedsLogin = True
                LoginToServer()
            End If
        Else
            NeedsLogin = True
            ConnectServer(False)
        End If

        If NeedsLogin Then
            If Not m_GetListRequests_List.Contains(r) Then m_GetListRequests_List.Add(r)
        Else
            ' Each sent request raises the count that RequestFilled lowers, and the signal lets
            ' the wait thread decide whether to show the overlay.
            m_GetListRequests_WaitingRequestCount += 1
            m_ShowWaiting_Show.Set()
            m_PathfinderServerConnection.RequestGetList(r)
            ResubmitRequests()
        End If
    End Sub

    Private Sub ResubmitRequests()
        ' The queue is copied and cleared before resending because each GetListRequest may add the
        ' request back; the flag stops the ResubmitRequests call inside each resend from running
        ' this loop again.
        Dim resubmitList As New List(Of PFSGetListRequest)
        If m_GetListRequests_List.Count > 0 AndAlso Not m_GetListRequests_Resubmitting Then
            m_GetListRequests_Resubmitting = True
            For Each request As PFSGetListRequest In m_GetListRequests_List
                resubmitList.Add(request)
            Next
            m_GetListRequests_List.Clear()
            For Each request As PFSGetListRequest In resubmitList
                GetListRequest(request)
            Next
            m_GetListRequests_Resubmitting = False
        End If
    End Sub

    Private Sub m_PathfinderServerConnection_Command_RecvBytes(ByVal sender As Object, ByVal data() As Byte) Handles m_PathfinderServerConnection.Command_RecvBytes
        OnServerReceive()
    End Sub

    Private Sub m_PathfinderServerConnection_Command_Sent(ByVal sender As Object, ByVal data As String) Handles m_PathfinderServerConnection.Command_Sent
        OnServerTransmit()
    End Sub

    Private Sub m_PathfinderServerConnection_Connection_Disconnected(ByVal sender As Object, ByVal e As EventArgs) Handles m_PathfinderServerConnection.Connection_Disconnected
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf m_PathfinderServerConnection_Connection_Disconnected), sender, e)
        Else
            ' Skipped while closing. Open requests are dropped from the count, since their replies
            ' will not come, and the overlay is hidden before the user is asked whether to
            ' reconnect; only Yes reaches ConnectServer.
            If Not m_Closing Then
                m_GetListRequests_WaitingRequestCount = 0
                m_ShowWaiting_Hide.Set()
                OnServerConnectionUpdate(String.Format("Disconnected from ({0})", m_PathfinderServerConnection.Host))
                OnServerDisconnected()
                Select Case MessageBox.Show(Me.ParentForm, "The connection PathfinderPC Server has become disconnected, would you like to attempt to reconnect?", "Disconnected", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Case DialogResult.Yes
                    Case DialogResult.No
                        Exit Sub
                    Case Else
                        Exit Sub
                End Select
                ConnectServer()
            End If
        End If
    End Sub

    Private Sub m_PathfinderServerConnection_Connection_Established(ByVal sender As Object, ByVal e As EventArgs) Handles m_PathfinderServerConnection.Connection_Established
        OnServerConnectionUpdate(String.Format("Connected to ({0})", m_PathfinderServerConnection.Host))
        OnServerConnected()
        ' Login follows each successful connect; Login_Accepted then asks for the factor type
        ' list.
        LoginToServer()
    End Sub

    Private Sub m_PathfinderServerConnection_Connection_Refused(ByVal sender As Object, ByVal e As EventArgs) Handles m_PathfinderServerConnection.Connection_Refused
        ' OK with a non-empty address replaces the host before reconnecting, OK with an empty one
        ' reconnects to the same host, Cancel hides the overlay, and any other result shows a
        ' message and opens the dialog again.
        Dim IPDiag As New DServerAddress
        If Me.ParentForm.InvokeRequired Then
            Me.ParentForm.Invoke(New EventHandler(AddressOf m_PathfinderServerConnection_Connection_Refused), sender, e)
        Else
            OnServerConnectionUpdate(String.Format("Connection to ({0}) was refused.", m_PathfinderServerConnection.Host))
            OnServerError()
            Select Case IPDiag.ShowDialog(Me.ParentForm)
                Case DialogResult.OK
                    If IPDiag.IPAddress <> "" Then strPathfinderPCServerIP = IPDiag.IPAddress
                    ConnectServer()
                Case DialogResult.Cancel
                    m_ShowWaiting_Hide.Set()
                Case Else
                    MessageBox.Show(Me.ParentForm, "Invalid Dialog Result, Please Try Again.")
                    m_PathfinderServerConnection_Connection_Refused(sender, e)
            End Select
        End If
    End Sub

    Private Sub m_PathfinderServerConnection_Connection_Reset(ByVal sender As Object, ByVal e As PFSConnectionResetEventArgs) Handles m_PathfinderServerConnection.Connection_Reset
        OnServerConnectionUpdate(String.Format("Connection to ({0}) was reset.", m_PathfinderServerConnection.Host))
        OnServerError()
        ' A reset is only reported; no reconnect is attempted.
        m_ShowWaiting_Hide.Set()
    End Sub

    Private Sub m_PathfinderServerConnection_Connection_Timeout(ByVal sender As Object, ByVal e As EventArgs) Handles m_PathfinderServerConnection.Connection_Timeout
        OnServerConnectionUpdate(String.Format("Connection to ({0}) timed out.", m_PathfinderServerConnection.Host))
        ' A timeout is handled as a refusal, so the user gets the same address dialog; the hide
        ' signal follows once that handler returns.
        m_PathfinderServerConnection_Connection_Refused(sender, e)
        m_ShowWaiting_Hide.Set()
    End Sub

    Private Sub m_PathfinderServerConnection_GetList_RequestFilled(sender As Object, getListRequest As PFSGetListRequest) Handles m_PathfinderServerConnection.GetList_RequestFilled
        If Me.InvokeRequired Then
            Me.Invoke(New PFSGetListRequestCallback(AddressOf m_PathfinderServerConnection_GetList_RequestFilled), sender, getListRequest)
        Else
            m_GetListRequests_WaitingRequestCount -= 1
            ' Uses "<= 0" because disconnect zeroes the count, so replies that still arrive
            ' afterwards can take it below zero.
            If m_GetListRequests_WaitingRequestCount <= 0 Then
                m_ShowWaiting_Hide.Set()
            End If
        End If
    End Sub

    Private Sub m_PathfinderServerConnection_GetList_Updated(ByVal sender As Object, ByVal e As PFSCachedGetListUpdateEventArgs) Handles m_PathfinderServerConnection.GetList_Updated
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Object, PFSCachedGetListUpdateEventArgs)(AddressOf m_PathfinderServerConnection_GetList_Updated), sender, e)
        Else
            ResubmitRequests()
        End If
    End Sub

    Private Sub m_PathfinderServerConnection_Login_Accepted(ByVal sender As Object, ByVal e As EventArgs) Handles m_PathfinderServerConnection.Login_Accepted
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf m_PathfinderServerConnection_Login_Accepted), sender, e)
        Else
            OnServerConnectionUpdate(String.Format("Logged in to ({0})", m_PathfinderServerConnection.Host))
            ' The type list comes first after login so the type map is ready for factor edits; any
            ' held requests follow.
            GetListRequest(New PFSGetListRequest("StackEventChildren", AddressOf FillStackingEventFactorTypeList, ""))
            ResubmitRequests()
        End If
    End Sub

    Private Sub m_PathfinderServerConnection_Login_Rejected(ByVal sender As Object, ByVal e As EventArgs) Handles m_PathfinderServerConnection.Login_Rejected
        ' OK stores the new credentials and retries, Cancel hides the overlay, and any other
        ' result shows a message and opens the dialog again.
        Dim UPDialog As New DUserPass
        If Me.ParentForm.InvokeRequired Then
            Me.ParentForm.Invoke(New EventHandler(AddressOf m_PathfinderServerConnection_Login_Rejected), sender, e)
        Else
            OnServerConnectionUpdate(String.Format("Login to ({0}) was rejected.", m_PathfinderServerConnection.Host))
            Select Case UPDialog.ShowDialog(Me.ParentForm)
                Case DialogResult.OK
                    strPathfinderPCServerUser = UPDialog.Username
                    strPathfinderPCServerPass = UPDialog.Password
                    LoginToServer()
                Case DialogResult.Cancel
                    m_ShowWaiting_Hide.Set()
                Case Else
                    MessageBox.Show(Me.ParentForm, "Invalid Dialog Result, Please Try Again.")
                    m_PathfinderServerConnection_Login_Rejected(sender, e)
            End Select
        End If
    End Sub
#End Region

    Private Sub m_StackingEventGroup_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles m_StackingEventGroup.PropertyChanged
        OnSubmitTitle()
    End Sub

    Private Sub u_StackingEventGroupList__ChangesMadeToStackingEventGroup(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventGroupList._ChangesMadeToStackingEventGroup
        m_StackingEventGroup_ChangesMade = True
    End Sub

    Private Sub u_StackingEventGroupList__AddStackingEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventGroupList._AddStackingEvent
        m_StackingEvent_BeingAdded = True
        ' Requested without a callback; the call still connects or logs in when needed, so the
        ' server is ready when the event view needs lists.
        GetListRequest(New PFSGetListRequest("StackEventChildren", Nothing, ""))
        Dim uniqueName As String = ""
        ' The new event takes whatever name UniqueName leaves in uniqueName, starting from
        ' "Default".
        m_StackingEventGroup.StackingEvents.UniqueName("Default", uniqueName)
        m_StackingEvent = New StackingEvent(uniqueName)
        u_StackingEventGroupList.Hide()
        u_StackingEventList.Expose(m_StackingEvent)
        If m_FactorPalette_WasShown Then
            u_StackingEventList__FillFactorPalette(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub u_StackingEventGroupList__EditStackingEvent(ByVal sender As Object, ByVal stackingEventName As String) Handles u_StackingEventGroupList._EditStackingEvent
        m_StackingEvent_BeingAdded = False
        GetListRequest(New PFSGetListRequest("StackEventChildren", Nothing, ""))
        If stackingEventName <> "" Then
            ' The event is edited as a clone, so closing without saving leaves the group's stored
            ' copy untouched; the original name is kept for save.
            m_StackingEvent = m_StackingEventGroup.StackingEvents.GetItem(stackingEventName).CloneEvent
            m_StackingEvent_Name = m_StackingEvent.Name
            u_StackingEventGroupList.Hide()
            u_StackingEventList.Expose(m_StackingEvent)
            If m_FactorPalette_WasShown Then
                u_StackingEventList__FillFactorPalette(sender, EventArgs.Empty)
            End If
        End If
    End Sub

    Private Sub u_StackingEventGroupList__SoftSaveStackingEventGroup(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventGroupList._SoftSaveStackingEventGroup
        Dim ARGUMENTS As New SaveStackingEventGroupEventArgs(m_StackingEventGroup)
        RaiseEvent _SaveStackingEventGroup(Me, ARGUMENTS)
        If ARGUMENTS.Successful Then
            m_StackingEventGroup_ChangesMade = False
            m_StackingEvent_ChangesMade = False
            ' On success the server is told to refresh its stacking events, but only when a
            ' connection is already open.
            If m_PathfinderServerConnection IsNot Nothing AndAlso m_PathfinderServerConnection.Connected Then
                m_PathfinderServerConnection.Send("StackEvents Refresh")
            End If
            OnSubmitTitle()
        End If

    End Sub

    ''' <summary>
    ''' Does the same as the soft save, and on success also closes the editor.
    ''' </summary>
    Private Sub u_StackingEventGroupList__HardSaveStackingEventGroup(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventGroupList._HardSaveStackingEventGroup
        Dim ARGUMENTS As New SaveStackingEventGroupEventArgs(m_StackingEventGroup)
        RaiseEvent _SaveStackingEventGroup(Me, ARGUMENTS)
        If ARGUMENTS.Successful Then
            m_StackingEventGroup_ChangesMade = False
            m_StackingEvent_ChangesMade = False
            If m_PathfinderServerConnection IsNot Nothing AndAlso m_PathfinderServerConnection.Connected Then
                m_PathfinderServerConnection.Send("StackEvents Refresh")
            End If
            OnSubmitTitle()
            OnCloseStackingEventEditor()
        End If
    End Sub

    Private Sub u_StackingEventGroupList__CloseStackingEventList(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_StackingEventGroupList._CloseStackingEventGroupList
        If m_StackingEventGroup_ChangesMade Then
            ' The default button is No, so pressing Enter keeps the editor open.
            Select Case MessageBox.Show(Me.ParentForm, "Changes have been made to this Stacking Event Group, are you sure you wish to Cancel?", "Changes have been made ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Case DialogResult.Yes
                    OnCloseStackingEventEditor()
                Case DialogResult.No
                    'OK.
            End Select
        Else
            OnCloseStackingEventEditor()
        End If
    End Sub

    Private Sub u_StackingEventList__ChangesMadeToStackingEvent(ByVal sender As Object, ByVal e As EventArgs) Handles u_StackingEventList._ChangesMadeToStackingEvent
        m_StackingEvent_ChangesMade = True
    End Sub

    Private Sub u_StackingEventList__EditStackingEventFactor(ByVal sender As Object, ByVal e As StackingEventFactorEditEventArgs) Handles u_StackingEventList._EditStackingEventFactorInPlace
        ' With no types loaded yet, this edit is parked and the type list requested;
        ' FillStackingEventFactorTypeList replays it once the map is filled.
        If m_StackingEventFactorTypes.Count <= 0 Then
            m_WaitForFactorTypes = AddressOf u_StackingEventList__EditStackingEventFactor
            m_WaitForFactorTypes_Args = {sender, e}
            GetListRequest(New PFSGetListRequest("StackEventChildren", AddressOf FillStackingEventFactorTypeList, ""))
        Else
            ' Only the first selected index is edited. The loading flag keeps the overlay up until
            ' the exclusion mask pass ends, and a type name missing from the map (ID -1) sends no
            ' request. Example: type ID 7 asks for "StackEventChildFields 7".
            If e.Indexes.Count > 0 Then
                Dim x As IStackingEventFactor = m_StackingEvent.Get_FactorItem(e.Selector, e.Indexes(0))
                If x IsNot Nothing Then
                    m_StackingEventFactor = x
                    m_StackingEventFactor_Name = x.Name
                    m_StackingEventFactor_LoadingEditor = True
                    Dim TypeID As Integer = GetTypeID(m_StackingEventFactor.Type)
                    If TypeID <> -1 Then
                        Dim query As String = "StackEventChildFields " & TypeID.ToString
                        GetListRequest(New PFSGetListRequest(query, AddressOf _EditStackingEventFactor, ""))
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub u_StackingEventList__SaveStackingEvent(ByVal sender As Object, ByVal e As EventArgs) Handles u_StackingEventList._SaveStackingEvent
        Dim hasErrors As Boolean = True
        Dim uniqueItemName As String = ""
        ' The palette is hidden during save and shown again only if the save fails.
        m_FactorPalette_WasShown = u_StackingEventList.Hide_ExternalFactorPalette(sender, EventArgs.Empty)
        If m_StackingEvent_BeingAdded Then
            ' A new event is added only if its name is unique in the group; the stored name is
            ' read back from the added item.
            If m_StackingEventGroup.StackingEvents.UniqueName(m_StackingEvent.Name, uniqueItemName) Then
                uniqueItemName = m_StackingEventGroup.StackingEvents.Add(m_StackingEvent).Name
                hasErrors = False
                'Saved
            Else
                MessageBox.Show(Me.ParentForm, "Cannot add duplicate named item. Please enter a valid unique name for this StackingEvent.", "Duplicate StackingEvent")
                hasErrors = True
            End If
        Else
            'When the item has a duplicate name, even if it's original name, remove it, it is not the one we want.
            Dim m_OldStackingEvent As StackingEvent = m_StackingEventGroup.StackingEvents.GetItem(m_StackingEvent_Name)
            'Remove the issue one on save.
            Dim index As Integer = m_StackingEventGroup.StackingEvents.IndexOf(m_OldStackingEvent)
            ' The original is removed before the name check so the edited event may keep its own
            ' name; it goes back in at the same index. Example: event "A" at index 2 renamed "B"
            ' is removed, "B" is checked, and the edit lands at index 2. If the name clashes, the
            ' original is put back at that index.
            m_StackingEventGroup.StackingEvents.Remove(m_StackingEvent_Name)
            If m_StackingEventGroup.StackingEvents.UniqueName(m_StackingEvent.Name, uniqueItemName) Then
                m_StackingEventGroup.StackingEvents.Insert(index, m_StackingEvent)
                uniqueItemName = m_StackingEventGroup.StackingEvents.Item(index).Name
                hasErrors = False
            Else
                'Add in the original item
                m_StackingEventGroup.StackingEvents.Insert(index, m_OldStackingEvent)
                MessageBox.Show(Me.ParentForm, "Cannot add duplicate named item. Please enter a valid unique name for this StackingEvent.")
                hasErrors = True
            End If
        End If
        'Return value, positive
        If Not hasErrors Then
            m_StackingEvent = Nothing
            u_StackingEventGroupList.Show()
            u_StackingEventGroupList.BringToFront()
            u_StackingEventGroupList.Expose(m_StackingEventGroup)
            ' The group counts as changed if it already was or if the saved event carried changes;
            ' the event flag then resets.
            m_StackingEventGroup_ChangesMade = If(m_StackingEventGroup_ChangesMade = True OrElse m_StackingEvent_ChangesMade = True, True, False)
            m_StackingEvent_ChangesMade = False
            u_StackingEventList.Hide()
        Else
            If m_FactorPalette_WasShown Then u_StackingEventList.Show_ExternalFactorPalette(sender, e)
            'Return value, negative
        End If
    End Sub

    ''' <summary>
    ''' Apply keeps the event as OK does, then opens it again, so the screen stays on it and a later
    ''' Apply or OK replaces it.
    ''' </summary>
    Private Sub u_StackingEventList__ApplyStackingEvent(ByVal sender As Object, ByVal e As EventArgs) Handles u_StackingEventList._ApplyStackingEvent
        ' The event is kept in a local because a successful save sets m_StackingEvent to Nothing;
        ' that Nothing is the success test, and the reopen goes by the kept name.
        Dim applied As StackingEvent = m_StackingEvent
        u_StackingEventList__SaveStackingEvent(sender, e)
        If m_StackingEvent Is Nothing Then u_StackingEventGroupList__EditStackingEvent(sender, applied.Name)
    End Sub

    Private Sub u_StackingEventList__CloseStackingEventList(ByVal sender As Object, ByVal e As EventArgs) Handles u_StackingEventList._CloseStackingEventList
        Dim canClose As Boolean
        Dim StackingEventName As String
        ' If the dialog returns anything but Yes or No, canClose stays False and the event view
        ' stays open.
        If m_StackingEvent_ChangesMade Then
            Select Case MessageBox.Show(Me.ParentForm, "Changes have been made to this Stacking Event, are you sure you wish to Cancel?", "Changes have been made ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Case DialogResult.Yes
                    'Perform Close.
                    canClose = True
                Case DialogResult.No
                    'Stay.
                    canClose = False
            End Select
        Else
            canClose = True
        End If
        If canClose Then
            StackingEventName = m_StackingEvent.Name
            m_FactorPalette_WasShown = u_StackingEventList.Hide_ExternalFactorPalette(sender, EventArgs.Empty)
            m_StackingEvent = Nothing
            m_StackingEvent_ChangesMade = False
            u_StackingEventGroupList.Show()
            u_StackingEventGroupList.BringToFront()
            ' The closed event is selected again in the group list and the list gets focus.
            u_StackingEventGroupList.Select_StackingEvent(StackingEventName)
            u_StackingEventGroupList.u_StackingEventsList.Select()
            u_StackingEventList.Hide()
        End If
    End Sub

    Private Sub u_StackingEventList__FillFactorPalette(ByVal sender As Object, ByVal e As EventArgs) Handles u_StackingEventList._FillFactorPalette
        Dim query As String = "StackEventChildren"
        GetListRequest(New PFSGetListRequest(query, AddressOf u_StackingEventList_FillFactorPalette, ""))
    End Sub

    ''' <summary>
    ''' Each non-blank ID row becomes a type with role B; after the types are shown, one field list
    ''' per type is asked for, tagged with the type ID so the reply knows which type it fills.
    ''' </summary>
    Private Sub u_StackingEventList_FillFactorPalette(ByVal sender As Object, ByVal getListRequest As PFSGetListRequest)
        If Me.InvokeRequired Then
            Me.Invoke(New PFSGetListRequestCallback(AddressOf u_StackingEventList_FillFactorPalette), sender, getListRequest)
        Else
            If getListRequest.GetList IsNot Nothing AndAlso getListRequest.GetList.Name = "StackEventChildren" Then
                Dim eventFactorTypeList As New List(Of StackingEventFactorType)
                Dim eventFactorTypeData As PFSCachedGetList
                Dim eventFactorType As StackingEventFactorType
                For Each id As String In getListRequest.GetList.GetColumn("ID")
                    If id <> "" Then
                        eventFactorTypeData = getListRequest.GetList.GetRows_Filtered("ID", id)
                        eventFactorType = StackingEventFactorType.Ingest_FromCachedGetList(eventFactorTypeData, StackingEventFactorTypeRole.B)
                        eventFactorTypeList.Add(eventFactorType)
                    End If
                Next
                u_StackingEventList.Expose_FactorPaletteTypes(eventFactorTypeList)
                For Each eventFactorFieldsQuery As StackingEventFactorType In eventFactorTypeList
                    Me.GetListRequest(New PFSGetListRequest("StackEventChildFields " & eventFactorFieldsQuery.ID, AddressOf u_StackingEventList_FillFactorPaletteTypes, eventFactorFieldsQuery.ID.ToString))
                Next
            End If
        End If
    End Sub

    Private Sub u_StackingEventList_FillFactorPaletteTypes(ByVal sender As Object, ByVal getListRequest As PFSGetListRequest)
        If Me.InvokeRequired Then
            Me.Invoke(New PFSGetListRequestCallback(AddressOf u_StackingEventList_FillFactorPaletteTypes), sender, getListRequest)
        Else
            If getListRequest.GetList IsNot Nothing AndAlso getListRequest.GetList.Name.StartsWith("StackEventChildFields") Then
                Dim eventFactorTraitsList As New List(Of StackingEventFactorTrait)
                Dim eventFactorTraitData As PFSCachedGetList
                Dim eventFactorTrait As StackingEventFactorTrait
                ' The tag set in u_StackingEventList_FillFactorPalette gives the type ID; traits
                ' are shown under its name from the type map, or "UnknownType" if the map lacks
                ' it.
                Dim TypeID As Integer = Integer.Parse(getListRequest.StringTag)
                For Each id As String In getListRequest.GetList.GetColumn("ID")
                    If id <> "" Then
                        eventFactorTraitData = getListRequest.GetList.GetRows_Filtered("ID", id)
                        eventFactorTrait = StackingEventFactorTrait.Ingest_FromCachedGetList(eventFactorTraitData, TypeID)
                        eventFactorTraitsList.Add(eventFactorTrait)
                    End If
                Next
                u_StackingEventList.Expose_FactorPaletteTraits(GetTypeName(TypeID), eventFactorTraitsList)
            End If
        End If
    End Sub

    Private Sub u_StackingEventList_TraitEditing_FinishLoading(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs once after the first exclusion mask pass. Each editor gets the stored value; if the
        ' editor then reports a different value, that value is written back through the revalue
        ' path and may mark the event as changed. Handlers are attached only after each editor
        ' holds its value.
        For Each traitEditor As IStackingEventFactorTraitEditor In m_StackingEventFactor_TraitEditors.Values
            Dim traitName As String = traitEditor.TraitName
            Dim traitEventValue As String = m_StackingEventFactor.GetTrait(traitName)
            With traitEditor
                .Expose_TraitValue(traitEventValue)
                Dim traitGUIValue As String = traitEditor.GetTraitValue
                If traitGUIValue <> traitEventValue Then
                    _RevalueStackingEventFactorTrait(traitEditor, New String() {traitName, traitGUIValue})
                End If
                AddHandler ._RevalueTrait, AddressOf _RevalueStackingEventFactorTrait
                AddHandler ._ExposeFullSelection, AddressOf StackingEventFactorTraitEditor__ExposeFullSelection
            End With
        Next
    End Sub

    ''' <summary>
    ''' Takes {trait name, value}. "{PreviousValue}" keeps the stored value but still refreshes that
    ''' editor and its dependants, "{None}" stores an empty string, and the change flag is set only
    ''' when the stored value really differs.
    ''' </summary>
    Private Sub _RevalueStackingEventFactorTrait(ByVal sender As Object, ByVal stackingEventValue As String())
        Dim HasChanged As Boolean = False
        If stackingEventValue.Count >= 2 AndAlso stackingEventValue(0) <> "" Then
            If stackingEventValue(1) <> "{PreviousValue}" Then
                Dim newTraitValue As String = If(stackingEventValue(1) = "{None}", "", stackingEventValue(1))
                Dim OldTraitEventValue As String = m_StackingEventFactor.GetTrait(stackingEventValue(0))
                HasChanged = OldTraitEventValue <> newTraitValue
                m_StackingEventFactor.SetTrait(stackingEventValue(0), newTraitValue)
                If HasChanged Then m_StackingEvent_ChangesMade = True
            End If
            If m_StackingEventFactor_TraitEditors.ContainsKey(stackingEventValue(0)) AndAlso m_StackingEventFactor.GetTraits("*").Contains(stackingEventValue(0)) Then
                m_StackingEventFactor_TraitEditors(stackingEventValue(0)).Expose_TraitValue(m_StackingEventFactor.GetTrait(stackingEventValue(0)))
                ' A partial rebuild, rooted at this trait's ID, refreshes the lists of traits that
                ' rely on it. Example: trait ID 12 changes, so traits whose Rely holds "12" get
                ' new lists.
                Dim TraitID As Integer = GetTraitID(stackingEventValue(0))
                If TraitID <> -1 Then
                    _TraitEditors_UpdateDynamicValues_BuildRequests(False, TraitID)
                End If
            End If
        End If

    End Sub

    Private Sub _EditStackingEventFactor(ByVal sender As Object, ByVal getListRequest As PFSGetListRequest)
        If Me.InvokeRequired Then
            Me.Invoke(New PFSGetListRequestCallback(AddressOf _EditStackingEventFactor), sender, getListRequest)
        Else
            If getListRequest.GetList IsNot Nothing Then
                ' A reply for a type other than the current factor's is dropped, since the user
                ' may have moved to another factor.
                If getListRequest.GetList.Name = "StackEventChildFields " & GetTypeID(m_StackingEventFactor.Type).ToString Then
                    Dim FactorRole As StackingEventFactorTypeRole = If(m_StackingEventFactor.Role = StackingEventFactorBaseRole.Qualifier, StackingEventFactorTypeRole.Q, StackingEventFactorTypeRole.A)
                    Dim x As PFSCachedGetList = getListRequest.GetList.GetRows_Filtered("Type", GetRoleFilter)
                    If x.RowCount >= 1 Then
                        m_StackingEventFactor_TraitEditors = New Dictionary(Of String, IStackingEventFactorTraitEditor)
                        ' The type is read from the whole list, then its traits are cleared and
                        ' rebuilt from the role-filtered rows only, with a Negation trait (ID -1)
                        ' first for qualifiers.
                        m_StackingEventFactor_Type = StackingEventFactorType.Ingest_FromCachedGetList(getListRequest.GetList, FactorRole)

                        m_StackingEventFactor_Type.Traits.Clear()

                        If m_StackingEventFactor.Role = StackingEventFactorBaseRole.Qualifier Then
                            Dim negationTrait As New StackingEventFactorTrait(-1, -1)
                            With negationTrait
                                .Name = "Negation"
                                .Caption = "Negate"
                                .Description = "Trigger if false rather than true."
                                .Value = {"boolean"}
                                .Func = False
                            End With
                            m_StackingEventFactor_Type.Traits.Add(negationTrait)
                        End If

                        Dim factorTrait As StackingEventFactorTrait
                        Dim factorTraitName As String
                        For Each factorTraitName In x.GetColumn("id")
                            factorTrait = StackingEventFactorTrait.Ingest_FromCachedGetList(x.GetRows_Filtered("id", factorTraitName), GetTypeID(m_StackingEventFactor.Type))
                            m_StackingEventFactor_Type.Traits.Add(factorTrait)
                        Next
                        ' One caption width for all editors so the captions line up.
                        Dim CaptionMaxWidth As Integer = GetMaxEditorCaptionWidth(m_StackingEventFactor_Type.Traits)
                        For Each trait As StackingEventFactorTrait In m_StackingEventFactor_Type.Traits
                            Dim editor As IStackingEventFactorTraitEditor = StackingEventFactorTrait_CreateEditor.CreateEditor(trait)
                            editor.ResizeCaption(CaptionMaxWidth)
                            ' Editors are keyed by trait name, so two traits with the same name
                            ' would make Add throw.
                            m_StackingEventFactor_TraitEditors.Add(trait.Name, editor)
                            u_StackingEventList.Expose_FactorTraitEditor(editor)
                        Next
                        ' A full rebuild fills every editor's value list; its chain ends in
                        ' UpdateExclusionMask, which finishes loading.
                        _TraitEditors_UpdateDynamicValues_BuildRequests(True)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub _TraitEditors_UpdateDynamicValues_BuildRequests(ByVal fullUpdate As Boolean, Optional ByVal rootTraitId As Integer = -1)
        ' Resets all chain state, so any chain still running is replaced by this one.
        Dim rootTraitIdStr As String = rootTraitId.ToString
        m_UpdateDynamicValues_ListDataSpool = New List(Of KeyValuePair(Of String, String))
        m_UpdateDynamicValues_ListRequestGroup_CurrentRequest = ""
        m_UpdateDynamicValues_ListRequestGroup_RerequestCount = 0
        m_UpdateDynamicValues_ListRequestGroups = New Dictionary(Of String, Queue(Of String))
        For Each trait As StackingEventFactorTrait In m_StackingEventFactor_Type.Traits
            If m_StackingEventFactor_TraitEditors.ContainsKey(trait.Name) Then
                Dim validTraitFound As Boolean = False
                Dim needsUpdate As Boolean = False
                Dim hasChangeTraits As Boolean
                ' A full update includes every trait; a partial one leaves out the root trait and
                ' includes only traits whose Rely holds the root ID.
                If fullUpdate Then
                    needsUpdate = True
                ElseIf trait.ID = rootTraitId Then
                    needsUpdate = False
                Else
                    For Each rely As String In trait.Rely
                        needsUpdate = needsUpdate OrElse rely = rootTraitIdStr
                    Next
                End If
                For Each tr As StackingEventFactorTrait In m_StackingEventFactor_Type.Traits
                    Dim tName As String = m_StackingEventFactor.GetTrait(tr.Name)
                    Dim doesRely As Boolean = False
                    hasChangeTraits = False
                    For Each traitId As String In tr.Excl
                        validTraitFound = validTraitFound OrElse trait.ID.ToString = traitId
                    Next
                    For Each traitId As String In trait.Rely
                        doesRely = doesRely OrElse traitId = tr.ID.ToString
                    Next
                    For Each value As String In tr.Value
                        hasChangeTraits = hasChangeTraits OrElse value.ToLower = "no change"
                    Next
                    ' A trait is left out while any trait it relies on has no value, or holds "no
                    ' change" when that trait's own value list offers "no change".
                    If doesRely Then
                        If hasChangeTraits Then
                            needsUpdate = needsUpdate AndAlso tName <> "" AndAlso tName.ToLower <> "no change"
                        Else
                            needsUpdate = needsUpdate AndAlso tName <> ""
                        End If
                    End If
                Next
                If needsUpdate Then
                    Dim traitValueQueue As Queue(Of String) = New Queue(Of String)
                    ' Every list starts with an empty choice, stored as "{None}" and shown as
                    ' "(empty)".
                    traitValueQueue.Enqueue("{None}((empty))")
                    For Each traitValue As String In trait.Value
                        If traitValue.Contains("<") AndAlso traitValue.Contains(">") Then
                            Dim Addendum As String = ExtractRelyTraitValue(trait)
                            If traitValue.Contains(":") Then
                                ' The rely value goes into the list name. Example: "<Ports:ID>"
                                ' with addendum " North" becomes "<Ports North:ID>", which later
                                ' splits into list "Ports North" and column "ID". Literal "no
                                ' change" entries are not offered.
                                traitValueQueue.Enqueue(traitValue.Insert(traitValue.IndexOf(":"c), Addendum))
                            Else
                                traitValueQueue.Enqueue(traitValue.Insert(traitValue.IndexOf(">"c), Addendum))
                            End If
                        Else
                            If traitValue.ToLower <> "no change" Then traitValueQueue.Enqueue(traitValue)
                        End If
                    Next
                    m_UpdateDynamicValues_ListRequestGroups.Add(trait.Name, traitValueQueue)
                End If
            End If
        Next
        _TraitEditors_UpdateDynamicValues_ExecuteRequests(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Handles one queue item per step and continues from the reply callback, so only one list
    ''' request is open at a time; the single spool and value column depend on that. When no groups
    ''' remain, the exclusion mask pass runs.
    ''' </summary>
    Private Sub _TraitEditors_UpdateDynamicValues_ExecuteRequests(ByVal sender As Object, ByVal e As EventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf _TraitEditors_UpdateDynamicValues_ExecuteRequests))
        Else
            m_UpdateDynamicValues_ListRequestGroup_RerequestCount = 0
            If m_UpdateDynamicValues_ListRequestGroups.Count > 0 Then
                Dim nextRequestGroup As KeyValuePair(Of String, Queue(Of String)) = m_UpdateDynamicValues_ListRequestGroups.First
                If nextRequestGroup.Value.Count <= 0 Then
                    ' An empty queue means its trait's values are complete: the spool goes to that
                    ' editor, the spool and group are cleared, and the next group starts.
                    If m_StackingEventFactor_TraitEditors.ContainsKey(nextRequestGroup.Key) Then
                        m_StackingEventFactor_TraitEditors(nextRequestGroup.Key).Expose_TraitValues(m_UpdateDynamicValues_ListDataSpool)
                    End If
                    m_UpdateDynamicValues_ListDataSpool.Clear()
                    m_UpdateDynamicValues_ListRequestGroups.Remove(nextRequestGroup.Key)
                    _TraitEditors_UpdateDynamicValues_ExecuteRequests(Me, EventArgs.Empty)
                Else
                    m_UpdateDynamicValues_ListRequestGroup_CurrentRequest = nextRequestGroup.Value.Dequeue
                    If m_UpdateDynamicValues_ListRequestGroup_CurrentRequest.Contains("<") AndAlso m_UpdateDynamicValues_ListRequestGroup_CurrentRequest.Contains(">") Then
                        m_UpdateDynamicValues_ListRequestGroup_CurrentRequest_ValueColumn = ExtractGetListColumn(m_UpdateDynamicValues_ListRequestGroup_CurrentRequest)
                        m_UpdateDynamicValues_ListRequestGroup_CurrentRequest = ExtractGetListName(m_UpdateDynamicValues_ListRequestGroup_CurrentRequest)
                        ' The tag combines the type's XML element name and the factor's full role
                        ' name, so FillRequest can drop replies that belong to another factor.
                        GetListRequest(New PFSGetListRequest(m_UpdateDynamicValues_ListRequestGroup_CurrentRequest, AddressOf _TraitEditors_UpdateDynamicValues_FillRequest, m_StackingEventFactor_Type.XmlElementName & m_StackingEventFactor.FullRole.ToString("g")))
                    Else
                        ' Literal values need no server trip and go into the spool as parsed
                        ' key/display pairs.
                        m_UpdateDynamicValues_ListDataSpool.Add(ParseCompoundValue(m_UpdateDynamicValues_ListRequestGroup_CurrentRequest))
                        _TraitEditors_UpdateDynamicValues_ExecuteRequests(Me, EventArgs.Empty)
                    End If
                End If
            Else
                _TraitEditors_UpdateExclusionMask()
            End If
        End If
    End Sub

    Private Sub _TraitEditors_UpdateDynamicValues_FillRequest(ByVal sender As Object, ByVal getListRequest As PFSGetListRequest)
        If Me.InvokeRequired Then
            Me.Invoke(New PFSGetListRequestCallback(AddressOf _TraitEditors_UpdateDynamicValues_FillRequest), sender, getListRequest)
        Else
            ' Each row adds a pair (value, display text). Display text joins ID, IP, Name and
            ' ChannelNumber where present; example: ID 3 and Name "Main" give "3. Main". A missing
            ' value column gives "{UnknownValue}".
            If getListRequest.StringTag = m_StackingEventFactor_Type.XmlElementName & m_StackingEventFactor.FullRole.ToString("g") Then
                Dim headers As List(Of String) = getListRequest.GetList.GetHeaders
                For Each row As System.Data.DataRow In getListRequest.GetList.GetDataRows
                    Dim dispText As String = ""
                    If headers.Contains("ID") Then dispText &= String.Format("{0}. ", row("ID"))
                    If headers.Contains("IP") Then dispText &= String.Format("{0}: ", row("IP"))
                    If headers.Contains("Name") Then dispText &= String.Format("{0}", row("Name"))
                    If headers.Contains("ChannelNumber") Then dispText &= String.Format("{0}", row("ChannelNumber"))
                    Dim value As String
                    If headers.Contains(m_UpdateDynamicValues_ListRequestGroup_CurrentRequest_ValueColumn) Then
                        value = row(m_UpdateDynamicValues_ListRequestGroup_CurrentRequest_ValueColumn).ToString
                    Else
                        value = "{UnknownValue}"
                    End If
                    m_UpdateDynamicValues_ListDataSpool.Add(New KeyValuePair(Of String, String)(value, dispText))
                Next
                _TraitEditors_UpdateDynamicValues_ExecuteRequests(Me, EventArgs.Empty)
            End If
        End If
    End Sub

    Private Sub _TraitEditors_UpdateExclusionMask(Optional ByRef afterDone As EventHandler = Nothing)
        ' An editor is enabled only when each trait it relies on has a value other than "no
        ' change" (where that trait offers it) and each trait it excludes is empty or "no change".
        ' Example: an editor that excludes trait 4 is disabled while trait 4 holds "5".
        For Each trait As StackingEventFactorTrait In m_StackingEventFactor_Type.Traits
            If m_StackingEventFactor_TraitEditors.ContainsKey(trait.Name) Then
                Dim isEnabled As Boolean = True
                For Each tr As StackingEventFactorTrait In m_StackingEventFactor_Type.Traits
                    Dim tName As String = m_StackingEventFactor.GetTrait(tr.Name)
                    Dim doesRely As Boolean = False
                    Dim doesExclude As Boolean = False
                    Dim hasChangeTraits As Boolean = False
                    For Each traitId As String In trait.Rely
                        doesRely = doesRely OrElse traitId = tr.ID.ToString
                    Next
                    For Each traitId As String In trait.Excl
                        doesExclude = doesExclude OrElse traitId = tr.ID.ToString
                    Next
                    For Each value As String In tr.Value
                        hasChangeTraits = hasChangeTraits OrElse value.ToLower = "no change"
                    Next
                    If doesRely Then
                        If hasChangeTraits Then
                            isEnabled = isEnabled AndAlso (tName <> "" AndAlso tName.ToLower <> "no change")
                        Else
                            isEnabled = isEnabled AndAlso tName <> ""
                        End If
                    End If
                    If doesExclude Then
                        If hasChangeTraits Then
                            isEnabled = isEnabled AndAlso (tName = "" OrElse tName.ToLower = "no change")
                        Else
                            isEnabled = isEnabled AndAlso tName = ""
                        End If
                    End If
                Next
                m_StackingEventFactor_TraitEditors(trait.Name).Enabled = isEnabled
            End If
        Next
        ' Only the first pass after a factor edit finishes loading: it clears the flag the wait
        ' thread reads, hides the overlay and pushes the stored values into the editors.
        If m_StackingEventFactor_LoadingEditor Then
            m_StackingEventFactor_LoadingEditor = False
            m_ShowWaiting_Hide.Set()
            u_StackingEventList_TraitEditing_FinishLoading(Me, EventArgs.Empty)
        End If
    End Sub

    Public Sub StackingEventFactorTraitEditor__ExposeFullSelection(ByVal sender As Object, ByVal traitName As String)
        Dim traitEditor As IStackingEventFactorTraitEditor = TryCast(sender, IStackingEventFactorTraitEditor)
        If traitEditor IsNot Nothing Then
            m_FullSelectionTraitEditor = traitEditor
            Dim targetTrait As New StackingEventFactorTrait(-1, -1)
            Dim targetTraitType As StackingEventFactorTypeRole = If(m_StackingEventFactor.Role = StackingEventFactorBaseRole.Qualifier, StackingEventFactorTypeRole.Q, StackingEventFactorTypeRole.A)
            Dim t As Integer
            ' Looks for a trait with the given name and role B or the factor's role; after a match
            ' the loop ends on its own condition.
            While t < m_StackingEventFactor_Type.Traits.Count AndAlso targetTrait.Name <> traitName
                Dim x As StackingEventFactorTrait = m_StackingEventFactor_Type.Traits(t)
                If x.Name = traitName AndAlso (x.Role = StackingEventFactorTypeRole.B OrElse x.Role = targetTraitType) Then
                    targetTrait = x
                    Continue While
                End If
                t += 1
            End While
            If targetTrait.Name = traitName Then
                m_FullSelectionRequests.Clear()
                ' Only "<List:Column>" values need fetching; a trait with none of them opens no
                ' dialog.
                For Each value As String In targetTrait.Value
                    If value.Contains("<") AndAlso value.Contains(">") Then
                        m_FullSelectionRequests.Add(value)
                    End If
                Next
                If m_FullSelectionRequests.Count > 0 Then
                    m_FullSelectionData.Clear()
                    m_FullSelectionTrait = targetTrait
                    ' Lists are fetched one at a time, first by list name plus rely value.
                    ' Example: "<Ports:ID>" with rely value " North" asks for "Ports North".
                    Dim query As String = ExtractGetListName(m_FullSelectionRequests(0))
                    query &= ExtractRelyTraitValue(m_FullSelectionTrait)
                    Me.GetListRequest(New PFSGetListRequest(query, AddressOf StackingEventFactorTraitEditor_ExposeFullSelection, ""))
                End If
            End If
        End If
    End Sub

    Private Sub StackingEventFactorTraitEditor_ExposeFullSelection(ByVal sender As Object, ByVal getListRequest As PFSGetListRequest)
        If Me.InvokeRequired Then
            Me.Invoke(New PFSGetListRequestCallback(AddressOf StackingEventFactorTraitEditor_ExposeFullSelection), sender, getListRequest)
        Else
            Dim nextRequest As String = ""
            ' The reply's name is cut at its first space to drop the rely value, so "Ports North"
            ' becomes "Ports", and the first pending reference containing that text is marked
            ' answered.
            Dim length As Integer = getListRequest.GetListName.IndexOf(" "c)
            If length <= 0 Then length = getListRequest.GetListName.Length
            Dim rawListName As String = getListRequest.GetListName.Substring(0, length)
            For Each RequestKey As String In m_FullSelectionRequests
                If RequestKey.Contains(rawListName) Then
                    nextRequest = RequestKey
                    Exit For
                End If
            Next
            If nextRequest <> "" Then
                m_FullSelectionRequests.Remove(nextRequest)
                ' Data is stored under the full reference, keeping only the first list for each.
                If Not m_FullSelectionData.Keys.Contains(nextRequest) Then
                    m_FullSelectionData.Add(nextRequest, getListRequest.GetList)
                End If
            End If
            If m_FullSelectionRequests.Count > 0 Then
                Dim query As String = ExtractGetListName(m_FullSelectionRequests(0))
                query &= ExtractRelyTraitValue(m_FullSelectionTrait)
                Me.GetListRequest(New PFSGetListRequest(query, AddressOf StackingEventFactorTraitEditor_ExposeFullSelection, ""))
            Else
                ' With every list fetched, the grid opens on the collected sources with the
                ' editor's current value selected; OK writes the choice through the revalue path.
                Using FullSelectionDialog As New DTraitFullSelectionGrid With {.Sources = m_FullSelectionData, .SelectedValue = m_FullSelectionTraitEditor.GetTraitValue}
                    Dim dRes As DialogResult = FullSelectionDialog.ShowDialog()
                    If dRes = DialogResult.OK Then
                        _RevalueStackingEventFactorTrait(sender, {m_FullSelectionTraitEditor.TraitName, FullSelectionDialog.SelectedValue})
                    End If
                End Using
            End If
        End If
    End Sub

End Class
