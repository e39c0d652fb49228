''' <summary>
'''  A (non-instantiable) class that encapsulates a range of a specific type of variable
''' </summary>
Public NotInheritable Class RangeWrapper
    ''' <summary>
    ''' The private constructor stops the class being created from outside; it has no other members.
    ''' </summary>
    Private Sub New()
    End Sub
End Class
