Public Module _Constants
  ''' <summary>
  ''' Two-value result, separate from the Windows Forms DialogResult.
  ''' </summary>
  Public Enum DialogResultEnum
    OK
    Cancel
    ' Other names callers give the same two results.
    Ok_Renamed = OK
    vbOK = OK
    DialogOK = OK
    lngDialogResultOK = OK
    Positive = OK
    Cancelled = Cancel
    DialogCancel = Cancel
    Negative = Cancel
  End Enum
End Module
