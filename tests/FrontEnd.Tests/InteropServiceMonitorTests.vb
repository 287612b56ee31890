Imports System.Drawing
Imports System.Windows.Forms
Imports InteropServiceMonitor

' InteropServiceMonitor (001): the service monitor control as an ActiveX host uses it, over the
' service manager stand-in (a state file per service).
Public Class InteropServiceMonitorTests
    Implements IDisposable

    ''' <summary>
    ''' The constructor points SERVICE_STATE_FOLDER at this unique folder, so the monitor's
    ''' ServiceController reads the state files written here.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "svc_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Host As New Form
    Private ReadOnly m_Monitor As New InteropUserControl

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ' The variable is set before any service is named, so every status read resolves into this
        ' folder. Dispose sets it back to Nothing, so later lookups fall back to the temp
        ' "services" folder.
        Environment.SetEnvironmentVariable("SERVICE_STATE_FOLDER", m_Folder)
        m_Host.Controls.Add(m_Monitor)
        ' The control is shown on a real form so that its once-a-second refresh runs while Pump
        ' processes messages.
        m_Host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Host.Close()
        Environment.SetEnvironmentVariable("SERVICE_STATE_FOLDER", Nothing)
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' Reads and writes the state file of service "Meter". ServiceController parses the trimmed
    ''' text case-insensitively as a ServiceControllerStatus name, and the file's existence is what
    ''' makes the service installed.
    ''' </summary>
    Private Property State As String
        Get
            Return File.ReadAllText(Path.Combine(m_Folder, "Meter"))
        End Get
        Set(value As String)
            File.WriteAllText(Path.Combine(m_Folder, "Meter"), value)
        End Set
    End Property

    ''' <summary>
    ''' Pumps 1.1 s so at least one refresh has run. It then returns the label text, the label's
    ''' back colour name, the button text and whether the button is enabled, e.g.
    ''' "Running/GreenYellow/Stop/True".
    ''' </summary>
    Private Function Shown() As String
        Pump(1100)
        Dim label As Label = Find(Of Label)(m_Monitor, "lblServiceState")
        Dim button As Button = Find(Of Button)(m_Monitor, "btnStart")
        Return label.Text & "/" & label.BackColor.Name & "/" & button.Text & "/" & button.Enabled
    End Function

    <Fact>
    Public Sub ShowsTheStateOfTheServiceEachSecond()
        ' With no ServiceName the lookup throws, and the control shows Unknown on the default
        ' Control colour with its button disabled.
        Assert.Equal("Unknown/Control/Start/False", Shown())
        State = "Running"
        m_Monitor.ServiceName = "Meter"
        Assert.Equal("Running/GreenYellow/Stop/True", Shown())
        State = "Stopped"
        Assert.Equal("Stopped/Red/Start/True", Shown())
        ' One PendingColor covers StartPending, ContinuePending and Paused alike, and the button
        ' offers Start for each of them.
        m_Monitor.PendingColor = Color.Orange
        For Each pending As String In {"StartPending", "ContinuePending", "Paused"}
            State = pending
            Assert.Equal(pending & "/Orange/Start/True", Shown())
        Next
    End Sub

    <Fact>
    Public Sub TheButtonStartsAndStopsTheService()
        State = "Stopped"
        m_Monitor.ServiceName = "Meter"
        Shown()
        ' The click goes through ServiceController.Start, so the state file itself now reads
        ' Running.
        Find(Of Button)(m_Monitor, "btnStart").PerformClick()
        Assert.Equal("Running", State)
        Assert.Equal("Running/GreenYellow/Stop/True", Shown())
        Find(Of Button)(m_Monitor, "btnStart").PerformClick()
        Assert.Equal("Stopped", State)
    End Sub

    <Fact>
    Public Sub CallersStartStopAndAskWhetherItRuns()
        State = "Stopped"
        m_Monitor.ServiceName = "Meter"
        Assert.False(m_Monitor.IsRunning())
        m_Monitor.StartService()
        Assert.Equal("Running", State)
        ' A second StartService on a running service must not throw, even though
        ' ServiceController.Start throws InvalidOperationException when the state is already
        ' Running.
        m_Monitor.StartService()
        m_Monitor.StopService()
        Assert.Equal("Stopped", State)
        m_Monitor.RunningColor = Color.Blue
        ' NewAppender resets the control: ServiceName goes back to "" and RunningColor back to
        ' GreenYellow.
        m_Monitor.NewAppender()
        Assert.Equal("", m_Monitor.ServiceName)
        Assert.Equal(Color.GreenYellow, m_Monitor.RunningColor)
    End Sub

    <Fact>
    Public Sub RestartStartsTheServiceAgainOnlyOnceItHasStoppedAndAgainAfterGivingUp()
        State = "Running"
        m_Monitor.ServiceName = "Meter"
        Shown()
        ' A restart does not start the service while its file says StopPending, even 2 s later.
        ' The start follows within about 3.2 s of the file reading Stopped.
        m_Monitor.RestartService()
        State = "StopPending"
        Assert.Equal("StopPending/Red/Start/True", Shown())
        Pump(2000)
        Assert.Equal("StopPending", State)
        State = "Stopped"
        Pump(3200)
        Assert.Equal("Running", State)
        ' A service that stays StopPending is given up after 30 s; a later restart works again.
        m_Monitor.RestartService()
        State = "StopPending"
        ' After 36 s of StopPending, past the 30 s limit, a later Stopped state is left alone, but
        ' a fresh RestartService works again.
        Pump(36000)
        State = "Stopped"
        Pump(3200)
        Assert.Equal("Stopped", State)
        State = "Running"
        m_Monitor.RestartService()
        State = "StopPending"
        Pump(3000)
        State = "Stopped"
        Pump(3200)
        Assert.Equal("Running", State)
        ' A restart of a service that has already stopped starts it.
        State = "Stopped"
        ' A restart of a service whose file already says Stopped goes straight to starting it.
        m_Monitor.RestartService()
        Pump(3200)
        Assert.Equal("Running", State)
    End Sub

    <Fact>
    Public Sub ClicksOnTheStateLabelReachTheHost()
        Dim clicks As New List(Of String)
        ' The label's clicks come out as the control's own parameterless events. One click gives
        ' Click; a double click gives Click then DblClick, hence the three entries.
        AddHandler m_Monitor.Click, Sub() clicks.Add("Click")
        AddHandler m_Monitor.DblClick, Sub() clicks.Add("DblClick")
        ClickOn(Find(Of Label)(m_Monitor, "lblServiceState"))
        ClickOn(Find(Of Label)(m_Monitor, "lblServiceState"), 2)
        Assert.Equal({"Click", "Click", "DblClick"}, clicks.ToArray())
    End Sub
End Class
