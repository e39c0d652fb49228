''' <summary>
''' Splits a financial year's 53 weeks into 13 periods, with matching first-week, last-week and
''' week-to-period lookups.
''' </summary>
Public Class FourWeeklyPeriodsSetting

#Region "Constants"
  Public Const FOUR_WEEKLY_PERIOD_START As Integer = 0
  Public Const FOUR_WEEKLY_PERIOD_END As Integer = 12
  Private Const WEEKLY_PERIOD_COUNT As Integer = 53
#End Region

#Region "Member Variables"
  Private m_intFYear As Short
  ''' <summary>
  ''' The arrays are indexed 0 to 12 internally, while the public properties take 1-based period
  ''' numbers 1 to 13.
  ''' </summary>
  Private m_intWeeks(FOUR_WEEKLY_PERIOD_END) As Byte
  Private m_intFirstWeek(FOUR_WEEKLY_PERIOD_END) As Byte
  Private m_intLastWeek(FOUR_WEEKLY_PERIOD_END) As Byte
  ''' <summary>
  ''' Holds one entry per week (0 to 52), each storing its 1-based period number.
  ''' </summary>
  Private m_intMonths(WEEKLY_PERIOD_COUNT - 1) As Byte
#End Region

#Region "Constructors/Destructors"
  ''' <summary>
  ''' All tables stay zero until Clear or a Weeks assignment recalculates them.
  ''' </summary>
  Public Sub New()
  End Sub
#End Region

#Region "Properties"
  'Financial Year this setting belongs to
  Public Property FYear() As Short
    Get
      Return m_intFYear
    End Get
    Set(ByVal intValue As Short)
      m_intFYear = intValue
    End Set
  End Property

  'Number of weeks to a month
  Default Public Property Weeks(ByVal Index As Short) As Byte
    Get
      Try
        ' An out-of-range index reads as 0 instead of throwing.
        Weeks = m_intWeeks(Index - 1)
      Catch objError As Exception
        Weeks = 0
      End Try
    End Get
    Set(ByVal intValue As Byte)
      Try
        ' An out-of-range index is ignored here, but the tables are still recalculated.
        m_intWeeks(Index - 1) = intValue
      Catch objError As Exception
      End Try

      CalculateFirstAndLastWeeks()

    End Set
  End Property

  'Calculates the first and last weeks
  'based on the maximum weeks per month
  'possible.
  'The last month is calculated with all
  'weeks automatically based on the total weeks
  'minus the weeks in the previous months.
  Private Sub CalculateFirstAndLastWeeks()
    Dim intFW As Byte = 0
    Dim intLW As Byte = 0
    Dim intEndWeek As Byte
    Dim intEndWeek2 As Byte = WEEKLY_PERIOD_COUNT
    Dim intWeekCount As Byte = 0
    Dim n As Byte
    Dim m As Integer

    For m = m_intWeeks.GetLowerBound(0) To m_intWeeks.GetUpperBound(0)
      If m <> m_intWeeks.GetUpperBound(0) Then
        intEndWeek = m_intWeeks(m)
      Else
        'Calculate last week if not set; none are left where the earlier periods take them all
        intEndWeek = Math.Max(intEndWeek2 - CInt(intWeekCount), 0)
        m_intWeeks(m) = intEndWeek

      End If

      intWeekCount = intWeekCount + intEndWeek
      ' Periods are contiguous: 4 then 4 gives weeks 1-4 and 5-8. A period of 0 weeks gets a last
      ' week one below its first, and its week loop does not run.
      intFW = intLW + 1
      intLW = intFW + intEndWeek - 1

      m_intFirstWeek(m) = intFW
      m_intLastWeek(m) = intLW

      ' Weeks past the year's last have no entry in the week lookup.
      For n = intFW To Math.Min(intLW, WEEKLY_PERIOD_COUNT)
        m_intMonths(n - 1) = m + 1
      Next

    Next

  End Sub

  'Get the first week for the month
  Public ReadOnly Property FirstWeek(ByVal intIndex As Short) As Byte
    Get
      ' Unlike Weeks, an index outside 1 to 13 throws here.
      Return m_intFirstWeek(intIndex - 1)
    End Get
  End Property

  'Get the last week for the month
  Public ReadOnly Property LastWeek(ByVal intIndex As Short) As Byte
    Get
      Return m_intLastWeek(intIndex - 1)
    End Get
  End Property

  'Get the month
  Public ReadOnly Property Month(ByVal intIndex As Short) As Byte
    Get
      ' Takes a week number from 1 to 53 and returns its period from 1 to 13.
      Return m_intMonths(intIndex - 1)
    End Get
  End Property
#End Region

#Region "Methods"
  'Sets the 4 Weekly Values to their
  'default setting
  Public Sub Clear()
    Dim m As Integer
    For m = m_intWeeks.GetLowerBound(0) To m_intWeeks.GetUpperBound(0)
      m_intWeeks(m) = 4
    Next
    ' The last period gets 5 so that 12 x 4 + 5 = 53. The recalculation below would derive the
    ' same value.
    m_intWeeks(m_intWeeks.GetUpperBound(0)) = 5

    'Ensure that Firstweek, LastWeek and Month look
    'up tables are made consistent.
    CalculateFirstAndLastWeeks()
  End Sub
#End Region

#Region "Copiers"
  Function Clone() As FourWeeklyPeriodsSetting
    Dim objCopy As New FourWeeklyPeriodsSetting()
    objCopy.Copy(Me)
    Return objCopy
  End Function

  Sub Copy(ByVal objSource As FourWeeklyPeriodsSetting)
    Dim m As Integer

    ' The lookup tables are copied as they stand, not recalculated, so the copy matches the source
    ' exactly.
    m_intFYear = objSource.m_intFYear

    For m = m_intWeeks.GetLowerBound(0) To m_intWeeks.GetUpperBound(0)
      m_intWeeks(m) = objSource.m_intWeeks(m)
      m_intFirstWeek(m) = objSource.m_intFirstWeek(m)
      m_intLastWeek(m) = objSource.m_intLastWeek(m)
    Next

    For m = m_intMonths.GetLowerBound(0) To m_intMonths.GetUpperBound(0)
      m_intMonths(m) = objSource.m_intMonths(m)
    Next
  End Sub
#End Region

End Class
