''' <summary>
''' Packs a CodeEventDelegate and an optional parameter into a CodeEventArgs and raises EventRaised.
''' The one-argument FireEvent passes Nothing as the parameter, and the sender is always Nothing.
''' </summary>
Public Class CodeEvent

#Region " Events "

    Public Event EventRaised As CodeEventHandler

#End Region

#Region " Private methods "

    Private Sub OnEventRaised(ByVal sender As Object, ByVal e As CodeEventArgs)
        RaiseEvent EventRaised(sender, e)
    End Sub

#End Region

#Region " Public methods "

    Public Sub FireEvent(ByVal objDelegate As CodeEventDelegate)
        Me.FireEvent(objDelegate, Nothing)
    End Sub

    Public Sub FireEvent(ByVal objDelegate As CodeEventDelegate, ByVal objParameter As Object)
        Me.OnEventRaised(Nothing, New CodeEventArgs(objDelegate, objParameter))
    End Sub

#End Region

End Class
