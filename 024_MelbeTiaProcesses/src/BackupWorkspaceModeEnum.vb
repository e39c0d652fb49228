''' <summary>
''' Eight backup workspace modes, valued 0 (Generic) through 7 (Silent) by declaration order.
''' </summary>
Public Enum BackupWorkspaceModeEnum
    Generic
    Manual
    ManageDataFiles
    ManageDataWarehouses
    ManageVersions
    ClearData
    Quit
    Silent
End Enum
