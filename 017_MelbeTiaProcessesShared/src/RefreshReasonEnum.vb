''' <summary>
''' Reasons passed to a sheet refresh: manual, refresh on enter, or internal.
''' </summary>
Public Enum RefreshReasonEnum As Byte
    Manual = 1
    RefreshOnEnter = 2
    Internal = 3
End Enum
