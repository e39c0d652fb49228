''' <summary>
''' Signature for handlers that receive a sender and a BooleanEventArgs payload.
''' </summary>
Public Delegate Sub BooleanEventHandler(ByVal sender As Object, ByVal e As BooleanEventArgs)
