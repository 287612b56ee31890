' The host's part for the InteropServiceMonitor ActiveX control: ServiceMonitorHost <service name>
' It prints the control's Click and DblClick events.
Module Program
    Sub Main(args As String())
        Dim monitor As New InteropServiceMonitor.InteropUserControl With {.Location = New Drawing.Point(10, 10)}
        If args.Length > 0 Then monitor.ServiceName = args(0)
        AddHandler monitor.Click, Sub() Console.WriteLine("Click")
        AddHandler monitor.DblClick, Sub() Console.WriteLine("DblClick")
        Dim host As New Form With {.Text = "ServiceMonitorHost", .ClientSize = New Drawing.Size(200, 50)}
        host.Controls.Add(monitor)
        Application.Run(host)
    End Sub
End Module
