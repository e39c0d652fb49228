''' <summary>
''' Chooses whether a data file edit adds a new file or edits one.
''' </summary>
Public Enum DatafileEditModeEnum
    AddDatafile
    EditDatafile
End Enum
