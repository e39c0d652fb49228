''' <summary>
''' Lets MultiSelectionControl accept or reject checking or unchecking one item.
''' </summary>
Public Interface IMultiSelectionValidation
  Function Validate(ByVal objItem As Object, ByVal bolSelected As Boolean) As Boolean
End Interface
