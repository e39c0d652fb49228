''' <summary>
''' Byte-backed codes 1 to 3 that pick a default-value algorithm; an unset value of 0 matches no
''' member.
''' </summary>
Public Enum UpgradeSettingDefaultValueAlgorithmEnum As Byte
    SetValue = 1
    SetIndex = 2
    SetNow = 3
End Enum
