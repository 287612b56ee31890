''' <summary>
''' Carries a list name, a callback and an optional string tag (empty by default); the constructor
''' leaves GetList unset.
''' </summary>
Public Class PFSGetListRequest
    Public GetListName As String
    Public RequestCallback As PFSGetListRequestCallback
    Public StringTag As String
    Public GetList As PFSCachedGetList

    Public Sub New(listName As String, callback As PFSGetListRequestCallback, Optional tag As String = "")
        Me.GetListName = listName
        Me.RequestCallback = callback
        Me.StringTag = tag
    End Sub
End Class
