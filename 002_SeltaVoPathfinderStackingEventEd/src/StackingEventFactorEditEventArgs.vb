''' <summary>
''' Event data naming a factor by its Selector role, plus Indexes, the indexes of the factors above
''' it, kept as the same array reference.
''' </summary>
Public Class StackingEventFactorEditEventArgs
    Inherits EventArgs

    Property Indexes As Integer()
    Property Selector As StackingEventFactorFullRole
    ''' <param name="indexes">The factor indexes above this one</param>
    Public Sub New(ByVal selector As StackingEventFactorFullRole, ByVal indexes As Integer())
        Me.Selector = selector
        Me.Indexes = indexes
    End Sub
End Class
