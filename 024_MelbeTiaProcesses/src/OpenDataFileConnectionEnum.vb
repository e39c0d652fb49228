''' <summary>
''' Six connection purposes; AdministerReckonDataFiles is an alias sharing Setup's value.
''' </summary>
Public Enum OpenDataFileConnectionEnum
    GetData
    WriteData
    Setup
    AuthoriseReckonAccounts
    Check
    None
    AdministerReckonDataFiles = Setup
End Enum
