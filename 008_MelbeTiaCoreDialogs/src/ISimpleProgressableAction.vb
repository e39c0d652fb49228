''' <summary>
''' Run performs the work; the two properties expose its events.
''' </summary>
Public Interface ISimpleProgressableAction

  Sub Run()

  ReadOnly Property CodeEvent() As CodeEvent
  ReadOnly Property FinishedEvent() As SimpleEvent

End Interface
