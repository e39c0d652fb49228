''' <summary>
''' Signature for handlers that receive a sender and a CodeEventArgs payload.
''' </summary>
Public Delegate Sub CodeEventHandler(ByVal sender As Object, ByVal e As CodeEventArgs)
