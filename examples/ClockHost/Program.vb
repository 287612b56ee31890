' The host's part for the SAClockInterop ActiveX control: ClockHost [settings.xml]
' A form holds the control; a saved settings file is applied through IngestXML, as a host restores
' a saved control. The host prints the control's events, and its settings (ToXML) when it closes.
Module Program
    Private WithEvents m_Clock As New SAClockInterop.SAClockInterop

    Sub Main(args As String())
        Dim host As New Form With {.Text = "ClockHost", .ClientSize = New Drawing.Size(320, 320)}
        host.Controls.Add(m_Clock)
        If args.Length > 0 Then m_Clock.IngestXML(IO.File.ReadAllText(args(0)))
        AddHandler host.FormClosing, Sub() Console.WriteLine(m_Clock.ToXML())
        Application.Run(host)
    End Sub

    Private Sub m_Clock_Click() Handles m_Clock.Click
        Console.WriteLine("Click " & m_Clock.MouseX & " " & m_Clock.MouseY)
    End Sub

    Private Sub m_Clock_DblClick() Handles m_Clock.DblClick
        Console.WriteLine("DblClick " & m_Clock.MouseX & " " & m_Clock.MouseY)
    End Sub

    Private Sub m_Clock_MouseDown() Handles m_Clock.MouseDown
        Console.WriteLine("MouseDown " & m_Clock.MouseX & " " & m_Clock.MouseY)
    End Sub

    Private Sub m_Clock_MouseUp() Handles m_Clock.MouseUp
        Console.WriteLine("MouseUp " & m_Clock.MouseX & " " & m_Clock.MouseY)
    End Sub
End Module
