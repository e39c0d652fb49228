''' <summary>
''' Contract for a runnable action that reports its names, log file, modality and progress events.
''' </summary>
Public Interface IScrollingProgressableAction

  Sub Run()

  ReadOnly Property ProductName() As String
  ReadOnly Property ActionName() As String
  ReadOnly Property LogFilePath() As String
  ReadOnly Property IsModal() As Boolean
  ReadOnly Property Events() As ScrollingProgressEvents

End Interface
