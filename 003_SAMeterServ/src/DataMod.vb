Partial Module DataMod

    ''' <summary>
    ''' Creates the meter clients' port (a TCP server on LISTENPORT) with its handlers and the
    ''' Pathfinder data client, and connects to the Pathfinder server. With DEPENDS_ON_PFS_DATA the
    ''' clients' port opens once the address book has loaded (m_PFData_ReceivedPortList).
    ''' </summary>
    Friend Sub RefreshPorts()
        m_SubScripData = New System.Text.StringBuilder
        m_SubScripPort = New clsTCPServer
        With m_SubScripPort.PortInfo
            .PortSettings = CStr(LISTENPORT)
            .PortEOM = vbCrLf
            .PortType = clsPortInfo.enumPortType.enmTCPServer
        End With
        AddHandler m_SubScripPort.DataReceived, AddressOf SubscripPortDataReceived
        AddHandler m_SubScripPort.PortStateChanged, AddressOf SubscripPortStateChanged
        AddHandler m_SubScripPort.ClearClientSubscriptions, AddressOf SubscripPort_ClearClientSubscriptions

        m_PFData = New clsPFData
        m_PFData.OpenPort()
        If Not DEPENDS_ON_PFS_DATA Then
            m_SubScripPort.PortOpen = True
        End If
    End Sub

End Module
