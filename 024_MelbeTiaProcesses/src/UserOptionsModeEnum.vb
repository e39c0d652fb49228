''' <summary>
''' Two modes, None and GetData; SetOptions is an alias equal to None (0).
''' </summary>
Public Enum UserOptionsModeEnum
    None
    GetData
    SetOptions = None
End Enum
