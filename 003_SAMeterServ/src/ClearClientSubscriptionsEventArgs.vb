''' <summary>
''' Event arguments that carry one client identifier string, set by the constructor.
''' </summary>
Public Class ClearClientSubscriptionsEventArgs
    Inherits EventArgs

    Public ClientId As String

    Public Sub New(clientId As String)
        Me.ClientId = clientId
    End Sub
End Class
