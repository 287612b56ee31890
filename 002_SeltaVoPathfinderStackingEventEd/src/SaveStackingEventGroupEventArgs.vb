''' <summary>
''' Event data carrying a stacking event group to save, plus a Successful flag that starts False.
''' </summary>
Public Class SaveStackingEventGroupEventArgs
    Inherits EventArgs
    Public Successful As Boolean
    Public StackingEventGroupToSave As StackingEventGroup

    Public Sub New(ByVal group As StackingEventGroup)
        StackingEventGroupToSave = group
    End Sub
End Class
