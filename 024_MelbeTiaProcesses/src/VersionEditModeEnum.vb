''' <summary>
''' Chooses whether a version edit adds a new version or edits one.
''' </summary>
Public Enum VersionEditModeEnum
    AddVersion
    EditVersion
End Enum
