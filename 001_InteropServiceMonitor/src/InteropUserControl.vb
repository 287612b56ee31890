Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Security
Imports System.Timers
Imports System.ServiceProcess

<ComClass(InteropUserControl.ClassId, InteropUserControl.InterfaceId, InteropUserControl.EventsId)> _
Public Class InteropUserControl

#Region "ActiveX Control CLSID Registration and Common Control Methods And Properties"

    '*******************************************************************************************************************
    ' DO NOT EDIT THIS REGION - This region contains standard control registration functions and common control methods
    ' and properties. DO NOT EDIT THIS REGION
    '*******************************************************************************************************************

    ' These GUIDs provide the COM identity for this class and its COM interfaces.
    Public Const ClassId As String = "9d7d4ec8-66ad-442e-85d3-5ed6fcc58599"
    Public Const InterfaceId As String = "9fc2b7d1-bf68-4901-8c1e-cae5894ee9d4"
    Public Const EventsId As String = "0466bb4c-38cc-497c-91ba-af389a54210d"

    ' These routines perform the additional COM registration needed by ActiveX controls
    <ComRegisterFunction()> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t)
    End Sub

    <ComUnregisterFunction()> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub
#End Region

    ''' <summary>
    ''' Expose the standard VB Click event
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Event Click()

    ''' <summary>
    ''' Expose the standard VB DblClick event
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Event DblClick()

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click, lblServiceState.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Stop checking the service once the control is gone
        timCheckState.Enabled = False
        m_RestartTimer.Enabled = False
        m_RestartTimer.Dispose()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick, lblServiceState.DoubleClick
        RaiseEvent DblClick()
    End Sub

#Region "Common Control Properties"

    ''' <summary>
    ''' Gets or sets the visible
    ''' </summary>
    ''' <value>The visible.</value>
    ''' <remarks></remarks>
    Public Overloads Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the enabled.
    ''' </summary>
    ''' <value>The enabled.</value>
    ''' <remarks></remarks>
    Public Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the foreground color.
    ''' </summary>
    ''' <value>The foreground color.</value>
    ''' <remarks>Because the .NET Color property does not implicitly convert to an hex value when the Control Host
    ''' and this control are two different languages and prevent clean Unmanaged Host --> Unmanaged Control communication 
    ''' we offer an integer representation of the control so that properties can be easily checked
    ''' and at a minimum, set by the Host Application.  Should the Host Application need a specific hex value the 
    ''' time should be taken to convert this color to an Integer and set it in the code.  Unfortunately some 
    ''' manual effort is required if one is going to consume this control from a non .NET application.</remarks>
    Public Overloads Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the color of the back.
    ''' </summary>
    ''' <value>The color of the back.</value>
    ''' <remarks>Because the .NET Color property does not implicitly convert to an hex value when the Control Host
    ''' and this control are two different languages and prevent clean Unmanaged Host --> Unmanaged Control communication 
    ''' we offer an integer representation of the control so that properties can be easily checked
    ''' and at a minimum, set by the Host Application.  Should the Host Application need a specific hex value the 
    ''' time should be taken to convert this color to an Integer and set it in the code.  Unfortunately some 
    ''' manual effort is required if one is going to consume this control from a non .NET application.</remarks>
    Public Overloads Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Provides access to the sub control's BackgroundImage property
    ''' </summary>
    ''' <value></value>
    ''' <returns>Always Nothing</returns>
    ''' <remarks>Setting a background image is not supported on this control; a PictureBox should be used instead.
    ''' </remarks>
    Public Overloads Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            ' Nothing to be done as you need to know (by passing the other value) what you want to pass back in
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)

            ' As with passing in a Color you do't know if you need to pass in a picture 
            ' what color type your client is usign.  So it must be set by the calling client.
            If Not (value Is Nothing) Then
                MsgBox("Setting the background image of an Interop UserControl is not " & _
                        "supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Refreshes the control and all controls within it.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub Refresh()

        ' Force this control to refresh and all controls within it.
        MyBase.Refresh()

    End Sub

    ' Ensures that tabbing between the host's controls and this control works as expected.
    Private Sub UserControl_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus

        ActiveXControlHelpers.HandleFocus(Me)

    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        NewAppender()
        ' Add any initialization after the InitializeComponent() call.
        Me.OnCreateControl()


    End Sub

    ''' <summary>
    ''' Intercept all the window messages that come into the control.
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks>This method overrides the
    ''' MyBase.WndProc method.
    ''' 
    ''' In this method, we check for the focus,
    ''' parent notification and destroy messages
    ''' and respond accordingly.
    '''
    ''' Always feed the unprocessed data to the
    ''' base class with the MyBase class at the end,
    ''' otherwise you will loose unmanaged control behaviors.
    ''' </remarks>
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' For more information on Windows Messages see http://msdn2.microsoft.com/en-us/library/ms644927.aspx

        ' In .NET when a control is created or has SetVisible(false/hide) issued against it
        ' it no longer responds in a standard fashion. VB6 Focus management as well as standard Win32 Focus management 
        ' will break when dealing with this change .NET uses from standard Win32/VB6 controls.
        ' The controls no longer fire their gotfocus event because .NET implemented their own style of focus management.
        ' Because of this fact, this method is imperative for standard Focus behaviors of non-Managed hosts.
        If m.Msg = &H7 Then
            ' WM_SETFOCUS has been received here.  The control require several calls to make sure that .NET and VB
            ' does not try and "muscle me around" by moving focus back automatically
            OnEnter(New System.EventArgs)

        ElseIf m.Msg = &H210 Then ' WM_PARENTNOTIFY

            Select Case m.WParam.ToInt32

                Case &H201, &H204 ' WM_LBUTTONDOWN, WM_RBUTTONDOWN
                    If Not ContainsFocus Then
                        ' the control did not have focus before the click, explicitly activate validation and enter
                        OnEnter(New System.EventArgs())

                    End If

            End Select

        ElseIf m.Msg = &H2 Then
            ' WM_DESTROY has been received here.  The control should be released from memory

            If Not IsDisposed AndAlso Not Disposing Then
                Dispose()
                GC.Collect()
            End If

        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Handles the ControlAdded event of the UserControl control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="T:System.Windows.Forms.ControlEventArgs" /> instance containing the event data.</param>
    ''' <remarks>This event is used to hook the ValidationHandler to all contained controls.  This allows 
    ''' standard Interop style COM event firings without any changes to standard UI patterns that we as
    ''' developers get used to</remarks>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded

        ' Hook up the Validation and Validated events (replaces GotFocus and LostFocus in VB6)
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)

    End Sub

    ''' <summary>
    ''' This method is the call back handler for the full validation bubbling
    ''' This was found on MSDN here: http://msdn2.microsoft.com/en-US/library/system.windows.forms.container_events(VS.80).aspx
    ''' and adapted to this Interop UserControl
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="T:System.EventArgs" /> instance containing the event data.</param>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)

        ' When focus moves from one control to another within this container
        ' then the earlier control throws a LostFocus event (internally) to be caught here.  
        ' But if focus moved from one control to a different control within this same container
        ' then this event is thrown twice.  This test filters out the false throw while
        ' focus remains within this same container. A change in the ContainerControl.ActiveControl value
        ' indicates  focus has really moved external to this container

        If (ContainsFocus) Then
            Return
        End If

        ' Raise the Leave event to simulate the .NET 2.0 Behavior on older browsers
        OnLeave(e)

        ' Perform the entire validation bubbling now, if desired
        If (CausesValidation) Then
            ' Handle validation cancelled, in which case abort the entire
            ' focus-change process and restore the focus to the active control
            Dim ev As CancelEventArgs = New CancelEventArgs
            OnValidating(ev)

            If (ev.Cancel AndAlso Not ActiveControl Is Nothing) Then
                ActiveControl.Focus()
            Else ' Raise the Validated event
                OnValidated(e)
            End If
        End If
    End Sub
    ' Define the Timer WithEvents so its Elapsed event can be handled while a restart is pending
    Private WithEvents m_RestartTimer As Timers.Timer
    ' The time of the first restart check, used to give up on a service that will not stop
    Private m_RestartStartTime As DateTimeOffset

    Private m_RunningColor As Drawing.Color
    Private m_PendingColor As Drawing.Color
    Private m_StoppedColor As Drawing.Color

    ''' <summary>
    ''' Gets or sets the name of the service.
    ''' This will set and get the name of the Service that has been installed on the local system.
    ''' </summary>
    ''' <value>The name of the service.</value>
    ''' <remarks></remarks>
    Public Property ServiceName() As String
        Get
            Return SAService.ServiceName
        End Get
        Set(ByVal value As String)
            SAService.ServiceName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the color of the label if it is running.
    ''' </summary>
    ''' <value>The color of the running.</value>
    ''' <remarks></remarks>
    Public Property RunningColor() As Drawing.Color
        Get
            Return m_RunningColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_RunningColor = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the color of the pending.
    ''' </summary>
    ''' <value>The color of the pending.</value>
    ''' <remarks></remarks>
    Public Property PendingColor() As Drawing.Color
        Get
            Return m_PendingColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_PendingColor = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the color of the stopped.
    ''' </summary>
    ''' <value>The color of the stopped.</value>
    ''' <remarks></remarks>
    Public Property StoppedColor() As Drawing.Color
        Get
            Return m_StoppedColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_StoppedColor = value
        End Set
    End Property

    Public Sub NewAppender()
        ' Clear the time of the first restart check.
        m_RestartStartTime = New DateTimeOffset

        ' Instaniate the Timer and wait to Start it until it's needed.
        m_RestartTimer = New Timers.Timer

        ' Only check every 2 seconds whether the service has stopped.
        m_RestartTimer.Interval = 2000
        m_RestartTimer.SynchronizingObject = Me

        ServiceName = String.Empty
        m_RunningColor = Drawing.Color.GreenYellow
        m_PendingColor = Drawing.Color.Yellow
        m_StoppedColor = Drawing.Color.Red
    End Sub

    Private Sub timCheckState_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timCheckState.Tick

        ' When the Control Resized event fire in .NET it may want to go back to it's default sizing
        ' so check to see if force reposition has been set to true and if it's been forced to true we
        ' can sucessfully resest the size of the control to what we need it to be.
        ' This stops .NET from messing it up.
        If m_ForceReposition Then
            Relocate()
        End If

        ' Every 1000 milliseconds, show the current state of the service.
        Try
            ' Make sure that we have something installed to check.
            If Not String.IsNullOrEmpty(SAService.ServiceName) Then
                SAService.Refresh()
                Me.lblServiceState.Text = SAService.Status.ToString
                btnStart.Enabled = True
                If Not (SAService.Status = ServiceProcess.ServiceControllerStatus.Running) Then
                    If Not btnStart.Text = "Start" Then
                        btnStart.Text = "Start"
                    End If
                ElseIf Not btnStart.Text = "Stop" Then
                    btnStart.Text = "Stop"
                End If
                Select Case SAService.Status
                    Case ServiceProcess.ServiceControllerStatus.ContinuePending
                        Me.lblServiceState.BackColor = PendingColor
                    Case ServiceProcess.ServiceControllerStatus.Paused
                        Me.lblServiceState.BackColor = PendingColor
                    Case ServiceProcess.ServiceControllerStatus.Running
                        Me.lblServiceState.BackColor = RunningColor
                    Case ServiceProcess.ServiceControllerStatus.StartPending
                        Me.lblServiceState.BackColor = PendingColor
                    Case ServiceProcess.ServiceControllerStatus.Stopped
                        Me.lblServiceState.BackColor = StoppedColor
                    Case ServiceProcess.ServiceControllerStatus.StopPending
                        Me.lblServiceState.BackColor = StoppedColor
                    Case Else
                        Me.lblServiceState.BackColor = StoppedColor
                End Select
            Else
                btnStart.Enabled = False
                Me.lblServiceState.Text = "Unknown"
                Me.lblServiceState.BackColor = Me.BackColor
            End If

        Catch ex As Exception
            Me.lblServiceState.Text = "Unknown"
            Me.lblServiceState.BackColor = Me.BackColor

        End Try

    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' Start or stop the service appropraitely
        Try
            Select Case SAService.Status
                Case ServiceProcess.ServiceControllerStatus.ContinuePending
                    SAService.Start()
                Case ServiceProcess.ServiceControllerStatus.Paused
                    SAService.Continue()
                Case ServiceProcess.ServiceControllerStatus.PausePending
                    SAService.Continue()
                Case ServiceProcess.ServiceControllerStatus.Running
                    SAService.Stop()
                Case ServiceProcess.ServiceControllerStatus.StartPending
                    SAService.Stop()
                Case ServiceProcess.ServiceControllerStatus.Stopped
                    SAService.Start()
                Case ServiceProcess.ServiceControllerStatus.StopPending
                    SAService.Stop()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub InteropUserControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Upon loading the control start checking if the Service is running or not.
        timCheckState.Enabled = True
        Relocate()
        ' This will insure that the Unmanaged ActiveX UserControl can be reporperly sized without the UserControl's
        ' Resize event overwriting any repositioning code you have in your Resize event.
        m_ForceReposition = True
    End Sub

    ''' <summary>
    ''' Instance value set to determine if the when the UserControl resize event
    ''' get hit because of a resizing in the Unmanaged host environment.
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_ForceReposition As Boolean
    ''' <summary>
    ''' Handles the Resize event of the control.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="T:System.EventArgs"/> instance containing the event data.</param>
    Private Sub InteropUserControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Set to always resize to make the labels and buttons look right when .NET would prefer to throw
        ' in the standard .NET UserControl sizing which is not what we'd like
        m_ForceReposition = True
        ' Call the Sub to resize the control appropriately
        Relocate()
    End Sub

    ''' <summary>
    ''' Subroutine to move the label and button methodically
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Relocate()
        Me.lblServiceState.Height = Me.Height
        Me.lblServiceState.Width = Me.btnStart.Left - 2
        btnStart.Top = 0
        ' Make the button height the height of the control to make it fit better
        btnStart.Height = Me.Height

    End Sub

    ''' <summary>
    ''' The RestartTimer elapsed event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_RestartTimer_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_RestartTimer.Elapsed
        If Not m_RestartStartTime = Nothing Then
            ' When the Timer elapsed has an assigned date and time then we need to stop trying to Restart
            ' a service that will not restart.
            If DateDiff(DateInterval.Second, m_RestartStartTime.DateTime, DateTimeOffset.Now.DateTime) > 30 Then
                m_RestartTimer.Enabled = False
                m_RestartStartTime = Nothing
            End If
        Else
            m_RestartStartTime = DateTimeOffset.Now
        End If
        SAService.Refresh()
        If SAService.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
            m_RestartTimer.Enabled = False
            m_RestartStartTime = Nothing
            SAService.Start()
        End If

    End Sub

    ''' <summary>
    ''' Starts the service.
    ''' </summary>
    ''' <remarks>This will start the Service if it has been stopped and if the SAService variable
    ''' has a reference to a service that needs to be started.  </remarks>
    Public Sub StartService()
        Try
            SAService.Start()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stops the service.
    ''' </summary>
    ''' <remarks>This will stop the Service if it has been started and if the SAService variable
    ''' has a reference to a service that needs to be stopped.  Take care here</remarks>
    Public Sub StopService()
        Try
            SAService.Stop()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This will stop the Service and start the RestartTimer.
    ''' </summary>
    ''' <remarks>This will stop the Service if it has been started and if the SAService variable
    ''' has a reference to a service that needs to be stopped.  Take care here</remarks>
    Public Sub RestartService()
        'Enable the timer that checks the Service and if the service stops the Timer will restart the
        ' Service.
        Try
            m_RestartTimer.Enabled = True
            SAService.Stop()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Determines whether the service is running.
    ''' </summary>
    ''' <returns><c>true</c> if the service is not stopped; otherwise, <c>false</c>.</returns>
    ''' <remarks></remarks>
    Public Function IsRunning() As Boolean
        ' Return true or false depending if the Service Status is Stopped.
        If SAService.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
            Return False
        Else
            Return True
        End If

    End Function

End Class
