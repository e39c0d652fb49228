''' <summary>
''' Byte-backed codes 1 to 4 for handling a unique name; MustRename in UpgradeSettingUniqueNames
''' tests only for Rename.
''' </summary>
Public Enum UpgradeSettingUniqueNameMethodEnum As Byte
    Rename = 1
    Skip = 2
    FindAdd = 3
    FindUpdate = 4
End Enum
