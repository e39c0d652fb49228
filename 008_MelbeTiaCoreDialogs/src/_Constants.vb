Public Module _Constants
  ''' <summary>
  ''' Two-value result, separate from the Windows Forms DialogResult.
  ''' </summary>
  Public Enum DialogResultEnum
    OK
    Cancel
  End Enum
End Module
