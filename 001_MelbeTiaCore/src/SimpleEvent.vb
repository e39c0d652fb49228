Imports System

''' <summary>
''' Wraps an event so that code outside the class can raise it through FireEvent.
''' </summary>
Public Class SimpleEvent
    Public Event EventRaised As EventHandler

    ''' <summary>
    ''' The code that will be executed when a classe's event is raised
    ''' </summary>
    ''' <param name="sender">The object raising the event</param>
    ''' <param name="e"></param>
    Private Sub OnEventRaised(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent EventRaised(sender, e)
    End Sub

    ''' <summary>
    ''' Initiates the code to raise the event
    ''' </summary>
    Public Sub FireEvent()
        ' The sender is always Nothing and the arguments are empty, so handlers cannot tell which
        ' object fired.
        OnEventRaised(Nothing, New EventArgs)
    End Sub
End Class
