''' <summary>
''' Run performs the work; CodeEvent (from ICodeable) and FinishedEvent expose its events.
''' </summary>
Public Interface ISimpleProgressableAction
  Inherits ICodeable

  Sub Run()

  ReadOnly Property FinishedEvent() As SimpleEvent

End Interface
