' Stand-in for the Windows service manager behind System.ServiceProcess.ServiceController, whose
' members throw NotImplementedException under Mono on Linux. Part 001 references this library in
' place of System.ServiceProcess. Each service's state lives in a text file named after the service
' in one folder: the environment variable SERVICE_STATE_FOLDER, else "services" under the temp
' folder. A service is installed when its file exists; the file holds a ServiceControllerStatus name.
Imports System.IO

Namespace System.ServiceProcess
    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController
        Inherits ComponentModel.Component

        Private m_ServiceName As String = String.Empty
        Private m_Status As ServiceControllerStatus
        Private m_StatusRead As Boolean

        Public Property ServiceName As String
            Get
                Return m_ServiceName
            End Get
            Set(value As String)
                m_ServiceName = value
                m_StatusRead = False
            End Set
        End Property

        ''' <summary>Read from the service's file once after each Refresh, and kept until the next.</summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If Not m_StatusRead Then
                    m_Status = ReadStatus()
                    m_StatusRead = True
                End If
                Return m_Status
            End Get
        End Property

        Public Sub Refresh()
            m_StatusRead = False
        End Sub

        Public Sub Start()
            If ReadStatus() = ServiceControllerStatus.Running Then Throw New InvalidOperationException("Service " & m_ServiceName & " is already running.")
            WriteStatus(ServiceControllerStatus.Running)
        End Sub

        Public Sub [Stop]()
            If ReadStatus() = ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("Service " & m_ServiceName & " is not started.")
            WriteStatus(ServiceControllerStatus.Stopped)
        End Sub

        Public Sub [Continue]()
            If ReadStatus() = ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("Service " & m_ServiceName & " is not started.")
            WriteStatus(ServiceControllerStatus.Running)
        End Sub

        Private Function StateFile() As String
            Dim folder As String = Environment.GetEnvironmentVariable("SERVICE_STATE_FOLDER")
            If String.IsNullOrEmpty(folder) Then folder = Path.Combine(Path.GetTempPath(), "services")
            Return Path.Combine(folder, m_ServiceName)
        End Function

        Private Function ReadStatus() As ServiceControllerStatus
            If String.IsNullOrEmpty(m_ServiceName) OrElse Not File.Exists(StateFile()) Then
                Throw New InvalidOperationException("Service " & m_ServiceName & " was not found on computer '.'.")
            End If
            Return DirectCast([Enum].Parse(GetType(ServiceControllerStatus), File.ReadAllText(StateFile()).Trim(), True), ServiceControllerStatus)
        End Function

        Private Sub WriteStatus(status As ServiceControllerStatus)
            File.WriteAllText(StateFile(), status.ToString())
            m_StatusRead = False
        End Sub
    End Class
End Namespace
