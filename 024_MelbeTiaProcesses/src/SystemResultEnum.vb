''' <summary>
''' Result codes with Success first, then failure codes named Invalid_ and grouped by prefix per
''' data source, ending with Invalid_Unknown. No member has an explicit value, so each takes its
''' position counted from 0: Success is 0, Invalid_Username_Password is 1, and so on down the list.
''' Inserting or reordering members therefore changes the number of every member after that point,
''' which matters wherever these codes are compared or kept as integers.
''' </summary>
Public Enum SystemResultEnum
    ''' <summary>
    ''' Success is 0, the default for any uninitialised variable of this type, so an unset result
    ''' reads as Success.
    ''' </summary>
    Success
    Invalid_Username_Password
    Invalid_MYOB_Different_Data_File
    Invalid_MYOB_File_Not_Copied
    Invalid_MYOB_File_Not_Found
    Invalid_MYOB_File_Not_Specified
    Invalid_MYOB_Missing_ODBC_Driver
    Invalid_MYOB_ODBC_Driver
    Invalid_MYOB_Not_Registered_For_ODBC '  Not sure if this still exists
    Invalid_MYOB_64_bit
    Invalid_MYOB_Catastrophic '            Not sure if this still exists
    Invalid_MYOBMAC_FileNotSpecified
    Invalid_MYOBMAC_FileMissing
    Invalid_GALTAREX_Access_Denied
    Invalid_GALTAREX_Cancelled
    Invalid_GALTAREX_Developer_Inactive
    Invalid_GALTAREX_Different_Data_File
    Invalid_GALTAREX_File_Version '           Version is too new for plugin, need to upgrade plugin
    Invalid_GALTAREX_File_Version_Not_Compatible '           Version is too new for plugin, need to upgrade plugin
    Invalid_GALTAREX_File_Not_Found
    Invalid_GALTAREX_File_Not_Specified
    Invalid_GALTAREX_My_MYOB_Login
    Invalid_GALTAREX_Server
    Invalid_GALTAREX_Server_Not_Specified
    Invalid_GALTAREX_API_Exception
    Invalid_GALTAREX_API_Required_Local
    Invalid_GALTAREX_API_Required_Cloud
    Invalid_GALTAREX_API_Server_Error
    Invalid_GALTAREX_Bad_Request
    Invalid_GALTAREX_App_Unauthorised
    Invalid_GALTAREX_App_Forbidden
    Invalid_GALTAREX_Item_Not_Found
    Invalid_GALTAREX_Item_Conflict
    Invalid_GALTAREX_Item_Removed
    Invalid_GALTAREX_Timeout
    Invalid_GALTAREX_TLS
    Invalid_GALTAREX_XML
    Invalid_QBXML_Open_From_Other_Location
    Invalid_QBXML_Not_Administrator
    Invalid_QBXML_Not_Allowed
    Invalid_QBXML_Not_Installed
    Invalid_QBXML_Not_Ready
    Invalid_QBXML_Not_Running
    Invalid_QBXML_Cant_Open_Connection
    Invalid_QBXML_Cant_Begin_Session
    Invalid_Quickbooks_Data_File_Path_Blank
    Invalid_Quickbooks_Data_File_Path_Missing
    Invalid_XERO_Cancelled
    Invalid_XERO_ConnectionAbnormallyTerminated
    Invalid_XERO_Consumer_Key_Unknown
    Invalid_XERO_DifferentDataFile
    Invalid_XERO_LimitExceeded_60PerMinute
    Invalid_XERO_LimitExceeded_5000PerDay
    Invalid_XERO_No_Tracking_Categories
    Invalid_XERO_10a_Nonce_Used
    Invalid_XERO_10a_Signature_Method_Rejected
    Invalid_XERO_10a_Signature_Invalid
    Invalid_XERO_10a_Timestamp_Refused
    Invalid_XERO_10a_Token_Rejected
    Invalid_XERO_Permission_Denied
    Invalid_XERO_Runtime_Exception
    Invalid_XERO_Timeout
    Invalid_XERO_TLS
    Invalid_XERO_Token_Expired
    Invalid_XERO_XML
    Invalid_XERO_20_InitialiseAccessCode
    Invalid_XERO_20_PickupAccessCode
    Invalid_CustomSample_NotSelected
    Invalid_CustomSample_Missing
    ''' <summary>
    ''' Invalid_Unknown holds 69, the highest value; appending new members after it leaves every
    ''' existing value unchanged.
    ''' </summary>
    Invalid_Unknown
End Enum
