''' <summary>
''' Carries a refreshed list to update handlers such as PFSCachedGetListList.UpdateGetList.
''' </summary>
Public Class PFSCachedGetListUpdateEventArgs
    Inherits System.EventArgs

    Public UpdatedGetList As PFSCachedGetList

    Public Sub New(ByVal list As PFSCachedGetList)
        UpdatedGetList = list
    End Sub

End Class
