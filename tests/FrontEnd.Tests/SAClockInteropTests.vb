Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32

' SAClockInterop (004): the clock control as an ActiveX host uses it.
Public Class SAClockInteropTests
    Implements IDisposable

    ''' <summary>
    ''' The 400 by 400 client area lets the clock take its full 400-pixel size in the drawing test.
    ''' </summary>
    Private ReadOnly m_Host As New Form With {.ClientSize = New Size(400, 400)}

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Host.Close()
    End Sub

    ''' <summary>
    ''' Each call adds a new clock to the same form and shows it, pumping 100 ms so the clock is
    ''' created and laid out before it is used.
    ''' </summary>
    Private Function Hosted() As SAClockInterop.SAClockInterop
        Dim clock As New SAClockInterop.SAClockInterop
        m_Host.Controls.Add(clock)
        m_Host.Show()
        Pump(100)
        Return clock
    End Function

    ''' <summary>
    ''' Reads the non-public strLastTime field by reflection. The digital test compares it with the
    ''' expected time text.
    ''' </summary>
    Private Shared Function Shown(clock As SAClockInterop.SAClockInterop) As String
        Return CStr(GetType(SAClockInterop.SAClockInterop).GetField("strLastTime", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(clock))
    End Function

    <Fact>
    Public Sub SettingsSavedWithToXMLRestoreAnotherControl()
        Dim saved As SAClockInterop.SAClockInterop = Hosted()
        ' Colours arrive in VB hex form (&HFF, escaped as &amp;HFF). No ClockHeight is given, yet
        ' ToXML writes ClockHeight equal to ClockWidth, 1500.
        saved.IngestXML("<Control><Name>Studio A</Name><Width>3000</Width><Height>3000</Height><Military>True</Military>" &
                        "<FaceNumbers>True</FaceNumbers><FontName>DejaVu Serif</FontName><FontSize>14</FontSize><FontBold>True</FontBold>" &
                        "<AutoSizeClock>False</AutoSizeClock><ClockWidth>1500</ClockWidth><ClockTop>300</ClockTop><ClockLeft>300</ClockLeft>" &
                        "<LongHashColor>&amp;HFF</LongHashColor><BackColor>&amp;H8000000F</BackColor><Offset>-05:30:00</Offset><ElementHands>False</ElementHands></Control>")
        Dim xml As String = saved.ToXML()
        Assert.Contains("<Name>Studio A</Name>", xml)
        Assert.Contains("<Offset>-05:30:00</Offset>", xml)
        ' ToXML writes these elements in a fixed order, which this single substring relies on.
        Assert.Contains("<ClockWidth>1500</ClockWidth><ClockHeight>1500</ClockHeight><ClockTop>300</ClockTop><ClockLeft>300</ClockLeft>", xml)
        Assert.Contains("<LongHashColor>&amp;HFF</LongHashColor>", xml)
        Dim restored As SAClockInterop.SAClockInterop = Hosted()
        restored.IngestXML(xml)
        ' Feeding one control's ToXML to another must reproduce the same XML exactly, so every
        ' property that is written must also be read back.
        Assert.Equal(xml, restored.ToXML())
    End Sub

    <Fact>
    Public Sub SizeAndColourSetOnARunningClockShowAtOnce()
        Dim clock As SAClockInterop.SAClockInterop = Hosted()
        ' The clock runs for 1.2 s at 400 by 400 before auto sizing is turned off and ClockWidth
        ' drops to 3000. That value gives the 200-pixel face named below, 15 units per pixel.
        clock.Size = New Size(400, 400)
        Pump(1200)
        clock.AutoSizeClock = False
        clock.ClockWidth = 3000
        ' &HFF must show as Color.Red in the screenshot.
        clock.BackgroundColor = &HFF
        Pump(300)
        Using shot As New Bitmap(400, 400)
            Using g As Graphics = Graphics.FromImage(shot)
                ' CopyFromScreen captures what is actually painted at the control's top-left, so
                ' leftover marks from the old size would show.
                g.CopyFromScreen(clock.PointToScreen(Point.Empty), Point.Empty, shot.Size)
            End Using
            ' Outside the 200-pixel face only the new background shows: no tick or hand of the old size.
            For x As Integer = 210 To 395 Step 5
                For y As Integer = 5 To 395
                    Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(x, y).ToArgb())
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DigitalClockShowsTheTimeWithItsOffsetIn24And12Hours()
        Dim clock As SAClockInterop.SAClockInterop = Hosted()
        ' With a -23-hour offset and Military on, the text is now minus 23 hours as HH:mm:ss. Two
        ' adjacent seconds are accepted because the clock may have drawn just before the second
        ' rolled over.
        clock.OffSet = "-23:00:00"
        clock.Military = True
        clock.Digital = True
        Pump(1200)
        Dim expected As Date = Date.Now.AddHours(-23)
        Assert.Contains(Shown(clock), {expected.AddSeconds(-1).ToString("HH:mm:ss"), expected.ToString("HH:mm:ss")})
        ' With Military off, the same time appears as h:mm:ss tt, without a leading zero on the
        ' hour.
        clock.Military = False
        Pump(1200)
        expected = Date.Now.AddHours(-23)
        Assert.Contains(Shown(clock), {Format(expected.AddSeconds(-1), "h:mm:ss tt"), Format(expected, "h:mm:ss tt")})
    End Sub

    <Fact>
    Public Sub ClicksReachTheHostAsParameterlessEvents()
        Dim clock As SAClockInterop.SAClockInterop = Hosted()
        Dim seen As New List(Of String)
        ' These handlers take no arguments, matching the clock's parameterless events.
        AddHandler clock.Click, Sub() seen.Add("Click")
        AddHandler clock.DblClick, Sub() seen.Add("DblClick")
        AddHandler clock.MouseDown, Sub() seen.Add("MouseDown")
        AddHandler clock.MouseUp, Sub() seen.Add("MouseUp")
        Dim panel As Control = Find(Of Panel)(clock, "pnlBackground")
        ClickOn(panel)
        ClickOn(panel, 2)
        ' A single click yields MouseDown, Click, MouseUp. The double click gives one full click
        ' followed by MouseDown, DblClick, MouseUp, with no second Click.
        Assert.Equal({"MouseDown", "Click", "MouseUp", "MouseDown", "Click", "MouseUp", "MouseDown", "DblClick", "MouseUp"}, seen.ToArray())
    End Sub

    <Fact>
    Public Sub RegistrationFunctionsAddAndRemoveTheActiveXKeys()
        Dim t As Type = GetType(SAClockInterop.SAClockInterop)
        ' Single fails the test unless exactly one non-public shared method carries
        ' ComRegisterFunctionAttribute, and likewise ComUnregisterFunctionAttribute.
        Dim register As MethodInfo = t.GetMethods(BindingFlags.NonPublic Or BindingFlags.Static).Single(Function(m) m.IsDefined(GetType(Runtime.InteropServices.ComRegisterFunctionAttribute), False))
        Dim unregister As MethodInfo = t.GetMethods(BindingFlags.NonPublic Or BindingFlags.Static).Single(Function(m) m.IsDefined(GetType(Runtime.InteropServices.ComUnregisterFunctionAttribute), False))
        Dim clsid As String = "CLSID\{E4EF8C0F-D38E-4226-B206-F3CAA068D61F}"
        ' Both methods are invoked with the type, as registration passes it. The class key must
        ' then hold exactly control, miscstatus, typelib and version, compared in lower case and
        ' sorted.
        register.Invoke(Nothing, {t})
        Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(clsid)
            Assert.Equal({"control", "miscstatus", "typelib", "version"}, key.GetSubKeyNames().Select(Function(n) n.ToLowerInvariant()).OrderBy(Function(n) n).ToArray())
        End Using
        ' Unregistering removes the whole class key, not only its subkeys.
        unregister.Invoke(Nothing, {t})
        Assert.Null(Registry.ClassesRoot.OpenSubKey(clsid))
    End Sub
End Class
