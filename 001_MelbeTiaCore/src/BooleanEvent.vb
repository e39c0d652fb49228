''' <summary>
''' Wraps a Boolean in a BooleanEventArgs and raises EventRaised with it. FireEvent is the only way
''' in, and handlers always receive Nothing as the sender.
''' </summary>
Public Class BooleanEvent

#Region " Events "

    Public Event EventRaised As BooleanEventHandler

#End Region

#Region " Private methods "

    Private Sub OnEventRaised( _
                              ByVal sender As Object, _
                              ByVal e As BooleanEventArgs)
        RaiseEvent EventRaised(sender, e)
    End Sub

#End Region

#Region " Public methods "

    Public Sub FireEvent(ByVal value As Boolean)
        Me.OnEventRaised( _
                         Nothing, _
                         New BooleanEventArgs(value))
    End Sub

#End Region

End Class
