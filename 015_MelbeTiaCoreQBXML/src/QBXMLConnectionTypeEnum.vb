'QBXMLOpenConnectionType
Public Enum QBXMLConnectionTypeEnum
    ''' <summary>
    ''' Numbers are passed unchanged to OpenConnection2 as its connection type.
    ''' </summary>
    LocalQuickbooks = 1
    LocalQuickbooksLaunchUI = 3
    RemoteQuickbooks = 2 ' not supported
    QuickbooksOnline = 4
    Unknown = 0
End Enum
