' Base port implementing DataMod.IPort, whose overridable members do nothing or report a fixed
' state until a derived port class overrides them. Derived classes report incoming text and state
' changes through TripDataReceived and TripPortStateChanged, which raise the interface events to
' handlers such as the device class. Replacing PortInfo hands the previous settings to
' PortInfoChanged so a subclass can react.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Class clsGenericPort


    Implements DataMod.IPort

    ''' <summary>
    ''' A default settings object, so PortInfo fields such as PortEOM can be set without assigning
    ''' PortInfo first.
    ''' </summary>
    Private prvtPortInfo As New clsPortInfo()


    Friend Event DataReceived As DataMod.IPort.DataReceivedEventHandler Implements DataMod.IPort.DataReceived
    Friend Event PortStateChanged As DataMod.IPort.PortStateChangedEventHandler Implements DataMod.IPort.PortStateChanged

    Friend Overridable Property PortOpen As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Friend Overridable Sub SendData(ByVal strData As String, Optional ByVal lngSubID As Long = -1) Implements DataMod.IPort.SendData

    End Sub

    Friend Overridable ReadOnly Property PortState() As String
        Get
            Return "Generic Unknown State"
        End Get

    End Property

    Friend Property PortInfo() As clsPortInfo
        Get
            Return prvtPortInfo
        End Get
        Set(value As clsPortInfo)
            ' The new value is stored before the hook runs, so PortInfoChanged sees the new
            ' settings through PortInfo and the old ones through its argument. Any failure is
            ' rethrown as a generic Exception carrying the error text.
            Try
                Dim OldInfo As clsPortInfo
                OldInfo = prvtPortInfo
                prvtPortInfo = value
                PortInfoChanged(OldInfo)
            Catch
                Throw New Exception("Generic Port Set PortIfno Error - " & Err.Description)
            End Try
        End Set

    End Property

    Friend Overridable Sub PortInfoChanged(ByVal OldInfo As clsPortInfo)

    End Sub

    ''' <summary>
    ''' Visual Basic lets only the declaring class raise an event, so derived port classes call
    ''' these wrappers instead.
    ''' </summary>
    Friend Sub TripDataReceived(ByRef strData As String, ByVal lngPortID As Long, Optional ByVal lngSubID As Long = -1)
        RaiseEvent DataReceived(strData, lngPortID, lngSubID)
    End Sub

    Friend Sub TripPortStateChanged(ByRef strState As String, ByVal lngPortID As Long)
        RaiseEvent PortStateChanged(strState, lngPortID)
    End Sub

    Private Sub RaiseEventSafe(ByVal ev As [Delegate], ByRef args() As Object)

        If ev IsNot Nothing Then
            For Each handler As [Delegate] In ev.GetInvocationList()
                Dim synchronized As Boolean = False
                Try
                    Dim syncInvoke As ISynchronizeInvoke = DirectCast(handler.Target, ISynchronizeInvoke)
                    If (syncInvoke IsNot Nothing) AndAlso syncInvoke.InvokeRequired Then
                        synchronized = True
                        syncInvoke.Invoke(handler, args)
                    Else
                        synchronized = True
                        handler.DynamicInvoke(args)
                    End If
                Catch ex As Exception
                    If Not synchronized Then
                        handler.DynamicInvoke(args)
                    End If
                End Try
            Next
        End If

    End Sub


End Class
