' Carries the SocketError code reported when a connection is reset.
Imports System.Net.Sockets

Public Class PFSConnectionResetEventArgs
    Inherits System.EventArgs

    Public SocketErrorCode As SocketError

    Public Sub New(ByVal err As SocketError)
        SocketErrorCode = err
    End Sub

End Class
