''' <summary>
''' Chooses whether system or user-defined data warehouses are being managed.
''' </summary>
Public Enum ManageDataWarehousesModeEnum
    ManageSystemDataWarehouses
    ManageUserDefinedDataWarehouses
End Enum
