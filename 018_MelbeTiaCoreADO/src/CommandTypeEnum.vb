''' <summary>
''' These numbers match ADO's own CommandTypeEnum, so a member can be cast and passed where ADO
''' expects a command type. Changing any value breaks that.
''' </summary>
Public Enum CommandTypeEnum
    'Command type enumerations link commands
    adCmdFile = 256         'Indicates that CommandText should be evaluated as the filename of a previously persisted recordset.
    adCmdStoredProc = 4     'Indicates that the CommandText is a stored procedure.
    adCmdTable = 2          'Indicates that ADO should generate a SQL SELECT query to return all rows from the table named in CommandText.
    adCmdTableDirect = 512  'Indicates that the value in CommandText is the name of a table from which all rows are returned.
    adCmdText = 1           'Indicates that the CommandText is a textual definition of a Command or Stored Procedure call.
    adCmdUnknown = 8        'Default Value indicates that the type of command in the CommandText property is not known to be one of the other CommandTypeEnum constants.
    adCmdUnspecified = -1   'Does not specify the command type argument.
End Enum
