Imports ADODB

''' <summary>
''' The constants are typed as ADODB.CursorLocationEnum, so each can be assigned directly to an ADO
''' CursorLocation property without a cast.
''' </summary>
Public Module _Constants

    'Access Cursor Location
    Public Const DEFAULT_CURSOR_LOCATION_ACCESS As CursorLocationEnum = CursorLocationEnum.adUseServer
    'SQLServer Cursor Location
    Public Const DEFAULT_CURSOR_LOCATION_SQL_SERVER As CursorLocationEnum = CursorLocationEnum.adUseClient

    'MYOB Cursor Location
    Public Const DEFAULT_CURSOR_LOCATION_MYOB As CursorLocationEnum = CursorLocationEnum.adUseServer
    'sage exo uses sql server
    Public Const DEFAULT_CURSOR_LOCATION_MYOB_EXO As CursorLocationEnum = CursorLocationEnum.adUseClient

    'MYSQL Cursor Location
    Public Const DEFAULT_CURSOR_LOCATION_MY_SQL As CursorLocationEnum = CursorLocationEnum.adUseClient

    'SageACT Cursor Location - OLDER VERSIONS
    Public Const DEFAULT_CURSOR_LOCATION_SAGE_ACT As CursorLocationEnum = CursorLocationEnum.adUseClient

End Module
