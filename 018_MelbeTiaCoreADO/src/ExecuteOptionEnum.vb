''' <summary>
''' These flags (16, 32, 64, 128, 1024, 2048) share no bits with CommandTypeEnum's 1, 2, 4, 8, 256
''' and 512, so they can be combined with Or. adExecuteUnspecified (-1) sets every bit and must not
''' be combined.
''' </summary>
Public Enum ExecuteOptionEnum
    adAsyncExecute = &H10           'Indicates that the command should execute asynchronously.
    adAsyncFetch = &H20             'Indicates that the remaining rows after the initial quantity specified in the CacheSize property should be retrieved asynchronously.
    adAsyncFetchNonBlocking = &H40  'Indicates that the main thread never blocks while retrieving. 
    adExecuteNoRecords = &H80       'Indicates that the command text is a command or stored procedure that does not return rows (for example, a command that only inserts data). If any rows are retrieved, they are discarded and not returned.
    adExecuteRecord = &H800         'Indicates that the CommandText is a command or stored procedure that returns a single row which should be returned as a Record object.
    adExecuteStream = &H400         'Indicates that the results of a command execution should be returned as a stream 
    adExecuteUnspecified = -1       'Indicates that the options for executing the command are not specified.
End Enum
