''' <summary>
''' Signature for handlers that receive a sender and a TextEventArgs payload.
''' </summary>
Public Delegate Sub TextEventHandler(ByVal sender As Object, ByVal e As TextEventArgs)
