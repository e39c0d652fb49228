''' <summary>
''' Signature for handlers that receive a sender and a RenameEventArgs payload.
''' </summary>
Public Delegate Sub RenameEventHandler(ByVal sender As Object, ByVal e As RenameEventArgs)
