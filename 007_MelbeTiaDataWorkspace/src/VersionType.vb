''' <summary>
''' Version Type Settings.
''' </summary>
Public Class VersionType
  Implements ICloneable

#Region " Constants "

  ''' <summary>
  ''' Each VERSION_TYPE_* string is the text form of one VersionTypeEnum member. The String
  ''' constructor reads these constants and ToString writes the same ones, so changing a spelling
  ''' changes both directions, and stored text that used the old spelling will no longer parse.
  ''' </summary>
  Private Const VERSION_TYPE_ACTUAL As String = "Actual"
  Private Const VERSION_TYPE_ACCRUALS_ADVANCED As String = "Accruals (Advanced)"
  Private Const VERSION_TYPE_ACCRUALS_BY_CATEGORY_1 As String = "Accruals (Category)"
  Private Const VERSION_TYPE_ACCRUALS_BY_JOB As String = "Accruals (Job)"
  Private Const VERSION_TYPE_ACCRUALS_BY_COMPANY As String = "Accruals (Company)"
  Private Const VERSION_TYPE_ACCRUALS_WEEKLY As String = "Accruals (Weekly)"
  Private Const VERSION_TYPE_BUDGET As String = "Budget"
  Private Const VERSION_TYPE_CASH_FLOW As String = "Cash Flow"
  Private Const VERSION_TYPE_CASH_FLOW_AGEING As String = "Cash Flow Ageing"
  Private Const VERSION_TYPE_COMMENTS As String = "Comments"
  Private Const VERSION_TYPE_CASH As String = "Cash"
  ''' <summary>
  ''' The text is "Cash CD CR" while the enum member is CashCRDR. Both conversions reference this
  ''' constant, so the pairing stays consistent in both directions.
  ''' </summary>
  Private Const VERSION_TYPE_CASH_CD_CR As String = "Cash CD CR"
  Private Const VERSION_TYPE_DATA_FILE_ACCOUNT_BUDGET As String = "Data File Account Budget"
  Private Const VERSION_TYPE_DATA_FILE_JOB_BUDGET As String = "Data File Job Budget"
  Private Const VERSION_TYPE_EXCHANGE_RATES_PL As String = "Exchange Rates PL"
  Private Const VERSION_TYPE_EXCHANGE_RATES_BS As String = "Exchange Rates BS"
  Private Const VERSION_TYPE_OPENING_BALANCE As String = "Opening Balance"
  Private Const VERSION_TYPE_OPENING_BALANCE_ENTRY As String = "Opening Balance Entry"
  Private Const VERSION_TYPE_OPENING_BALANCE_WEEKLY As String = "Opening Balance (Weekly)"
  Private Const VERSION_TYPE_ORDERS As String = "Orders"
  Private Const VERSION_TYPE_PAYABLES As String = "Payables"
  Private Const VERSION_TYPE_PRIOR_EXCHANGE_RATES_PL As String = "Prior Exchange Rates PL"
  Private Const VERSION_TYPE_PRIOR_EXCHANGE_RATES_BS As String = "Prior Exchange Rates BS"
  Private Const VERSION_TYPE_QUOTES As String = "Quotes"
  Private Const VERSION_TYPE_RECEIVABLES As String = "Receivables"
  Private Const VERSION_TYPE_SALES As String = "Sales"
  Private Const VERSION_TYPE_TIMESHEET_HOURS As String = "Timesheet Hours"
  Private Const VERSION_TYPE_UNKNOWN As String = "Unknown"
  ''' <summary>
  ''' The two VIRTUAL_* strings parse to the virtual enum members, and ToString writes them back, in
  ''' the same way as the other names.
  ''' </summary>
  Private Const VIRTUAL_VERSION_TYPE_OPENING_BALANCE_BUDGET As String = "Opening Balance Budget"
  Private Const VIRTUAL_VERSION_TYPE_LAST_YEAR As String = "Last Year"

  ''' <summary>
  ''' ToCaption uses these caption constants to group several version types under one heading.
  ''' VERSION_TYPE_CAPTION_BUDGET has the same text as VERSION_TYPE_BUDGET, but it serves the
  ''' caption mapping, not parsing.
  ''' </summary>
  Private Const VERSION_TYPE_CAPTION_ACCRUALS As String = "Accruals"
  Private Const VERSION_TYPE_CAPTION_BUDGET As String = "Budget"
  Private Const VERSION_TYPE_CAPTION_CASH As String = "Cash"
  Private Const VERSION_TYPE_CAPTION_CASH_FLOW As String = "Cash Flow"
  Private Const VERSION_TYPE_CAPTION_CASH_FLOW_AGEING As String = "Cash Flow Ageing"
  Private Const VERSION_TYPE_CAPTION_COMMENTS As String = "Comments"
  Private Const VERSION_TYPE_CAPTION_SPECIAL As String = "Special"
  Private Const VERSION_TYPE_CAPTION_SYSTEM As String = "System"

#End Region

#Region " Properties "

  ''' <summary>
  ''' Version Type Enumerator.
  ''' </summary>
  Private m_intValue As VersionTypeEnum

  ''' <summary>
  ''' Version Type Enumerator.
  ''' </summary>
  Public Property value() As VersionTypeEnum
    Get
      Return m_intValue
    End Get
    Set(ByVal Value As VersionTypeEnum)
      ' Assigning through this setter is what keeps RequiresYTD in step with the value. Any code
      ' that writes m_intValue directly must call SetRequiresYTD afterwards, as the constructors
      ' do.
      m_intValue = Value
      SetRequiresYTD()
    End Set
  End Property

  ''' <summary>
  ''' Determines if Year To Date information should be requested.
  ''' </summary>
  Private m_bolRequiresYTD As Boolean

  ''' <summary>
  ''' Determines if Year To Date information should be requested.
  ''' </summary>
  Public ReadOnly Property RequiresYTD() As Boolean
    Get
      ' This is a cached flag, recomputed by SetRequiresYTD on every value change rather than
      ' evaluated on each read.
      Return m_bolRequiresYTD
    End Get
  End Property

  ''' <summary>
  ''' Sets the requires YTD property.
  ''' </summary>
  Private Sub SetRequiresYTD()

    ' The YTD flag comes purely from the current enum value, with no other inputs, so calling this
    ' twice in a row gives the same result.
    Select Case m_intValue
      ' These eighteen members request year-to-date data. For example, AccrualsWeekly gives True,
      ' while CashFlowAgeing, which is absent from this list, gives False.
      Case VersionTypeEnum.Actual, VersionTypeEnum.Budget, VersionTypeEnum.Cash, VersionTypeEnum.CashCRDR, VersionTypeEnum.DataFileAccountBudget, VersionTypeEnum.DataFileJobBudget, VersionTypeEnum.Orders, VersionTypeEnum.Payables, VersionTypeEnum.Quotes, VersionTypeEnum.Receivables, VersionTypeEnum.Sales, VersionTypeEnum.CashFlow, VersionTypeEnum.AccrualsByCategory1, VersionTypeEnum.AccrualsAdvanced, VersionTypeEnum.AccrualsWeekly, VersionTypeEnum.TimesheetHours, VersionTypeEnum.AccrualsByCompany, VersionTypeEnum.AccrualsByJob
        m_bolRequiresYTD = True
      ' Every member not listed gets False, including Comments, the exchange rate and opening
      ' balance types, Unknown and both virtual members. A newly added enum member also lands here
      ' until it is added to the list above.
      Case Else
        m_bolRequiresYTD = False
    End Select

  End Sub

  ''' <summary>
  ''' Returns true if the version type is virtual, false otherwise.
  ''' </summary>
  Public ReadOnly Property IsVirtual() As Boolean
    Get
      ' Only VirtualLastYear is reported as virtual. VirtualOpeningBalanceBudget goes to Case Else
      ' and yields False.
      Select Case m_intValue

        Case VersionTypeEnum.VirtualLastYear
          Return True

        Case Else
          Return False

      End Select
    End Get
  End Property

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Default Constructor.
  ''' </summary>
  Public Sub New()
    ' A parameterless instance is Budget, so RequiresYTD starts as True. Clone uses this
    ' constructor and then overwrites the value.
    m_intValue = VersionTypeEnum.Budget
    SetRequiresYTD()
  End Sub

  ''' <summary>
  ''' Constructor using a given value.
  ''' </summary>
  Public Sub New(ByVal intValue As VersionTypeEnum)
    ' The enum value is stored as given, without a range check, and the YTD flag is derived from
    ' it straight away.
    m_intValue = intValue
    SetRequiresYTD()
  End Sub

  ''' <summary>
  ''' Constructor based on string value.
  ''' </summary>
  ''' <param name="value">The string values to base the enumerator value from.</param>
  Public Sub New(ByVal value As String)

    ' The text is matched against the constants above. A string that matches none of them leaves
    ' m_intValue at its field default, the enum's zero value, rather than setting Unknown; only
    ' the text "Unknown" selects Unknown.
    Select Case value

      Case VERSION_TYPE_ACTUAL
        m_intValue = VersionTypeEnum.Actual

      Case VERSION_TYPE_ACCRUALS_ADVANCED
        m_intValue = VersionTypeEnum.AccrualsAdvanced

      Case VERSION_TYPE_ACCRUALS_BY_CATEGORY_1
        m_intValue = VersionTypeEnum.AccrualsByCategory1

      Case VERSION_TYPE_ACCRUALS_BY_COMPANY
        m_intValue = VersionTypeEnum.AccrualsByCompany

      Case VERSION_TYPE_ACCRUALS_BY_JOB
        m_intValue = VersionTypeEnum.AccrualsByJob

      Case VERSION_TYPE_ACCRUALS_WEEKLY
        m_intValue = VersionTypeEnum.AccrualsWeekly

      Case VERSION_TYPE_BUDGET
        m_intValue = VersionTypeEnum.Budget

      Case VERSION_TYPE_CASH
        m_intValue = VersionTypeEnum.Cash

      Case VERSION_TYPE_CASH_CD_CR
        m_intValue = VersionTypeEnum.CashCRDR

      Case VERSION_TYPE_CASH_FLOW
        m_intValue = VersionTypeEnum.CashFlow

      Case VERSION_TYPE_CASH_FLOW_AGEING
        m_intValue = VersionTypeEnum.CashFlowAgeing

      Case VERSION_TYPE_COMMENTS
        m_intValue = VersionTypeEnum.Comments

      Case VERSION_TYPE_DATA_FILE_ACCOUNT_BUDGET
        m_intValue = VersionTypeEnum.DataFileAccountBudget

      Case VERSION_TYPE_DATA_FILE_JOB_BUDGET
        m_intValue = VersionTypeEnum.DataFileJobBudget

      Case VERSION_TYPE_EXCHANGE_RATES_PL
        m_intValue = VersionTypeEnum.ExchangeRatesPL

      Case VERSION_TYPE_EXCHANGE_RATES_BS
        m_intValue = VersionTypeEnum.ExchangeRatesBS

      Case VERSION_TYPE_OPENING_BALANCE
        m_intValue = VersionTypeEnum.OpeningBalance

      Case VERSION_TYPE_OPENING_BALANCE_ENTRY
        m_intValue = VersionTypeEnum.OpeningBalanceEntry

      Case VERSION_TYPE_OPENING_BALANCE_WEEKLY
        m_intValue = VersionTypeEnum.OpeningBalanceWeekly

      Case VERSION_TYPE_ORDERS
        m_intValue = VersionTypeEnum.Orders

      Case VERSION_TYPE_PAYABLES
        m_intValue = VersionTypeEnum.Payables

      Case VERSION_TYPE_PRIOR_EXCHANGE_RATES_PL
        m_intValue = VersionTypeEnum.PriorExchangeRatesPL

      Case VERSION_TYPE_PRIOR_EXCHANGE_RATES_BS
        m_intValue = VersionTypeEnum.PriorExchangeRatesBS

      Case VERSION_TYPE_QUOTES
        m_intValue = VersionTypeEnum.Quotes

      Case VERSION_TYPE_RECEIVABLES
        m_intValue = VersionTypeEnum.Receivables

      Case VERSION_TYPE_SALES
        m_intValue = VersionTypeEnum.Sales

      Case VERSION_TYPE_TIMESHEET_HOURS
        m_intValue = VersionTypeEnum.TimesheetHours

      Case VIRTUAL_VERSION_TYPE_LAST_YEAR
        m_intValue = VersionTypeEnum.VirtualLastYear

      Case VIRTUAL_VERSION_TYPE_OPENING_BALANCE_BUDGET
        m_intValue = VersionTypeEnum.VirtualOpeningBalanceBudget

      Case VERSION_TYPE_UNKNOWN
        m_intValue = VersionTypeEnum.Unknown

    End Select

    ' This runs after the Select so the flag reflects whichever value ended up in m_intValue,
    ' whether matched or left at its default.
    SetRequiresYTD()

  End Sub

#End Region

  ''' <summary>
  ''' Converts the version type to string.
  ''' </summary>
  Public Overrides Function ToString() As String

    ' This returns the same constant the String constructor accepts, so New
    ' VersionType(x.ToString()) gives back x's value for each member listed here. For example,
    ' OpeningBalanceWeekly becomes "Opening Balance (Weekly)", which parses back to
    ' OpeningBalanceWeekly.
    Select Case m_intValue

      Case VersionTypeEnum.Actual
        Return VERSION_TYPE_ACTUAL

      Case VersionTypeEnum.AccrualsAdvanced
        Return VERSION_TYPE_ACCRUALS_ADVANCED

      Case VersionTypeEnum.AccrualsByCategory1
        Return VERSION_TYPE_ACCRUALS_BY_CATEGORY_1

      Case VersionTypeEnum.AccrualsByCompany
        Return VERSION_TYPE_ACCRUALS_BY_COMPANY

      Case VersionTypeEnum.AccrualsByJob
        Return VERSION_TYPE_ACCRUALS_BY_JOB

      Case VersionTypeEnum.AccrualsWeekly
        Return VERSION_TYPE_ACCRUALS_WEEKLY

      Case VersionTypeEnum.Budget
        Return VERSION_TYPE_BUDGET

      Case VersionTypeEnum.Cash
        Return VERSION_TYPE_CASH

      Case VersionTypeEnum.CashCRDR
        Return VERSION_TYPE_CASH_CD_CR

      Case VersionTypeEnum.CashFlow
        Return VERSION_TYPE_CASH_FLOW

      Case VersionTypeEnum.CashFlowAgeing
        Return VERSION_TYPE_CASH_FLOW_AGEING

      Case VersionTypeEnum.Comments
        Return VERSION_TYPE_COMMENTS

      Case VersionTypeEnum.DataFileAccountBudget
        Return VERSION_TYPE_DATA_FILE_ACCOUNT_BUDGET

      Case VersionTypeEnum.DataFileJobBudget
        Return VERSION_TYPE_DATA_FILE_JOB_BUDGET

      Case VersionTypeEnum.ExchangeRatesPL
        Return VERSION_TYPE_EXCHANGE_RATES_PL

      Case VersionTypeEnum.ExchangeRatesBS
        Return VERSION_TYPE_EXCHANGE_RATES_BS

      Case VersionTypeEnum.OpeningBalance
        Return VERSION_TYPE_OPENING_BALANCE

      Case VersionTypeEnum.OpeningBalanceEntry
        Return VERSION_TYPE_OPENING_BALANCE_ENTRY

      Case VersionTypeEnum.OpeningBalanceWeekly
        Return VERSION_TYPE_OPENING_BALANCE_WEEKLY

      Case VersionTypeEnum.Orders
        Return VERSION_TYPE_ORDERS

      Case VersionTypeEnum.Payables
        Return VERSION_TYPE_PAYABLES

      Case VersionTypeEnum.PriorExchangeRatesPL
        Return VERSION_TYPE_PRIOR_EXCHANGE_RATES_PL

      Case VersionTypeEnum.PriorExchangeRatesBS
        Return VERSION_TYPE_PRIOR_EXCHANGE_RATES_BS

      Case VersionTypeEnum.Quotes
        Return VERSION_TYPE_QUOTES

      Case VersionTypeEnum.Receivables
        Return VERSION_TYPE_RECEIVABLES

      Case VersionTypeEnum.Sales
        Return VERSION_TYPE_SALES

      Case VersionTypeEnum.TimesheetHours
        Return VERSION_TYPE_TIMESHEET_HOURS

      Case VersionTypeEnum.VirtualLastYear
        Return VIRTUAL_VERSION_TYPE_LAST_YEAR

      Case VersionTypeEnum.VirtualOpeningBalanceBudget
        Return VIRTUAL_VERSION_TYPE_OPENING_BALANCE_BUDGET

      Case VersionTypeEnum.Unknown
        Return VERSION_TYPE_UNKNOWN

      ' A value outside the listed members, such as an integer cast to the enum, is written as
      ' "Unknown". A round trip through text therefore turns it into VersionTypeEnum.Unknown.
      Case Else
        Return VERSION_TYPE_UNKNOWN

    End Select

  End Function

  ''' <summary>
  ''' Converts the version type to settings caption.
  ''' </summary>
  Public Function ToCaption() As String

    ' Each version type maps to the settings heading it is grouped under. Several members share a
    ' caption, so a caption cannot be turned back into a single version type.
    Select Case m_intValue

      ' Actual is grouped with the accruals types under the "Accruals" heading.
      Case VersionTypeEnum.Actual
        Return VERSION_TYPE_CAPTION_ACCRUALS

      Case VersionTypeEnum.AccrualsAdvanced
        Return VERSION_TYPE_CAPTION_ACCRUALS

      Case VersionTypeEnum.AccrualsByCategory1
        Return VERSION_TYPE_CAPTION_ACCRUALS

      Case VersionTypeEnum.AccrualsByCompany
        Return VERSION_TYPE_CAPTION_ACCRUALS

      Case VersionTypeEnum.AccrualsByJob
        Return VERSION_TYPE_CAPTION_ACCRUALS

      Case VersionTypeEnum.AccrualsWeekly
        Return VERSION_TYPE_CAPTION_ACCRUALS

      Case VersionTypeEnum.Budget
        Return VERSION_TYPE_CAPTION_BUDGET

      Case VersionTypeEnum.Cash
        Return VERSION_TYPE_CAPTION_CASH

      Case VersionTypeEnum.CashCRDR
        Return VERSION_TYPE_CAPTION_CASH

      Case VersionTypeEnum.CashFlow
        Return VERSION_TYPE_CAPTION_CASH_FLOW

      Case VersionTypeEnum.CashFlowAgeing
        Return VERSION_TYPE_CAPTION_CASH_FLOW_AGEING

      Case VersionTypeEnum.Comments
        Return VERSION_TYPE_CAPTION_COMMENTS

      ' Both data file budget types share the "Budget" heading with Budget itself.
      Case VersionTypeEnum.DataFileAccountBudget
        Return VERSION_TYPE_CAPTION_BUDGET

      Case VersionTypeEnum.DataFileJobBudget
        Return VERSION_TYPE_CAPTION_BUDGET

      ' From here down, every listed member, plus Unknown and any unlisted value, is grouped under
      ' "Special".
      Case VersionTypeEnum.ExchangeRatesPL
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.ExchangeRatesBS
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.OpeningBalance
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.OpeningBalanceEntry
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.OpeningBalanceWeekly
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.Orders
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.Payables
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.PriorExchangeRatesPL
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.PriorExchangeRatesBS
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.Quotes
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.Receivables
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.Sales
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.TimesheetHours
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.VirtualOpeningBalanceBudget
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.VirtualLastYear
        Return VERSION_TYPE_CAPTION_SPECIAL

      Case VersionTypeEnum.Unknown
        Return VERSION_TYPE_CAPTION_SPECIAL

      ' Values outside the enum's listed members also get "Special", so this method never returns
      ' an empty caption.
      Case Else
        Return VERSION_TYPE_CAPTION_SPECIAL

    End Select

  End Function

#Region " IComparable "

  ''' <summary>
  ''' Compares this version type for equality with another.
  ''' </summary>
  Public Overrides Function Equals(ByVal o As Object) As Boolean
    ' Equality depends on the enum value alone, but the argument may be a VersionType, a boxed
    ' VersionTypeEnum or a String.
    Dim bolEquals As Boolean

    ' Nothing is never equal to an instance.
    If o Is Nothing Then
      bolEquals = False
    Else
      ' The same reference is equal without any further checks.
      If o Is Me Then
        bolEquals = True
      Else
        ' Two distinct VersionType objects with the same value are equal. RequiresYTD is not
        ' compared because it is derived from the value.
        If TypeOf (o) Is VersionType Then
          If CType(o, VersionType).value = Me.value Then
            bolEquals = True
          Else
            bolEquals = False
          End If
        Else
          ' Only a boxed VersionTypeEnum passes this test. A boxed Integer with the same number
          ' falls through to the final False.
          If TypeOf (o) Is VersionTypeEnum Then
            If CType(o, VersionTypeEnum) = Me.value Then
              bolEquals = True
            Else
              bolEquals = False
            End If
          Else
            If TypeOf (o) Is String Then
              ' Strings are compared against ToString with case ignored, so "budget" or "BUDGET"
              ' equals a Budget instance. The match is one-way: calling Equals on the string with
              ' a VersionType argument never reaches this code.
              If String.Compare(CStr(o), Me.ToString(), True) = 0 Then
                bolEquals = True
              Else
                bolEquals = False
              End If
            Else
              ' Any other type, such as a WeeklyPeriodOverlapMode or a number, is not equal.
              bolEquals = False
            End If
          End If
        End If
      End If
    End If

    Return bolEquals
  End Function

  ''' <summary>
  ''' Clone this object.
  ''' </summary>
  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    ' The explicit ICloneable implementation hands off to the typed Clone, so both paths produce
    ' the same copy.
    Return Me.Clone()
  End Function

  ''' <summary>
  ''' Clone this object.
  ''' </summary>
  Public Function Clone() As VersionType
    ' The copy starts as Budget from the default constructor, and the assignment below replaces
    ' that value.
    Dim o As New VersionType

    With o
      ' Assigning through the value property recomputes RequiresYTD for the copy instead of
      ' copying the cached flag.
      .value = Me.value
    End With

    Return o

  End Function

  ''' <summary>
  ''' Copy another object's values to this object.
  ''' </summary>
  ''' <param name="o">The object to copy the values from.</param>
  Public Sub Copy(ByVal o As VersionType)

    With Me
      ' o must not be Nothing, because its value is read directly. The property setter again
      ' refreshes RequiresYTD on this instance.
      .value = o.value
    End With

  End Sub

#End Region


End Class
