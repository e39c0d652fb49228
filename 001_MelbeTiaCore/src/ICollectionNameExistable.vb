''' <summary>
''' Contract for a collection that reports whether a given name is already present.
''' </summary>
Public Interface ICollectionNameExistable
    Function Exists(ByVal strName As String) As Boolean
End Interface
