''' <summary>
''' An action whose code runs on the dialog's thread through the event it exposes.
''' </summary>
Public Interface ICodeable

  ReadOnly Property CodeEvent() As CodeEvent

End Interface
