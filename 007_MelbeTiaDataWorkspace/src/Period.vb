''' <summary>
''' Holds shared constants: a default last month of the financial year, whose value 6 equals the
''' June index, and numeric month indexes running from 1 for January to 12 for December.
''' </summary>
Public Class Period

    '----------------------
    'Period Modification

    Public Const PERIOD_DEFAULT_LAST_MONTH_IN_FINANCIAL_YEAR As Long = 6

    '----------------------
    'Period Month Index

    Public Const MONTH_INDEX_JAN As Byte = 1
    Public Const MONTH_INDEX_FEB As Byte = 2
    Public Const MONTH_INDEX_MAR As Byte = 3
    Public Const MONTH_INDEX_APR As Byte = 4
    Public Const MONTH_INDEX_MAY As Byte = 5
    Public Const MONTH_INDEX_JUN As Byte = 6
    Public Const MONTH_INDEX_JUL As Byte = 7
    Public Const MONTH_INDEX_AUG As Byte = 8
    Public Const MONTH_INDEX_SEP As Byte = 9
    Public Const MONTH_INDEX_OCT As Byte = 10
    Public Const MONTH_INDEX_NOV As Byte = 11
    Public Const MONTH_INDEX_DEC As Byte = 12

End Class
