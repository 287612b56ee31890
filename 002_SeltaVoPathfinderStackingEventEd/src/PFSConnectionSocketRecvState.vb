' Bundles a receiving socket, its byte buffer and the last response text.
Imports System.Net.Sockets

Public Class PFSConnectionSocketRecvState
    Public WorkSocket As Socket = Nothing
    Public Const BUFFER_SIZE As Integer = 1024
    ''' <summary>
    ''' VB declares arrays by upper bound, so this buffer holds BUFFER_SIZE + 1 = 1025 bytes.
    ''' </summary>
    Public buffer(BUFFER_SIZE) As Byte
    Public LastResponse As String
    Public DisposeToken As String
    Public LastResponseQueued As Boolean = True
End Class
