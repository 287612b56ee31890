''' <summary>
''' Per-meter subscription: client port IDs to forward to, router and port numbers for output, and a
''' channel count (-1 means unknown, and data is passed unchanged).
''' </summary>
Public Class clsMeterSubscription
    Friend collClientPorts As New Collection
    Friend strMeterLocation As String
    Friend lngPathfinderPort As Long
    Friend lngPathfinderRouter As Long
    Friend lngChannels As Long = -1
    Friend MeterData As New clsMeter
    Friend Key As String

End Class
