' Implements an analog or digital clock as a WinForms user control exposed to COM hosts, drawing
' everything through two off-screen GDI+ buffers. DrawClock sizes the clock and rebuilds the
' static face in the face buffer: background color or picture, border ring, tick marks and
' optional numbers. It then calls DrawTime, which copies the face into the clock buffer, adds
' hands or time text, and pushes the result onto pnlBackground. The timCheck timer drives later
' redraws, and each setter that changes appearance calls DrawClock again. Sizes and positions
' cross the COM boundary as twips and colors as OLE integers, and the configuration round-trips
' through a flat XML element.
Imports Microsoft.InteropFormTools
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D

<ComClass("e4ef8c0f-d38e-4226-b206-f3caa068d61f", "1718c861-e916-401d-80f6-54e417601e45", "b3fcf501-bda2-4f02-95df-d51621ed2c59")>
Partial Public Class SAClockInterop
    Inherits UserControl

#Region "ControlBase"
#Region "Com Interop"

    ''' <summary>
    ''' The three GUIDs repeat the ComClass attribute arguments in the same order (class, interface,
    ''' events) and must stay identical to them.
    ''' </summary>
    Public Const ClassId As String = "e4ef8c0f-d38e-4226-b206-f3caa068d61f"
    Public Const InterfaceId As String = "1718c861-e916-401d-80f6-54e417601e45"
    Public Const EventsId As String = "b3fcf501-bda2-4f02-95df-d51621ed2c59"

    ''' <summary>
    ''' Calling OnCreateControl here means SAClockInterop_Load, with its buffer allocation and first
    ''' DrawClock, runs inside the constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        'Raise the Load event for non .net hosts
        OnCreateControl()
    End Sub

    <ComRegisterFunction()> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Register(ByVal t As Type)
        ' Invoked when the assembly is registered for COM; the work is handed to the
        ' InteropFormTools registration helper together with the class type.
        ComRegistration.RegisterControl(t)
    End Sub

    <ComUnregisterFunction()> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Unregister(ByVal t As Type)
        ' Counterpart of Register, invoked when the assembly is unregistered, again delegating to
        ' the helper with the class type.
        ComRegistration.UnregisterControl(t)
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' These parameterless events shadow the base events so COM hosts get simple notifications
    ''' without .NET EventArgs; the handlers in this class forward the control's and the panel's
    ''' events into them.
    ''' </summary>
    Public Shadows Event Click()
    Public Shadows Event DblClick()
    Public Shadows Event MouseDown()
    Public Shadows Event MouseUp()

    ''' <summary>
    ''' Covers clicks on the control surface itself; clicks on pnlBackground, which covers the
    ''' control, arrive through pnlBackground_Click instead.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    ''' <summary>
    ''' Releases both off-screen buffers; either can still be Nothing if the control is disposed
    ''' before Load or DrawClock has allocated them.
    ''' </summary>
    Private Sub SAClockInterop_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'I don't know if this needs disposed when the control is disposed, but no harm no foul.
        If Not ManagedFaceBuffer Is Nothing Then ManagedFaceBuffer.Dispose()
        If Not ManagedClockBuffer Is Nothing Then ManagedClockBuffer.Dispose()
    End Sub

    ''' <summary>
    ''' One handler serves both the control and the covering panel, so a double click on either
    ''' raises DblClick.
    ''' </summary>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DoubleClick, pnlBackground.DoubleClick
        RaiseEvent DblClick()
    End Sub

#End Region
#Region "Base Overrides"

    ''' <summary>
    ''' Visible and Enabled are re-declared on this class so they belong to its own public surface;
    ''' both pass straight through to the base control.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property
    'Com Interop doesn't play nice with some .net structures.
    Public Overloads Property ForegroundColor() As Integer
        Get
            ' The getter converts the base ForeColor, which DrawFaceNumbers uses for the numerals,
            ' into an OLE color integer.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
            ' Redrawing at once rebuilds the face so the numerals pick up the new color.
            DrawClock()
        End Set
    End Property
    'Com Interop doesn't play nice with some .net structures.
    Public Overloads Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
            ' BackColor is what DrawClock clears the face buffer to, so the change only shows
            ' after this full redraw.
            DrawClock()
        End Set
    End Property

    ''' <summary>
    ''' Background images are refused. The getter always reports Nothing, and the setter shows an
    ''' information box for any non-null image and clears the base image; a picture behind the clock
    ''' comes from the file path in BackGroundPicture instead.
    ''' </summary>
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            'Psuedo-Property, but we can't return
            'anything.  Setting it to "Nothing" isn't
            'quite right, but close enough.
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            If Not value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        'Used to induce focus on a parent form, which causes the validation events
        'to fire for bound controls.
        Call ActiveXControlHelpers.HandleFocus(Me)
    End Sub

#End Region
#Region "WndProc"

    ''' <summary>
    ''' Three window messages get extra handling. Every message, handled or not, still reaches the
    ''' base WndProc afterwards, so normal control behaviour is kept.
    ''' </summary>
    <Security.Permissions.SecurityPermission(Security.Permissions.SecurityAction.LinkDemand, Flags:=Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        'This is necessary to fire the Enter()
        'event.  It is disconnected from the focus
        'events for some reason.
        If m.Msg = Win32Constants.WM_SETFOCUS Then
            OnEnter(New System.EventArgs)
            'This catches the enter event for child controls.
        ElseIf m.Msg = Win32Constants.WM_PARENTNOTIFY Then
            ' WM_PARENTNOTIFY reports mouse presses on child windows. Only left or right button
            ' down counts, and Enter is raised only while focus is not already inside this
            ' control.
            If m.WParam.ToInt32 = Win32Constants.WM_LBUTTONDOWN _
             OrElse m.WParam.ToInt32 = Win32Constants.WM_RBUTTONDOWN Then
                If Not Me.ContainsFocus() Then
                    OnEnter(New System.EventArgs)
                End If
            End If
        ElseIf m.Msg = Win32Constants.WM_DESTROY Then
            ' When the host destroys the window, the control disposes itself. The check skips this
            ' if disposal is already finished or under way, so Dispose is not entered twice.
            If Not Me.IsDisposed AndAlso Not Me.Disposing Then Call Dispose()
        End If

        MyBase.WndProc(m)

    End Sub

#End Region

#Region "Add Control Event Handling"

#Region "Validation Events"
    ''' <summary>
    ''' Passes each newly added child to the helper's WireUpHandlers, with ValidationHandler as the
    ''' callback.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded

        'For controls added at runtime
        Call ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)

    End Sub

    ''' <summary>
    ''' Raises Leave and then, when CausesValidation is set, Validating and Validated by hand. It
    ''' returns early while focus is still anywhere inside the control. If a Validating handler
    ''' cancels and a child holds focus, focus goes back to that child and Validated is skipped. If
    ''' it cancels while ActiveControl is Nothing, the Else branch runs and Validated is still
    ''' raised.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        'This event handler will cause validation events
        'to be raised for non .net containers.
        If Me.ContainsFocus Then Exit Sub 'False alarm

        Call OnLeave(e)

        'Raise Validate events
        If Me.CausesValidation Then
            'Create a cancel args that will allow proper event raising.
            Dim de As New CancelEventArgs

            'Perform same validation checks that .net would
            Call OnValidating(de)
            If de.Cancel AndAlso Not (Me.ActiveControl Is Nothing) Then
                Me.ActiveControl.Focus()
            Else
                Call OnValidated(e)
            End If
        End If

    End Sub
#End Region


#End Region
#End Region

#Region "Class Code"

    ''' <summary>
    ''' Both buffers are the size of pnlBackground. The face buffer holds the background and static
    ''' dial. The clock buffer holds the face plus hands or text and is the one copied to the
    ''' screen.
    ''' </summary>
    Dim ManagedFaceBuffer As BufferedGraphics
    Dim ManagedClockBuffer As BufferedGraphics
    ''' <summary>
    ''' Holds the last formatted time string handled by DrawTime(Boolean). It starts as Nothing, so
    ''' the first comparison always differs.
    ''' </summary>
    Dim strLastTime As String

    ''' <summary>
    ''' Geometry in pixels, filled in by InitSizes from prvtClockHeight: the tick radius, the three
    ''' hand lengths, the second-hand tail behind the center, the center point and the two tick
    ''' lengths.
    ''' </summary>
    Dim HashRadius As Integer
    Dim SecondRadius As Integer
    Dim MinuteRadius As Integer
    Dim HourRadius As Integer
    Dim SecondBackRadius As Integer
    Dim CenterX As Integer
    Dim CenterY As Integer
    Dim intLongHash As Integer
    Dim intShortHash As Integer
    Dim imgHolder As Image

    ''' <summary>
    ''' Pixels taken off the clock size so the border ring, drawn from (1,1), fits inside the
    ''' buffer; InitSizes and DrawClock both subtract it.
    ''' </summary>
    Const CLOCKINSET As Integer = 2

    ''' <summary>
    ''' Control size last used to allocate the buffers; -1 never equals a real size, so the first
    ''' DrawClock always allocates.
    ''' </summary>
    Private CWidth As Integer = -1
    Private CHeight As Integer = -1

    ''' <summary>
    ''' Backing values for the public properties. The clock size defaults to 143 pixels square and
    ''' is kept square in analog mode.
    ''' </summary>
    Private prvtFaceVisible As Boolean = True
    Private prvtFaceNumbers As Boolean = False
    Private prvtDigital As Boolean = False
    Private prvtMilitary As Boolean = False
    Private prvtSecondHandWidth As Integer = 1
    Private prvtMinuteHandWidth As Integer = 2
    Private prvtHourHandWidth As Integer = 3
    Private prvtClockWidth As Integer = 143
    Private prvtClockHeight As Integer = 143
    Private prvtClockTop As Integer = 0
    Private prvtClockLeft As Integer = 0

    Private prvtBackgroundPicture As String = Nothing
    Private prvtStretch As Boolean = True
    Private prvtAutoSizeClock As Boolean = True
    ''' <summary>
    ''' Long ticks default to a dark gray given as RGB 81,81,81, short ticks to gray, and the border
    ''' ring to black.
    ''' </summary>
    Private prvtLongHashColor As Color = Color.FromArgb(81, 81, 81)
    Private prvtShortHashColor As Color = Color.Gray
    Private prvtFaceBorderColor As Color = Color.Black
    ''' <summary>
    ''' Added to Now before formatting, so an offset of -01:00:00 shows the time one hour earlier.
    ''' </summary>
    Private prvtOffset As TimeSpan = TimeSpan.Parse("00:00:00")
    Private prvtVB6Tag As String
    Private prvtElementHands As Boolean = True

    ''' <summary>
    ''' Formats the current time plus the offset and calls DrawTime(String). Analog uses the 12-hour
    ''' hh:mm:ss form, so the hour is 01 to 12. Digital uses 24-hour HH:mm:ss when Military is set,
    ''' otherwise h:mm:ss with an AM/PM designator. With bolOnlyIfChanged True, as on timer ticks,
    ''' it draws only when the string differs from strLastTime; False forces a draw.
    ''' </summary>
    Private Sub DrawTime(ByVal bolOnlyIfChanged As Boolean)
        Dim strTime As String = "12:00:00"
        If prvtDigital Then
            If prvtMilitary Then
                strTime = Format(Now.Add(prvtOffset), "HH:mm:ss")
            Else
                strTime = Format(Now.Add(prvtOffset), "h:mm:ss tt")
            End If
            ' strLastTime is shared by all formats, so switching Digital or Military changes the
            ' string and forces the next tick to draw even with bolOnlyIfChanged set.
            If strTime <> strLastTime Then
                strLastTime = strTime
                Call DrawTime(strTime)
            Else
                'if not changed and not forced, skip.
                If bolOnlyIfChanged = False Then Call DrawTime(strTime)
            End If
        Else
            ' The zero-padded analog form always yields three colon-separated numeric parts, which
            ' DrawTime(String) needs before it draws any hand.
            strTime = Format(Now.Add(prvtOffset), "hh:mm:ss")
            If strTime <> strLastTime Then
                strLastTime = strTime
                Call DrawTime(strTime)
            Else
                'if not changed and not forced, skip.
                If bolOnlyIfChanged = False Then Call DrawTime(strTime)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Composes one frame. It copies the face buffer into the clock buffer, draws either analog
    ''' hands or centered time text, and finally renders the clock buffer to pnlBackground. Both
    ''' buffers must already be allocated.
    ''' </summary>
    Private Sub DrawTime(ByVal strTime As String)
        If strTime = Nothing Then strTime = "12:00:00"

        'Draw the buffered face onto the buffered clock
        ManagedFaceBuffer.Render(ManagedClockBuffer.Graphics)

        ManagedClockBuffer.Graphics.SmoothingMode = drawing2d.SmoothingMode.HighQuality

        If Not Digital Then
            Dim datTime() As String
            ' Pen widths grow with size. The offset is one per 200 pixels of clock width (integer
            ' division), and each hand gets its base width plus the offset minus the second-hand
            ' width. Example: width 143 gives offset 0 and adjustment -1, so the hour, minute and
            ' second pens are 2, 1 and 0. Width 400 gives offset 2 and pens of 4, 3 and 2.
            Dim intLineWidthOffset As Integer = prvtClockWidth \ 200
            Dim intLineAdjustment As Integer = intLineWidthOffset - prvtSecondHandWidth
            Dim afxHourHand As New Pen(Color.Black, prvtHourHandWidth + intLineAdjustment)
            Dim afxMinuteHand As New Pen(Color.Black, prvtMinuteHandWidth + intLineAdjustment)

            Dim afxSecondHand As New Pen(Color.Black, prvtSecondHandWidth + intLineAdjustment)
            ' With ElementHands the second hand turns red; the hour and minute hands are then
            ' drawn as filled arrows rather than with these pens.
            If ElementHands Then afxSecondHand.Color = Color.Red

            Const intBorderThickness As Integer = 0
            ' The center hub is one fortieth of the inset clock height, stored as an Integer with
            ' rounding: height 143 gives 141/40 = 3.525, stored as 4. The hub is centered on
            ' CenterX, CenterY and filled with a light-gray-to-black diagonal gradient.
            Dim intCircleWidth As Integer = (prvtClockHeight - (CLOCKINSET)) / 40
            Dim intCircleHeight As Integer = intCircleWidth
            Dim intCircleLeft As Integer = CenterX - (intCircleWidth / 2) - intBorderThickness
            Dim intCircleTop As Integer = CenterY - (intCircleHeight / 2) - intBorderThickness

            Dim lgb As New LinearGradientBrush(New Point(intCircleLeft, intCircleTop), _
                                               New Point(intCircleLeft + intCircleWidth, _
                                                         intCircleTop + intCircleHeight), Color.LightGray, Color.Black)

            Call ManagedClockBuffer.Graphics.FillEllipse(lgb, intCircleLeft, intCircleTop, intCircleWidth, intCircleHeight)
            Call ManagedClockBuffer.Graphics.DrawEllipse(Pens.Black, intCircleLeft, intCircleTop, intCircleWidth, intCircleHeight)

            ' The text must split into exactly three numeric parts. Anything else leaves only the
            ' face and hub in the frame.
            datTime = Split(strTime, ":")
            If UBound(datTime) = 2 AndAlso IsNumeric(datTime(0)) And IsNumeric(datTime(1)) And IsNumeric(datTime(2)) Then

                Dim intStartX As Integer
                Dim intStartY As Integer

                Dim intFineX As Integer
                Dim intFineY As Integer
                Dim intCourseX As Integer = 0
                Dim intCourseY As Integer = 0

                Dim dblCourseHour As Double = 0
                Dim dblSecond As Double
                Dim dblMinute As Double
                Dim dblHour As Double
                ' Each unit carries the fraction of the smaller units, so the hands sweep
                ' smoothly. For 03:15:30 the second is 30, the minute 15.5 and the hour 3 +
                ' 15.5/60 ≈ 3.258.
                dblSecond = Val(datTime(2))
                dblMinute = Val(datTime(1)) + (dblSecond / 60)
                dblHour = Val(datTime(0)) + (dblMinute / 60)

                If ElementHands Then

                    'Draw the arrow
                    intStartX = CenterX
                    intStartY = CenterY
                    ' Angles are in degrees, turned into radians with 3.14/180. Subtracting 90
                    ' puts zero at twelve o'clock because screen y grows downward, and one hour is
                    ' 30 degrees. The arrow tip lies MinuteRadius minus two hub widths from the
                    ' center. At 3.258 hours the angle is 97.75 - 90 = 7.75 degrees, just
                    ' clockwise past three o'clock.
                    intFineX = Int(CenterX + ((MinuteRadius - (intCircleWidth * 2)) * (Math.Cos(3.14 / 180 * ((dblHour * 30) - 90)))))
                    intFineY = Int(CenterY + ((MinuteRadius - (intCircleWidth * 2)) * (Math.Sin(3.14 / 180 * ((dblHour * 30) - 90)))))

                    Dim lstPoints As New List(Of Point)

                    lstPoints.Add(New Point(intFineX, intFineY))

                    ' The two base corners sit one hub width from the center at plus and minus
                    ' three hours, a right angle either side of the hand, which gives a narrow
                    ' triangle. Wrapping the value into 0 to 12 does not move the point, because
                    ' the angle is periodic.
                    dblCourseHour = dblHour - 3

                    If dblCourseHour < 0 Then dblCourseHour = 12 + (dblCourseHour)

                    intCourseX = Int(CenterX + (intCircleWidth * (Math.Cos(3.14 / 180 * ((dblCourseHour * 30) - 90)))))
                    intCourseY = Int(CenterY + (intCircleWidth * (Math.Sin(3.14 / 180 * ((dblCourseHour * 30) - 90)))))

                    lstPoints.Add(New Point(intCourseX, intCourseY))

                    dblCourseHour = dblHour + 3

                    If dblCourseHour > 12 Then dblCourseHour = dblCourseHour - 12

                    intCourseX = Int(CenterX + (intCircleWidth * (Math.Cos(3.14 / 180 * ((dblCourseHour * 30) - 90)))))
                    intCourseY = Int(CenterY + (intCircleWidth * (Math.Sin(3.14 / 180 * ((dblCourseHour * 30) - 90)))))

                    lstPoints.Add(New Point(intCourseX, intCourseY))

                    Dim intCircleWidth2 As Integer = intCircleWidth * 2
                    Dim intCircleLeft2 As Integer = CenterX - (intCircleWidth2 / 2) - 0
                    Dim intCircleTop2 As Integer = CenterY - (intCircleWidth2 / 2) - 0

                    ' The arrow is filled dark blue with a light-blue outline. A hub of twice the
                    ' width is then painted over its base.
                    ManagedClockBuffer.Graphics.FillPolygon(Brushes.DarkBlue, lstPoints.ToArray)
                    ManagedClockBuffer.Graphics.DrawPolygon(Pens.LightBlue, lstPoints.ToArray)

                    ManagedClockBuffer.Graphics.FillEllipse(Brushes.DarkBlue, intCircleLeft2, intCircleTop2, intCircleWidth2, intCircleWidth2)
                Else

                    intStartX = CenterX
                    intStartY = CenterY
                    ' Plain hour hand: a straight line from the center, HourRadius long.
                    intFineX = Int(CenterX + (HourRadius * (Math.Cos(3.14 / 180 * ((dblHour * 30) - 90)))))
                    intFineY = Int(CenterY + (HourRadius * (Math.Sin(3.14 / 180 * ((dblHour * 30) - 90)))))
                    ManagedClockBuffer.Graphics.DrawLine(afxHourHand, intStartX, intStartY, intFineX, intFineY)
                End If


                If ElementHands Then

                    'Draw the arrow
                    intStartX = CenterX
                    intStartY = CenterY
                    ' The minute arrow uses the same construction at 6 degrees per minute. Its tip
                    ' is at SecondRadius and its base corners at plus and minus 15 minutes.
                    intFineX = Int(CenterX + (SecondRadius * (Math.Cos(3.14 / 180 * ((dblMinute * 6) - 90)))))
                    intFineY = Int(CenterY + (SecondRadius * (Math.Sin(3.14 / 180 * ((dblMinute * 6) - 90)))))

                    Dim lstPoints As New List(Of Point)

                    lstPoints.Add(New Point(intFineX, intFineY))

                    dblCourseHour = dblMinute - 15

                    If dblCourseHour < 0 Then dblCourseHour = 60 + (dblCourseHour)

                    intCourseX = Int(CenterX + (intCircleWidth * (Math.Cos(3.14 / 180 * ((dblCourseHour * 6) - 90)))))
                    intCourseY = Int(CenterY + (intCircleWidth * (Math.Sin(3.14 / 180 * ((dblCourseHour * 6) - 90)))))

                    lstPoints.Add(New Point(intCourseX, intCourseY))

                    dblCourseHour = dblMinute + 15

                    If dblCourseHour > 60 Then dblCourseHour = dblCourseHour - 60

                    intCourseX = Int(CenterX + (intCircleWidth * (Math.Cos(3.14 / 180 * ((dblCourseHour * 6) - 90)))))
                    intCourseY = Int(CenterY + (intCircleWidth * (Math.Sin(3.14 / 180 * ((dblCourseHour * 6) - 90)))))

                    lstPoints.Add(New Point(intCourseX, intCourseY))

                    Dim intCircleWidth2 As Integer = intCircleWidth * 2
                    Dim intCircleLeft2 As Integer = CenterX - (intCircleWidth2 / 2) - 0
                    Dim intCircleTop2 As Integer = CenterY - (intCircleWidth2 / 2) - 0

                    ManagedClockBuffer.Graphics.FillPolygon(Brushes.DarkBlue, lstPoints.ToArray)
                    ManagedClockBuffer.Graphics.DrawPolygon(Pens.LightBlue, lstPoints.ToArray)

                    ManagedClockBuffer.Graphics.FillEllipse(Brushes.DarkBlue, intCircleLeft2, intCircleTop2, intCircleWidth2, intCircleWidth2)
                Else

                    'Draw the minute hand
                    intStartX = CenterX
                    intStartY = CenterY
                    ' Plain minute hand: a line MinuteRadius long at 6 degrees per minute.
                    intFineX = Int(CenterX + (MinuteRadius * (Math.Cos(3.14 / 180 * ((dblMinute * 6) - 90)))))
                    intFineY = Int(CenterY + (MinuteRadius * (Math.Sin(3.14 / 180 * ((dblMinute * 6) - 90)))))
                    ManagedClockBuffer.Graphics.DrawLine(afxMinuteHand, intStartX, intStartY, intFineX, intFineY)

                End If

                'Draw the second hand
                intFineX = Int(CenterX + (SecondRadius * (Math.Cos(3.14 / 180 * ((dblSecond * 6) - 90)))))
                intFineY = Int(CenterY + (SecondRadius * (Math.Sin(3.14 / 180 * ((dblSecond * 6) - 90)))))

                ' The second hand is a single line through the center. Its tip is at SecondRadius
                ' along the seconds angle, and its tail reaches SecondBackRadius the opposite way
                ' because that term is subtracted. At 30 seconds the angle is 90 degrees, so the
                ' tip points straight down and the tail up.
                intCourseX = Int(CenterX - (SecondBackRadius * (Math.Cos(3.14 / 180 * ((dblSecond * 6) - 90)))))
                intCourseY = Int(CenterY - (SecondBackRadius * (Math.Sin(3.14 / 180 * ((dblSecond * 6) - 90)))))

                ManagedClockBuffer.Graphics.DrawLine(afxSecondHand, intCourseX, intCourseY, intFineX, intFineY)

            End If

            'Cleanup
            afxHourHand.Dispose()
            afxMinuteHand.Dispose()
            afxSecondHand.Dispose()
            lgb.Dispose()
        Else
            'Draw a generic string
            Dim sizTime As SizeF = ManagedClockBuffer.Graphics.MeasureString(strTime, Font)
            ' Digital text is centered on the control's own width and height, not on the clock
            ' size, using the size measured with the control Font.
            Dim intStartX As Integer = (Me.Width / 2) - (sizTime.Width / 2)
            Dim intStartY As Integer = (Me.Height / 2) - (sizTime.Height / 2)
            ManagedClockBuffer.Graphics.DrawString(strTime, Font, Brushes.Black, intStartX, intStartY)
            sizTime = Nothing
        End If

        'Render the buffered clock onto the live background picturebox
        ManagedClockBuffer.Render(PnlBackground.CreateGraphics)

    End Sub

    ''' <summary>
    ''' Rebuilds everything that does not depend on the time, then draws the time. In analog mode it
    ''' keeps the clock square, and under AutoSizeClock the control as well, by growing the smaller
    ''' side. It stretches pnlBackground to the control and reallocates both buffers only when the
    ''' control size changed since the last call. It then recomputes geometry, repaints the face
    ''' buffer, and calls DrawTime(False) so the frame is drawn even if the second has not changed.
    ''' </summary>
    Private Sub DrawClock()

        Dim bolSizeChanged As Boolean = False

        If Not Digital Then
            If AutoSizeClock Then
                ' Example: a 200 by 150 control becomes 200 by 200 and the clock size follows it;
                ' only one of the two tests can be true.
                If Me.Width > Me.Height Then
                    Me.Height = Me.Width
                End If
                If Me.Height > Me.Width Then
                    Me.Width = Me.Height
                End If
                prvtClockHeight = Me.Height
                prvtClockWidth = Me.Width
            End If
            ' Even without AutoSizeClock the clock is squared to its larger side. The control is
            ' then enlarged, never shrunk, to hold it.
            If prvtClockWidth > prvtClockHeight Then
                prvtClockHeight = prvtClockWidth
            ElseIf prvtClockHeight > prvtClockWidth Then
                prvtClockWidth = prvtClockHeight
            End If
            If Me.Width < prvtClockWidth Then Me.Width = prvtClockWidth
            If Me.Height < prvtClockWidth Then Me.Height = prvtClockHeight
        End If

        'Set the background picture to the fill the clock control
        If pnlBackground.Width <> Width Then pnlBackground.Width = Width
        If pnlBackground.Height <> Height Then pnlBackground.Height = Height

        ' The buffers are reallocated only when the control size differs from the last drawn size.
        ' Otherwise the existing buffers are redrawn in place. The radii follow the clock size.
        If Width <> CWidth Then
            bolSizeChanged = True
            CWidth = Width
        End If

        If Height <> CHeight Then
            bolSizeChanged = True
            CHeight = Height
        End If

        ' The face ring is one pixel thick per 200 pixels of clock width, never less than one: 143
        ' gives 1, and 450 gives 2.
        Dim intLineWidthOffset As Integer = prvtClockWidth \ 200
        If intLineWidthOffset < 1 Then intLineWidthOffset = 1
        Dim gLinear As LinearGradientBrush

        'Prepare the non-specific drawing tools
        If prvtFaceBorderColor = Color.Black Then
            gLinear = New LinearGradientBrush(New Point(0, 0), New Point(prvtClockWidth, prvtClockHeight), Color.LightGray, Color.Black)
        Else
            gLinear = New LinearGradientBrush(New Point(0, 0), New Point(prvtClockWidth, prvtClockHeight), prvtFaceBorderColor, prvtFaceBorderColor)
        End If
        Dim afxFace As New Pen(gLinear, intLineWidthOffset)

        'Buffer the Picture Box for smoother graphics
        If bolSizeChanged = True Then
            ' Both buffers match the panel, which by now has the control's size, and they render
            ' to the panel's Graphics.
            ManagedFaceBuffer = BufferedGraphicsManager.Current.Allocate(pnlBackground.CreateGraphics, New Rectangle(0, 0, pnlBackground.Width, pnlBackground.Height))
            ManagedClockBuffer = BufferedGraphicsManager.Current.Allocate(pnlBackground.CreateGraphics, New Rectangle(0, 0, pnlBackground.Width, pnlBackground.Height))
        End If
        ' Geometry is recomputed on every call, because the clock size can change even when the
        ' control size does not.
        Call InitSizes()

        'Clear the buffer
        With ManagedFaceBuffer.Graphics
            ' Each face starts from BackColor, which discards whatever the buffer held before.
            .Clear(BackColor)
            .SmoothingMode = drawing2d.SmoothingMode.HighQuality
            ' A Nothing or empty path means no picture. The image file is read again on every
            ' DrawClock. If reading or drawing throws, the face is cleared back to BackColor and
            ' the clock is still drawn over it. Without stretch the image keeps its own size at
            ' the top-left corner; with stretch it fills the panel.
            If Not BackGroundPicture = Nothing Then
                If Not BackgroundImageStretch Then
                    Try
                        .DrawImage(Bitmap.FromFile(prvtBackgroundPicture), New Point(0, 0))
                    Catch ex As Exception
                        .Clear(BackColor)
                    End Try
                Else
                    Try
                        .DrawImage(Bitmap.FromFile(prvtBackgroundPicture), 0, 0, pnlBackground.Width, pnlBackground.Height)
                    Catch ex As Exception
                        .Clear(BackColor)
                    End Try
                End If
            End If

            ' Digital mode or a hidden face leaves only the background in the face buffer. The
            ' ring is inset one pixel, with CLOCKINSET taken off its size so the pen stays inside.
            ' Ticks always come with the ring; numbers only when FaceNumbers is set.
            If Not prvtDigital Then
                If prvtFaceVisible Then
                    ManagedFaceBuffer.Graphics.DrawEllipse(afxFace, 1, 1, prvtClockWidth - CLOCKINSET, prvtClockHeight - CLOCKINSET)

                    DrawFaceLines(ManagedFaceBuffer.Graphics)
                    If prvtFaceNumbers Then
                        DrawFaceNumbers(ManagedFaceBuffer.Graphics)
                    End If
                End If
            End If

        End With

        'Draw time
        DrawTime(False)

        'Cleanup
        gLinear.Dispose()
        afxFace.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the numerals 1 to 12 in the control Font and ForeColor on a circle just inside the
    ''' long ticks, of radius HashRadius minus intLongHash (66 - 8 = 58 at the default size). Each
    ''' numeral is pulled inward by half its width at the sides of the dial (2 to 4 and 8 to 10) or
    ''' half its height at the top and bottom, then centered on the computed point. NoFontFallback
    ''' keeps the text in the control font.
    ''' </summary>
    Private Sub DrawFaceNumbers(ByRef gBuffer As Graphics)
        Dim sFontForeColor As New SolidBrush(ForeColor)
        Dim sizChar As SizeF
        Dim sFormat As New StringFormat
        Dim intSpinPoint As Integer
        Dim intCharDiagonal As Integer
        Dim intNumberRadius As Integer
        Dim datZoomCenterX As Integer
        Dim datZoomCenterY As Integer
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intRadius As Integer = HashRadius - intLongHash

        'Set the font to draw the numbers using.
        sFormat.FormatFlags = StringFormatFlags.NoFontFallback

        For intNumber As Integer = 1 To 12
            sizChar = gBuffer.MeasureString(intNumber.ToString, Font)

            'Diagonal of the number's bounding box
            intCharDiagonal = CInt(Math.Sqrt((sizChar.Height ^ 2) + (sizChar.Width ^ 2)))

            Select Case intNumber
                Case 2, 3, 4, 8, 9, 10 'Half of the width offset
                    intSpinPoint = sizChar.Width / 2
                Case 1, 5, 6, 7, 11, 12 'Half of the height offset
                    intSpinPoint = sizChar.Height / 2

            End Select

            intNumberRadius = intRadius - intSpinPoint

            'Get the coordinates
            datZoomCenterX = Int(CenterX + ((intNumberRadius) * (Math.Cos(3.14 / 180 * ((intNumber * 30) - 90)))))
            datZoomCenterY = Int(CenterY + ((intNumberRadius) * (Math.Sin(3.14 / 180 * ((intNumber * 30) - 90)))))

            'Center the text on the coordinates
            intLeft = datZoomCenterX - (sizChar.Width / 2)
            intTop = datZoomCenterY - (sizChar.Height / 2)

            'Display the numbers
            gBuffer.DrawString(intNumber, Font, sFontForeColor, intLeft, intTop, sFormat)
        Next

        'Dispose of the SolidBrush (does not dispose of with garbage collection)
        sFontForeColor.Dispose()

    End Sub

    ''' <summary>
    ''' Draws 60 ticks, one every 6 degrees starting at twelve. Each starts on the HashRadius circle
    ''' and runs inward toward the center. Every fifth tick, at an hour position, is intLongHash
    ''' long in LongHashColor; the others are intShortHash long in ShortHashColor. The pen is clock
    ''' width \ 200 wide, as for the hands.
    ''' </summary>
    Private Sub DrawFaceLines(ByRef gBuffer As Graphics)
        Dim intLWO As Integer = prvtClockWidth \ 200
        Dim afxLine As New Pen(Color.DarkGray, intLWO)

        Dim X1 As Integer
        Dim Y1 As Integer
        Dim X2 As Integer
        Dim Y2 As Integer

        ' Fills in the geometry first if InitSizes has not yet produced a center point.
        If CenterX = 0 Or CenterY = 0 Then InitSizes()

        afxLine.EndCap = LineCap.Round

        For intPaint As Integer = 0 To 59
            X1 = Int(CenterX + ((HashRadius) * (Math.Cos(3.14 / 180 * ((intPaint * 6) - 90)))))
            Y1 = Int(CenterY + ((HashRadius) * (Math.Sin(3.14 / 180 * ((intPaint * 6) - 90)))))
            If intPaint Mod 5 = 0 Then
                ' At the default size HashRadius is 66, giving long ticks of 8 pixels and short
                ' ticks of 1.
                X2 = X1 - (intLongHash * (Math.Cos(3.14 / 180 * ((intPaint * 6) - 90))))
                Y2 = Y1 - (intLongHash * (Math.Sin(3.14 / 180 * ((intPaint * 6) - 90))))
                afxLine.Color = prvtLongHashColor
            Else
                X2 = X1 - (intShortHash * (Math.Cos(3.14 / 180 * ((intPaint * 6) - 90))))
                Y2 = Y1 - (intShortHash * (Math.Sin(3.14 / 180 * ((intPaint * 6) - 90))))
                afxLine.Color = prvtShortHashColor
            End If
            Call gBuffer.DrawLine(afxLine, X1, Y1, X2, Y2)
        Next intPaint

        afxLine.Dispose()

    End Sub

    ''' <summary>
    ''' Puts the last composed frame back on the panel without redrawing the face or the hands, so a
    ''' Paint event costs one buffer copy. The clock buffer must already exist.
    ''' </summary>
    Private Sub Repaint()
        'Softly re-paint the background so we don't flicker during re-draw events.
        ManagedClockBuffer.Render(pnlBackground.CreateGraphics)
    End Sub


    ''' <summary>
    ''' Derives all dial geometry from prvtClockHeight, the side of the square clock. Doubles
    ''' assigned to Integers round halves to even. Example for 143: size 141, HashRadius 70.5 - 4 =
    ''' 66.5 stored as 66, long tick 8, short tick 1. The center is 71.5, stored as 72. SecondRadius
    ''' is 66 - 1 - 3 = 62, MinuteRadius 62/1.2 ≈ 51.7 stored as 52, HourRadius 38.75 stored as 39,
    ''' and the tail 12.4 stored as 12.
    ''' </summary>
    Private Sub InitSizes()
        Dim intSize As Integer = prvtClockHeight - (CLOCKINSET)
        'Initialize sizes for graphics
        'Generate radius of clock face by fifty percent of control height,
        'then subtract an additional 4 pixels for border width.
        HashRadius = intSize / 2 - 4
        intLongHash = HashRadius / 8
        intShortHash = HashRadius / 60

        'CenterX and CenterY are saved to keep from recalculating the center
        'of the clock every time the mouse moves.
        'Most of the internal clock code is based on "origin."
        'Moved down and right by half of the 2 pixel inset to give room for the border
        CenterX = (intSize / 2) + (CLOCKINSET / 2)
        CenterY = (intSize / 2) + (CLOCKINSET / 2)

        'Add length of radius of the clock face.  This makes "center" equal zero.
        'Radii measure from the center point, so we need a positive value for the
        'radius so the throw distance will be a negative value to the edge of the radius
        'and a positive amount past the center point to the opposite edge of the radius.
        SecondRadius = HashRadius - intShortHash - 3
        MinuteRadius = SecondRadius / 1.2
        HourRadius = SecondRadius / 1.6
        SecondBackRadius = (SecondRadius / 5)


    End Sub

    ''' <summary>
    ''' Sizes the panel, computes geometry, allocates both buffers with high-quality smoothing, and
    ''' draws the first frame. DrawClock allocates once more on this call, because CWidth and
    ''' CHeight are still -1.
    ''' </summary>
    Private Sub SAClockInterop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Match the background width/height to the control width/height
        pnlBackground.Width = Width
        pnlBackground.Height = Height

        'Prep the clock face buffer
        InitSizes()
        ManagedFaceBuffer = BufferedGraphicsManager.Current.Allocate(pnlBackground.CreateGraphics, New Rectangle(0, 0, pnlBackground.Width, pnlBackground.Height))
        ManagedClockBuffer = BufferedGraphicsManager.Current.Allocate(pnlBackground.CreateGraphics, New Rectangle(0, 0, pnlBackground.Width, pnlBackground.Height))

        ManagedFaceBuffer.Graphics.SmoothingMode = drawing2d.SmoothingMode.HighQuality
        ManagedClockBuffer.Graphics.SmoothingMode = drawing2d.SmoothingMode.HighQuality

        DrawClock()
    End Sub

    ''' <summary>
    ''' Under AutoSizeClock the clock takes the control's size before the geometry is recomputed.
    ''' DrawClock then squares the clock and sizes the panel to the control again.
    ''' </summary>
    Private Sub SAClockInterop_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        pnlBackground.Width = Height
        pnlBackground.Height = Width

        If AutoSizeClock Then
            prvtClockHeight = Height
            prvtClockWidth = Width
        End If

        InitSizes()
        DrawClock()
    End Sub

    ''' <summary>
    ''' The first tick runs a full DrawClock, which also draws the time. Later ticks call
    ''' DrawTime(True), which repaints only when the formatted second changes. bolFirst is Static,
    ''' so it persists between ticks for this instance.
    ''' </summary>
    Private Sub timCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timCheck.Tick
        Static bolFirst As Boolean = False

        If Not bolFirst Then
            DrawClock()
            bolFirst = True
        Else
            DrawTime(True)
        End If

    End Sub

    Private Sub pnlBackground_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlBackground.Click
        RaiseEvent Click()
    End Sub

    Private Sub pnlBackground_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlBackground.MouseDown
        RaiseEvent MouseDown()
    End Sub

    Private Sub pnlBackground_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlBackground.MouseUp
        RaiseEvent MouseUp()
    End Sub

    ''' <summary>
    ''' Panel repaints reuse the last composed frame instead of drawing it again.
    ''' </summary>
    Private Sub pnlBackground_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlBackground.Paint
        Repaint()
    End Sub

    'To actually grab a hold of an x/y we need to know the size of an inch on a monitor.
    Public Function TwipsToPixelsH(ByVal host As Control, ByVal twips As Integer) As Integer
        Dim intResult As Double
        Dim g As Graphics = host.CreateGraphics()

        ' 1440 twips make an inch, so pixels = twips / 1440 × horizontal DPI. At 96 DPI, 1440
        ' twips are 96 pixels and 15 twips are one pixel. The Double result is rounded on return,
        ' with halves going to even.
        intResult = (twips / 1440) * g.DpiX

        g.Dispose()

        Return intResult
    End Function
    'To actually grab a hold of an x/y we need to know the size of an inch on a monitor.
    Public Function PixelsToTwipsH(ByVal host As Control, ByVal pixels As Integer) As Integer
        Dim intResult As Double
        Dim g As Graphics = host.CreateGraphics()

        ' Inverse conversion: 143 pixels at 96 DPI become 143 × 15 = 2145 twips.
        intResult = (pixels * 1440) / g.DpiX
        g.Dispose()

        Return intResult
    End Function
    'To actually grab a hold of an x/y we need to know the size of an inch on a monitor.
    Public Function TwipsToPixelsV(ByVal host As Control, ByVal twips As Integer) As Integer
        Dim intResult As Double
        Dim g As Graphics = host.CreateGraphics()

        ' Vertical conversions use DpiY, which need not equal DpiX.
        intResult = (twips / 1440) * g.DpiY

        g.Dispose()

        Return intResult
    End Function
    'To actually grab a hold of an x/y we need to know the size of an inch on a monitor.
    Public Function PixelsToTwipsV(ByVal host As Control, ByVal pixels As Integer) As Integer
        Dim intResult As Double
        Dim g As Graphics = host.CreateGraphics()

        ' Example: 143 pixels at 120 DPI give 143 × 1440 / 120 = 1716 twips.
        intResult = (pixels * 1440) / g.DpiY

        g.Dispose()

        Return intResult
    End Function

#Region "Properties"
    ''' <summary>
    ''' Setters that change appearance call DrawClock at once, which rebuilds the face, reallocates
    ''' buffers if needed and redraws the time.
    ''' </summary>
    Public Property FaceVisible() As Boolean
        Get
            FaceVisible = prvtFaceVisible
        End Get
        Set(ByVal value As Boolean)
            prvtFaceVisible = value
            DrawClock()
        End Set
    End Property

    Public Property Digital() As Boolean
        Get
            Digital = prvtDigital
        End Get
        Set(ByVal b As Boolean)
            prvtDigital = b
            DrawClock()
        End Set
    End Property

    ''' <summary>
    ''' No redraw happens here. The changed format alters the time string, so the next timer tick
    ''' draws it.
    ''' </summary>
    Public Property Military() As Boolean
        Get
            Military = prvtMilitary
        End Get
        Set(ByVal value As Boolean)
            prvtMilitary = value
        End Set
    End Property

    Public Property FaceNumbers() As Boolean
        Get
            FaceNumbers = prvtFaceNumbers
        End Get
        Set(ByVal b As Boolean)
            prvtFaceNumbers = b
            DrawClock()
        End Set
    End Property

    ''' <summary>
    ''' ClockWidth and ClockHeight take and return twips but store pixels; in analog mode setting
    ''' either copies it to the other so the dial stays round. The round trip can shift the value:
    ''' 1000 twips at 96 DPI is 66.67 pixels, stored as 67, and read back as 1005 twips.
    ''' </summary>
    Public Property ClockWidth() As Integer
        Get
            Return PixelsToTwipsH(Me, prvtClockWidth)
        End Get
        Set(ByVal i As Integer)
            prvtClockWidth = TwipsToPixelsH(Me, i)
            If Not Digital Then prvtClockHeight = prvtClockWidth
            DrawClock()
        End Set
    End Property

    Public Property ClockHeight() As Integer
        Get
            Return PixelsToTwipsV(Me, prvtClockHeight)
        End Get
        Set(ByVal i As Integer)
            prvtClockHeight = TwipsToPixelsV(Me, i)
            If Not Digital Then prvtClockWidth = prvtClockHeight
            DrawClock()
        End Set
    End Property

    ''' <summary>
    ''' ClockTop and ClockLeft are stored in pixels and move the panel only when AutoSizeClock is
    ''' off; no redraw follows.
    ''' </summary>
    Public Property ClockTop() As Integer
        Get
            Return PixelsToTwipsV(Me, prvtClockTop)
        End Get
        Set(ByVal i As Integer)
            prvtClockTop = TwipsToPixelsV(Me, i)
            If prvtAutoSizeClock = False Then
                pnlBackground.Top = prvtClockTop
            End If
        End Set
    End Property

    Public Property ClockLeft() As Integer
        Get
            Return PixelsToTwipsH(Me, prvtClockLeft)
        End Get
        Set(ByVal i As Integer)
            prvtClockLeft = TwipsToPixelsH(Me, i)
            If prvtAutoSizeClock = False Then
                pnlBackground.Left = prvtClockLeft
            End If
        End Set
    End Property

    ''' <summary>
    ''' DrawClock reads the picture file from this path on every redraw, and a path that fails to
    ''' load just leaves the BackColor face.
    ''' </summary>
    Public Property BackGroundPicture() As String
        Get
            Return prvtBackgroundPicture
        End Get
        Set(ByVal value As String)
            'Store the path of the background image file
            prvtBackgroundPicture = Trim(value)
            DrawClock()
        End Set
    End Property

    Public Property BackgroundImageStretch() As Boolean
        Get
            Return prvtStretch
        End Get
        Set(ByVal value As Boolean)
            prvtStretch = value
            DrawClock()
        End Set
    End Property

    Public Property AutoSizeClock() As Boolean
        'Used to automatically resize the clock to fit within the control
        Get
            Return prvtAutoSizeClock
        End Get
        Set(ByVal value As Boolean)
            prvtAutoSizeClock = value
            DrawClock()
        End Set
    End Property

    ''' <summary>
    ''' Font changes build a new Font and redraw. If the constructor throws for the given name or
    ''' size, the previous Font is kept. This Font serves both the digital text and the face
    ''' numbers.
    ''' </summary>
    Public Property FontName() As String
        Get
            Return Font.Name
        End Get
        Set(ByVal value As String)
            Dim oldFont As Font = Font

            Try
                Font = New Font(value, oldFont.Size)
            Catch ex As Exception
                Font = oldFont
            End Try
            DrawClock()
        End Set
    End Property

    Public Property FontSize() As Double
        Get
            Return Font.Size
        End Get
        Set(ByVal value As Double)
            Dim oldFont As Font = Font

            Try
                Font = New Font(oldFont.Name, value)
            Catch ex As Exception
                Font = oldFont
            End Try
            DrawClock()
        End Set
    End Property

    ''' <summary>
    ''' Or adds the style bit. Xor is reached only when the bit is already set, so it clears it, and
    ''' the other style bits are kept.
    ''' </summary>
    Public Property FontBold() As Boolean
        Get
            Return Font.Bold
        End Get
        Set(ByVal value As Boolean)
            If (value <> Font.Bold) Then
                If value Then
                    Font = New Font(Font, Font.Style Or FontStyle.Bold)
                Else
                    Font = New Font(Font, Font.Style Xor FontStyle.Bold)
                End If
            End If
            DrawClock()
        End Set
    End Property

    Public Property FontUnderline() As Boolean
        Get
            Return Font.Underline
        End Get
        Set(ByVal value As Boolean)
            If (value <> Font.Underline) Then
                If value Then
                    Font = New Font(Font, Font.Style Or FontStyle.Underline)
                Else
                    Font = New Font(Font, Font.Style Xor FontStyle.Underline)
                End If
            End If
            DrawClock()
        End Set
    End Property

    Public Property FontItalic() As Boolean
        Get
            Return Font.Italic
        End Get
        Set(ByVal value As Boolean)
            If (value <> Font.Italic) Then
                If value Then
                    Font = New Font(Font, Font.Style Or FontStyle.Italic)
                Else
                    Font = New Font(Font, Font.Style Xor FontStyle.Italic)
                End If
            End If
            DrawClock()
        End Set
    End Property

    ''' <summary>
    ''' The tick and border colors use OLE color integers like the base colors, and each setter
    ''' rebuilds the face.
    ''' </summary>
    Public Property LongHashColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(prvtLongHashColor)
        End Get
        Set(ByVal value As Integer)
            prvtLongHashColor = ActiveXControlHelpers.GetColorFromOleColor(value)
            DrawClock()

        End Set
    End Property

    Public Property ShortHashColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(prvtShortHashColor)
        End Get
        Set(ByVal value As Integer)
            prvtShortHashColor = ActiveXControlHelpers.GetColorFromOleColor(value)
            DrawClock()

        End Set
    End Property

    Public Property FaceBorderColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(prvtFaceBorderColor)
        End Get
        Set(ByVal value As Integer)
            prvtFaceBorderColor = ActiveXControlHelpers.GetColorFromOleColor(value)
            DrawClock()

        End Set
    End Property

#End Region
#Region "XML"
    ''' <summary>
    ''' Returns the settings as the OuterXml of a single Control element, in the shape IngestXML
    ''' reads back.
    ''' </summary>
    Public Function ToXML() As String
        Return ToXML(Me).OuterXml.ToString
    End Function

    ''' <summary>
    ''' Builds a flat Control element with one child per setting. Name and Caption both carry
    ''' VB6Tag. Colors are written as &amp;H plus the hexadecimal OLE value and Booleans as True or
    ''' False. Clock size and position, and the control bounds, are written in twips.
    ''' </summary>
    Private Function ToXML(ByVal source As SAClockInterop) As XmlElement
        Dim xmlMain As New XmlDocument
        Dim elem As XmlNode
        Dim elemMain As XmlElement = xmlMain.CreateElement("Control")

        With source
            elem = xmlMain.CreateElement("Type")
            elem.InnerText = "SAClock"
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Name")
            elem.InnerText = .VB6Tag
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Caption")
            elem.InnerText = .VB6Tag
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("BackColor")
            ' Example: an OLE color of 255 is written as &HFF.
            elem.InnerText = "&H" & Hex(.BackgroundColor)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("ForeColor")
            elem.InnerText = "&H" & Hex(.ForegroundColor)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("FaceVisible")
            elem.InnerText = .FaceVisible
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Digital")
            elem.InnerText = .Digital
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Military")
            elem.InnerText = .Military
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("FaceNumbers")
            elem.InnerText = .FaceNumbers
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("AutoSizeClock")
            elem.InnerText = .AutoSizeClock
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("ClockWidth")
            elem.InnerText = .ClockWidth
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("ClockHeight")
            elem.InnerText = .ClockHeight
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("ClockTop")
            elem.InnerText = .ClockTop
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("ClockLeft")
            elem.InnerText = .ClockLeft
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("BackGroundPicture")
            elem.InnerText = .BackGroundPicture
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("BackgroundImageStretch")
            elem.InnerText = .BackgroundImageStretch
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("FontName")
            elem.InnerText = .FontName
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("FontSize")
            elem.InnerText = .FontSize
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("FontBold")
            elem.InnerText = .FontBold
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("FontUnderline")
            elem.InnerText = .FontUnderline
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("FontItalic")
            elem.InnerText = .FontItalic
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("LongHashColor")
            elem.InnerText = "&H" & Hex(.LongHashColor)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("ShortHashColor")
            elem.InnerText = "&H" & Hex(.ShortHashColor)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("FaceBorderColor")
            elem.InnerText = "&H" & Hex(.FaceBorderColor)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Offset")
            elem.InnerText = .OffSet
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Width")
            ' Control bounds are converted to twips with this control's DPI, as the clock size
            ' properties are.
            elem.InnerText = PixelsToTwipsH(Me, .Width)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Height")
            elem.InnerText = PixelsToTwipsV(Me, .Height)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Top")
            elem.InnerText = PixelsToTwipsV(Me, .Top)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("Left")
            elem.InnerText = PixelsToTwipsH(Me, .Left)
            elemMain.AppendChild(elem)

            elem = xmlMain.CreateElement("ElementHands")
            elem.InnerText = PixelsToTwipsH(Me, .ElementHands)
            elemMain.AppendChild(elem)

        End With

        xmlMain.AppendChild(elemMain)
        ' The element is returned still attached to its new document, of which it is the root.
        Return elemMain

    End Function

    Public Sub IngestXML(ByVal strData As String)
        IngestXML(Me, strData)
    End Sub

    ''' <summary>
    ''' Applies settings from XML in the form ToXML writes. Only the first top-level Control element
    ''' is read. Its children are matched by lower-cased name, unknown names are ignored, and each
    ''' is applied in document order through the public properties, so most trigger a full redraw.
    ''' Any exception, from malformed XML or a failed conversion, ends the loop silently, and
    ''' settings already applied stay in place.
    ''' </summary>
    Private Sub IngestXML(ByVal source As SAClockInterop, ByVal strData As String)
        Dim doc As New XmlDocument
        ' Clearing the resolver stops LoadXml from fetching external DTDs or entities.
        doc.XmlResolver = Nothing
        Try
            doc.LoadXml(strData)
            For Each child As XmlElement In doc
                If child.Name = "Control" Then
                    ' The With block sets properties on source, while position, size and the base
                    ' colors are assigned to Me. The public IngestXML passes Me, so both refer to
                    ' the same control.
                    For Each sub_child As XmlElement In child
                        With source
                            'Stores and sets the appropriate values based on the XML Values
                            Select Case sub_child.Name.ToString.ToLower
                                Case "type" 'Ignore this one
                                Case "name"
                                    .VB6Tag = Trim(sub_child.InnerText)
                                Case "caption"
                                    'Looks like this is ignored.....
                                Case "top" : Me.Top = TwipsToPixelsV(Me, Val(sub_child.InnerText))
                                ' Position and size arrive in twips and are converted with this
                                ' control's DPI.
                                Case "left" : Me.Left = TwipsToPixelsH(Me, Val(sub_child.InnerText))
                                Case "width" : Me.Width = TwipsToPixelsH(Me, Val(sub_child.InnerText))
                                Case "height" : Me.Height = TwipsToPixelsV(Me, Val(sub_child.InnerText))
                                ' Val reads &H-prefixed hexadecimal text, so the base colors
                                ' written by ToXML come back as the same OLE integer.
                                Case "backcolor" : Me.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Val(sub_child.InnerText))
                                Case "forecolor" : Me.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Val(sub_child.InnerText))
                                    'Boolean Values
                                Case "facevisible" : .FaceVisible = CBool(sub_child.InnerText)
                                Case "digital" : .Digital = CBool(sub_child.InnerText)
                                Case "military" : .Military = CBool(sub_child.InnerText)
                                Case "facenumbers" : .FaceNumbers = CBool(sub_child.InnerText)
                                    'Integer Values
                                Case "clockwidth" : .ClockWidth = CInt(sub_child.InnerText)
                                Case "clockheight" : .ClockHeight = CInt(sub_child.InnerText)
                                Case "clocktop" : .ClockTop = CInt(sub_child.InnerText)
                                Case "clockleft" : .ClockLeft = CInt(sub_child.InnerText)
                                Case "backgroundpicture" : .BackGroundPicture = sub_child.InnerText
                                Case "backgroundimagestretch" : .BackgroundImageStretch = CBool(sub_child.InnerText)
                                Case "autosizeclock" : .AutoSizeClock = CBool(sub_child.InnerText)
                                    'String Values
                                Case "fontname" : .FontName = sub_child.InnerText
                                    'Float Values
                                Case "fontsize" : .FontSize = CDbl(sub_child.InnerText)
                                    'Boolean Values
                                Case "fontbold" : .FontBold = CBool(sub_child.InnerText)
                                Case "fontunderline" : .FontUnderline = CBool(sub_child.InnerText)
                                Case "fontitalic" : .FontItalic = CBool(sub_child.InnerText)
                                    'Integer Values
                                Case "longhashcolor" : .LongHashColor = CInt(sub_child.InnerText)
                                Case "shorthashcolor" : .ShortHashColor = CInt(sub_child.InnerText)
                                Case "facebordercolor" : .FaceBorderColor = CInt(sub_child.InnerText)
                                    'String Values
                                Case "offset" : .OffSet = sub_child.InnerText
                                    'Boolean Values
                                Case "elementhands" : .ElementHands = CBool(sub_child.InnerText)
                            End Select
                        End With
                    Next
                    ' Any later Control elements are not read.
                    Exit Sub
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' MousePosition is in screen coordinates, so MouseX and MouseY give the cursor's position on
    ''' the screen in twips, not its position relative to the control.
    ''' </summary>
    Public ReadOnly Property MouseX() As Single
        Get
            Return PixelsToTwipsH(Me, Windows.Forms.Control.MousePosition.X)
        End Get
    End Property

    Public ReadOnly Property MouseY() As Single
        Get
            Return PixelsToTwipsV(Me, Windows.Forms.Control.MousePosition.Y)
        End Get
    End Property

    ''' <summary>
    ''' Reads back as an optional minus sign followed by two-digit absolute hours, minutes and
    ''' seconds: minus ninety minutes gives -01:30:00. Only those three components are written.
    ''' </summary>
    Public Property OffSet() As String
        Get
            Return ([String].Format("{0}{1:D2}:{2:D2}:{3:D2}", If(prvtOffset.Ticks < 0, "-", ""), Math.Abs(prvtOffset.Hours), Math.Abs(prvtOffset.Minutes), Math.Abs(prvtOffset.Seconds)))

        End Get
        Set(ByVal value As String)
            ' Text that TimeSpan.Parse rejects is ignored and the previous offset stays. There is
            ' no redraw here; the next tick's time string reflects the new offset.
            Try
                prvtOffset = TimeSpan.Parse(value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Free text written to XML as both Name and Caption and read back from Name; drawing does not
    ''' use it.
    ''' </summary>
    Public Property VB6Tag() As String
        Get
            Return prvtVB6Tag
        End Get
        Set(ByVal value As String)
            prvtVB6Tag = value
        End Set
    End Property

    ''' <summary>
    ''' Switches between arrow-shaped hour and minute hands with a red second hand, and plain line
    ''' hands, redrawing at once.
    ''' </summary>
    Public Property ElementHands() As Boolean
        Get
            Return prvtElementHands
        End Get
        Set(ByVal value As Boolean)
            prvtElementHands = value
            DrawClock()
        End Set
    End Property

#Region "Unused Events"

#Region "Custom font fix"

    ''' <summary>
    ''' These forward to the parameterless COM events in the same way as the pnlBackground handlers.
    ''' </summary>
    Private Sub lblDigital_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Click()
    End Sub

    Private Sub lblDigital_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseDown()
    End Sub

    Private Sub lblDigital_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseUp()
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Paint on the control itself shows the same buffered frame as the panel's Paint.
    ''' </summary>
    Private Sub SAClockInterop_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Repaint()
    End Sub
#End Region

End Class
