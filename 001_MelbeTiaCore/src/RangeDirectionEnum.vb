''' <summary>
''' Four orientation choices: none, horizontal only, vertical only, or both at once.
''' </summary>
Public Enum RangeDirectionEnum
    NoDirection
    Horizontal
    Vertical
    BothDirection
End Enum
