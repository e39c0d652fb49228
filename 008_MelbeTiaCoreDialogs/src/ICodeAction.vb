''' <summary>
''' Declares a parameterless callback delegate plus help and key-bound action contracts.
''' </summary>
Public Delegate Sub KeyCodeDelegate()

#Region "IKeyCodeMethod"
Public Interface IHelpAction

  Sub ShowHelp()

End Interface

Public Interface IKeyCodeMethod

  Sub Invoke()
  ReadOnly Property Key() As System.Windows.Forms.Keys

End Interface
#End Region
