''' <summary>
''' Holds one port's configuration, such as its ID, type, connection settings and end-of-message
''' marker, and is marked serializable.
''' </summary>
<Serializable()>
Public Class clsPortInfo

    Public PortID As Long
    Public PortType As enumPortType
    Public PortName As String
    Public PortDescription As String
    Public PortSettings As String
    ''' <summary>
    ''' clsPFData sets this to vbCrLf so that DataReceived fires once per complete message.
    ''' </summary>
    Public PortEOM As String
    Public PortInitData As String

    Public Enum enumPortType
        enmSerial = 0
        enmTCPServer = 1
        enmUDPServer = 2
        enmTCPClient = 3
        enmUDPClient = 4
        enmAxiaDriverGPO = 5
    End Enum

End Class
