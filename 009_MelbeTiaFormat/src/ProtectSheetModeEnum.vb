''' <summary>
''' Chooses which switch ProtectWorksheet checks; LeaveAllFigures equals ProtectRefreshing.
''' </summary>
Public Enum ProtectSheetModeEnum

  ProtectRefreshing = 0
  ProtectPublishing = 1
  LeaveAllFigures = ProtectRefreshing

End Enum
