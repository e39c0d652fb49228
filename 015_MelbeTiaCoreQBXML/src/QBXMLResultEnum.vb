''' <summary>
''' Outcome codes of the open, session and request calls; Success is zero, and each other value
''' names a failure cause.
''' </summary>
Public Enum QBXMLResultEnum
    Success = 0
    Invalid_Open_From_Other_Location = 1
    Invalid_Not_Administrator = 2
    Invalid_Not_Allowed = 3
    Invalid_Not_Installed = 4
    Invalid_Not_Ready = 5
    Invalid_Not_Running = 6
    Invalid_Cant_Open_Connection = 7
    Invalid_Cant_Begin_Session = 8
    Invalid_Unknown = 9
End Enum
