''' <summary>
''' Wraps a TableFilterEnum value and maps it to the table-name prefixes that belong to that group
''' and to a display label. GetFilterPrefixes returns an empty array for filters with no prefix,
''' such as All and AllSelected. Equals matches a TableFilter or a bare enum value with the same
''' Value.
''' </summary>
Public Class TableFilter

  ''' <summary>
  ''' These are the display labels that ToString returns for each filter value.
  ''' </summary>
  Private Const TABLE_FILTER_ALL As String = "(All)"
  Private Const TABLE_FILTER_ALL_SELECTED As String = "(All Selected)"
  Private Const TABLE_FILTER_MYOB As String = "MYOB AccountRight Classic (19.10 or lower)"
  Private Const TABLE_FILTER_GALTAREX As String = "MYOB AccountRight Live (2013 or higher)"
  Private Const TABLE_FILTER_MYOB_EXO As String = "MYOB Exo"
  Private Const TABLE_FILTER_QUICKBOOKS As String = "Quickbooks"
  Private Const TABLE_FILTER_STANDARD As String = "(Standardised)"
  Private Const TABLE_FILTER_SYSTEM As String = "(System)"
  Private Const TABLE_FILTER_XERO As String = "Xero"

  Private m_intValue As TableFilterEnum

  Public Sub New()

    MyBase.New()

    m_intValue = TableFilterEnum.All

  End Sub

  Public Sub New(value As TableFilterEnum)

    MyBase.New()

    m_intValue = value

  End Sub

  Public Property Value() As TableFilterEnum
    Get
      Return m_intValue
    End Get
    Set(value As TableFilterEnum)
      m_intValue = value
    End Set
  End Property

  ''' <summary>
  ''' For example, Standard yields {"BUDGETLINK_", "STANDARD_"} and System yields {"SYSTEM_"}.
  ''' </summary>
  Public Function GetFilterPrefixes() As String()

    Select Case m_intValue
      Case TableFilterEnum.Standard : Return {"BUDGETLINK_", "STANDARD_"}
      Case TableFilterEnum.System : Return {"SYSTEM_"}
      Case TableFilterEnum.MYOBExo : Return {"EXO_"}
      Case TableFilterEnum.MYOB : Return {"MYOB_"}
      Case TableFilterEnum.GALTAREX : Return {"GALTAREX_"}
      Case TableFilterEnum.QuickBooks : Return {"QUICKBOOKS_"}
      Case TableFilterEnum.Xero : Return {"XERO_"}
      ' All, AllSelected and any other value get an empty array rather than Nothing, so callers
      ' can loop over the result without a null check.
      Case Else : Return New String() {}
    End Select

  End Function

  Public Overrides Function ToString() As String

    Dim strString As String = ""

    ' A value with no case below leaves the label as empty text.
    Select Case m_intValue
      Case TableFilterEnum.All : strString = TABLE_FILTER_ALL
      Case TableFilterEnum.AllSelected : strString = TABLE_FILTER_ALL_SELECTED
      Case TableFilterEnum.MYOB : strString = TABLE_FILTER_MYOB
      Case TableFilterEnum.MYOBExo : strString = TABLE_FILTER_MYOB_EXO
      Case TableFilterEnum.GALTAREX : strString = TABLE_FILTER_GALTAREX
      Case TableFilterEnum.QuickBooks : strString = TABLE_FILTER_QUICKBOOKS
      Case TableFilterEnum.Standard : strString = TABLE_FILTER_STANDARD
      Case TableFilterEnum.System : strString = TABLE_FILTER_SYSTEM
      Case TableFilterEnum.Xero : strString = TABLE_FILTER_XERO
    End Select

    ToString = strString

  End Function

  Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean

    If (obj Is Nothing) Then
      Return False
    ElseIf (obj Is Me) Then
      Return True
    ElseIf (TypeOf obj Is Global.MelbeTia.Data.Configuration.TableFilterEnum) Then
      Return Me.Value = CType(obj, Global.MelbeTia.Data.Configuration.TableFilterEnum)
    ElseIf (TypeOf obj Is TableFilter) Then
      Return Me.Value = CType(obj, TableFilter).Value
    Else
      Return False
    End If

  End Function

End Class
