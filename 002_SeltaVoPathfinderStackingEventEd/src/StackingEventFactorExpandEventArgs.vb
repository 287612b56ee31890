''' <summary>
''' Event data that hands handlers a dictionary of cached get lists keyed by string.
''' </summary>
Public Class StackingEventFactorExpandEventArgs
    Inherits EventArgs
    Public GetLists As Dictionary(Of String, PFSCachedGetList)
    Public Sub New(ByVal getLists As Dictionary(Of String, PFSCachedGetList))
        Me.GetLists = getLists
    End Sub
End Class
