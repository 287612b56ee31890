Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32

' SAClockInterop (004): the clock control as an ActiveX host uses it.
Public Class SAClockInteropTests
    Implements IDisposable

    Private ReadOnly m_Host As New Form With {.ClientSize = New Size(400, 400)}

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Host.Close()
    End Sub

    Private Function Hosted() As SAClockInterop.SAClockInterop
        Dim clock As New SAClockInterop.SAClockInterop
        m_Host.Controls.Add(clock)
        m_Host.Show()
        Pump(100)
        Return clock
    End Function

    Private Shared Function Shown(clock As SAClockInterop.SAClockInterop) As String
        Return CStr(GetType(SAClockInterop.SAClockInterop).GetField("strLastTime", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(clock))
    End Function

    <Fact>
    Public Sub SettingsSavedWithToXMLRestoreAnotherControl()
        Dim saved As SAClockInterop.SAClockInterop = Hosted()
        saved.IngestXML("<Control><Name>Studio A</Name><Width>3000</Width><Height>3000</Height><Digital>True</Digital><Military>True</Military>" &
                        "<FaceNumbers>True</FaceNumbers><FontName>DejaVu Serif</FontName><FontSize>14</FontSize><FontBold>True</FontBold>" &
                        "<LongHashColor>&amp;HFF</LongHashColor><BackColor>&amp;H8000000F</BackColor><Offset>01:30:00</Offset><ElementHands>False</ElementHands></Control>")
        Dim xml As String = saved.ToXML()
        Assert.Contains("<Name>Studio A</Name>", xml)
        Assert.Contains("<Offset>01:30:00</Offset>", xml)
        Assert.Contains("<LongHashColor>&amp;HFF</LongHashColor>", xml)
        Dim restored As SAClockInterop.SAClockInterop = Hosted()
        restored.IngestXML(xml)
        Assert.Equal(xml, restored.ToXML())
    End Sub

    <Fact>
    Public Sub DigitalClockShowsTheTimeWithItsOffsetIn24And12Hours()
        Dim clock As SAClockInterop.SAClockInterop = Hosted()
        clock.OffSet = "-23:00:00"
        clock.Military = True
        clock.Digital = True
        Pump(1200)
        Dim expected As Date = Date.Now.AddHours(-23)
        Assert.Contains(Shown(clock), {expected.AddSeconds(-1).ToString("HH:mm:ss"), expected.ToString("HH:mm:ss")})
        clock.Military = False
        Pump(1200)
        expected = Date.Now.AddHours(-23)
        Assert.Contains(Shown(clock), {Format(expected.AddSeconds(-1), "h:mm:ss tt"), Format(expected, "h:mm:ss tt")})
    End Sub

    <Fact>
    Public Sub ColoursAreOleIntegersIncludingSystemColours()
        Dim clock As SAClockInterop.SAClockInterop = Hosted()
        clock.ForegroundColor = &H3399FF
        Assert.Equal(Color.FromArgb(&HFF, &H99, &H33).ToArgb(), clock.ForeColor.ToArgb())
        Assert.Equal(&H3399FF, clock.ForegroundColor)
        clock.BackgroundColor = &H8000000F
        Assert.Equal(SystemColors.Control, clock.BackColor)
        Assert.Equal(&H8000000F, clock.BackgroundColor)
        clock.BackColor = SystemColors.WindowText
        Assert.Equal(&H80000008, clock.BackgroundColor)
    End Sub

    <Fact>
    Public Sub ClicksReachTheHostAsParameterlessEvents()
        Dim clock As SAClockInterop.SAClockInterop = Hosted()
        Dim seen As New List(Of String)
        AddHandler clock.Click, Sub() seen.Add("Click")
        AddHandler clock.DblClick, Sub() seen.Add("DblClick")
        AddHandler clock.MouseDown, Sub() seen.Add("MouseDown")
        AddHandler clock.MouseUp, Sub() seen.Add("MouseUp")
        Dim panel As Control = Find(Of Panel)(clock, "pnlBackground")
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)
        For Each raise As String In {"OnMouseDown", "OnClick", "OnMouseUp", "OnDoubleClick"}
            Dim e As EventArgs = If(raise.StartsWith("OnMouse"), args, EventArgs.Empty)
            GetType(Control).GetMethod(raise, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(panel, {e})
        Next
        Assert.Equal({"MouseDown", "Click", "MouseUp", "DblClick"}, seen.ToArray())
        Assert.Equal(Control.MousePosition.X * 15, clock.MouseX, 15)
    End Sub

    <Fact>
    Public Sub RegistrationFunctionsAddAndRemoveTheActiveXKeys()
        Dim t As Type = GetType(SAClockInterop.SAClockInterop)
        Dim register As MethodInfo = t.GetMethods(BindingFlags.NonPublic Or BindingFlags.Static).Single(Function(m) m.IsDefined(GetType(Runtime.InteropServices.ComRegisterFunctionAttribute), False))
        Dim unregister As MethodInfo = t.GetMethods(BindingFlags.NonPublic Or BindingFlags.Static).Single(Function(m) m.IsDefined(GetType(Runtime.InteropServices.ComUnregisterFunctionAttribute), False))
        Dim clsid As String = "CLSID\{E4EF8C0F-D38E-4226-B206-F3CAA068D61F}"
        register.Invoke(Nothing, {t})
        Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(clsid)
            Assert.Equal({"control", "miscstatus", "typelib", "version"}, key.GetSubKeyNames().Select(Function(n) n.ToLowerInvariant()).OrderBy(Function(n) n).ToArray())
        End Using
        unregister.Invoke(Nothing, {t})
        Assert.Null(Registry.ClassesRoot.OpenSubKey(clsid))
    End Sub
End Class
