''' <summary>
''' Three advanced data warehouse actions: browse, enable or get data.
''' </summary>
Public Enum AdvancedDataWarehouseManagementActionEnum
    BrowseDataWarehouse
    EnableDataWarehouse
    GetData
End Enum
