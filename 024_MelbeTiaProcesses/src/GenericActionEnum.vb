''' <summary>
''' Two generic actions, Check (0) and Manage (1), chosen by callers.
''' </summary>
Public Enum GenericActionEnum
    Check
    Manage
End Enum
