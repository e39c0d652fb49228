''' <summary>
''' Two budget count actions, GetData (0) and VersionControl (1).
''' </summary>
Public Enum BudgetCountActionEnum
    GetData
    VersionControl
End Enum
