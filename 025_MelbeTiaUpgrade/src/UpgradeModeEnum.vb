''' <summary>
''' Chooses the upgrade operation; UpgradeData shares UpgradeWorkspace's value 1, so both names
''' compare equal.
''' </summary>
Public Enum UpgradeModeEnum
    UpgradeSoftware = 0
    UpgradeWorkspace = 1
    RestoreBudget = 2
    UpgradeData = UpgradeWorkspace
End Enum
