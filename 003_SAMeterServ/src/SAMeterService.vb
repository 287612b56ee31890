''' <summary>
''' The Windows service: its start and stop are DataMod's.
''' </summary>
Public Class SAMeterService
    Inherits System.ServiceProcess.ServiceBase

    Public Sub New()
        Me.ServiceName = "SAMeterServ"
    End Sub

    Shared Sub Main()
        System.ServiceProcess.ServiceBase.Run(New SAMeterService)
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        DataMod.StartService()
    End Sub

    Protected Overrides Sub OnStop()
        DataMod.StopService()
    End Sub

End Class
