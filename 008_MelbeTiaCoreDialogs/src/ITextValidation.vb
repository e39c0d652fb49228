''' <summary>
''' Contract that accepts or rejects a string value by returning a Boolean.
''' </summary>
Public Interface ITextValidation
  Function ValidateText(ByVal strValue As String) As Boolean
End Interface
