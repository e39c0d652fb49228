''' <summary>
''' Chooses whether a currency edit adds a new currency or edits one.
''' </summary>
Public Enum CurrencyEditModeEnum
    AddCurrency
    EditCurrency
End Enum
