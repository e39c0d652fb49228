''' <summary>
''' Chooses whether a data warehouse edit adds a new one or edits one.
''' </summary>
Public Enum DataWarehouseEditModeEnum
    AddDataWarehouse
    EditDataWarehouse
End Enum
