''' <summary>
''' Signature for callbacks that take one untyped parameter and return nothing.
''' </summary>
Public Delegate Sub CodeEventDelegate(ByVal parameter As Object)
