''' <summary>
''' Meter fields; polling uses boolDST to choose OCH or ICH and intIONumber as the channel.
''' </summary>
Class clsMeter
    Public intLeftPeek As Integer
    Public intRightPeek As Integer
    Public intLeftRMS As Integer
    Public intRightRMS As Integer
    Public boolDST As Boolean
    Public intIONumber As Integer
End Class
