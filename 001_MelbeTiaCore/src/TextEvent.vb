Public Class TextEvent
    Public Event EventRaised As TextEventHandler

    ''' <summary>
    ''' The code that will be executed when a classe's event is raised
    ''' </summary>
    ''' <param name="sender">The object raising the event</param>
    ''' <param name="e"></param>
    Private Sub OnEventRaised(ByVal sender As Object, ByVal e As TextEventArgs)
        RaiseEvent EventRaised(sender, e)
    End Sub

    ''' <summary>
    ''' Initiates the code to raise the event
    ''' </summary>
    Public Sub FireEvent(ByVal strText As String)
        ' The sender is always Nothing, and each call wraps strText in a new TextEventArgs.
        OnEventRaised(Nothing, New TextEventArgs(strText))
    End Sub
End Class
