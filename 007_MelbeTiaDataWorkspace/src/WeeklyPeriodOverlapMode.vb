''' <summary>
''' Wraps WeeklyPeriodOverlapModeEnum with two text forms that are not interchangeable. The stored
''' text is used by ToDBString and FromDBString, and a sentence caption for display by ToString
''' and FromString.
''' </summary>
Public Class WeeklyPeriodOverlapMode

#Region " Constants "

  ''' <summary>
  ''' Stored text. Changing one stops existing stored settings from being read back as that mode.
  ''' </summary>
  Public Const WEEKLY_PERIOD_OVERLAP_MODE_NONE As String = "None"
  Public Const WEEKLY_PERIOD_OVERLAP_MODE_START_DATE As String = "Start Date"
  Public Const WEEKLY_PERIOD_OVERLAP_MODE_END_DATE As String = "End Date"

  Private Const CAPTION_NONE As String = "Weekly periods do not overlap financial years"
  Private Const CAPTION_START_DATE As String = "The Start Date determines a weeks financial year"
  Private Const CAPTION_END_DATE As String = "The End Date determines a weeks financial year"

#End Region

#Region " Properties "

  ''' <summary>
  ''' Weekly Period Overlap Mode Enumerator.
  ''' </summary>
  Private m_intValue As WeeklyPeriodOverlapModeEnum

  ''' <summary>
  ''' Weekly Period Overlap Mode Enumerator.
  ''' </summary>
  Public Property Value() As WeeklyPeriodOverlapModeEnum
    Get
      Return m_intValue
    End Get

    Set(ByVal Value As WeeklyPeriodOverlapModeEnum)
      m_intValue = Value
    End Set
  End Property

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Default constructor.
  ''' </summary>
  Public Sub New()
    ' None is also what every conversion below falls back to.
    m_intValue = WeeklyPeriodOverlapModeEnum.None
  End Sub

  ''' <summary>
  ''' Constructor with a given value.
  ''' </summary>
  ''' <param name="intValue">Weekly Period Overlap Mode Enumerator.</param>
  Public Sub New(ByVal intValue As WeeklyPeriodOverlapModeEnum)
    m_intValue = intValue
  End Sub

  ''' <summary>
  ''' Constructor with a given value.
  ''' </summary>
  ''' <param name="strValue">Weekly Period Overlap Mode string.</param>
  Public Sub New(ByVal strValue As String)
    ' Expects the stored text, not the caption. Passing "The Start Date determines a weeks
    ' financial year" yields None.
    m_intValue = FromDBString(strValue)
  End Sub

#End Region


  ''' <summary>
  ''' Convert to config string.
  ''' </summary>
  Public Function ToDBString() As String

    Select Case m_intValue

      Case WeeklyPeriodOverlapModeEnum.None
        Return WEEKLY_PERIOD_OVERLAP_MODE_NONE

      Case WeeklyPeriodOverlapModeEnum.StartDate
        Return WEEKLY_PERIOD_OVERLAP_MODE_START_DATE

      Case WeeklyPeriodOverlapModeEnum.EndDate
        Return WEEKLY_PERIOD_OVERLAP_MODE_END_DATE

      Case Else
        Return WEEKLY_PERIOD_OVERLAP_MODE_NONE

    End Select

  End Function

  ''' <summary>
  ''' Convert from config string.
  ''' </summary>
  ''' <param name="value">String value.</param>
  Public Shared Function FromDBString(ByVal value As String) As WeeklyPeriodOverlapModeEnum

    ' Any text that is not one of the three stored values quietly becomes None, with no error
    ' raised. This includes a caption, empty text or Nothing.
    Select Case value

      Case WEEKLY_PERIOD_OVERLAP_MODE_NONE
        Return WeeklyPeriodOverlapModeEnum.None

      Case WEEKLY_PERIOD_OVERLAP_MODE_START_DATE
        Return WeeklyPeriodOverlapModeEnum.StartDate

      Case WEEKLY_PERIOD_OVERLAP_MODE_END_DATE
        Return WeeklyPeriodOverlapModeEnum.EndDate

      Case Else
        Return WeeklyPeriodOverlapModeEnum.None

    End Select

  End Function

  ''' <summary>
  ''' Convert to a string.
  ''' </summary>
  ''' <returns>String caption.</returns>
  Public Overrides Function ToString() As String

    ' Returns the display caption, not the stored text; ToDBString gives the text to save.
    Select Case m_intValue

      Case WeeklyPeriodOverlapModeEnum.None
        Return CAPTION_NONE

      Case WeeklyPeriodOverlapModeEnum.StartDate
        Return CAPTION_START_DATE

      Case WeeklyPeriodOverlapModeEnum.EndDate
        Return CAPTION_END_DATE

      Case Else
        Return CAPTION_NONE

    End Select

  End Function

  ''' <summary>
  ''' Parse from string.
  ''' </summary>
  ''' <param name="value">String value.</param>
  ''' <returns>The matching Weekly Period Overlap Mode Enumerator.</returns>
  Public Shared Function FromString(ByVal value As String) As WeeklyPeriodOverlapModeEnum

    ' Inverse of ToString. Unmatched text becomes None, as in FromDBString.
    Select Case value

      Case CAPTION_NONE
        Return WeeklyPeriodOverlapModeEnum.None

      Case CAPTION_START_DATE
        Return WeeklyPeriodOverlapModeEnum.StartDate

      Case CAPTION_END_DATE
        Return WeeklyPeriodOverlapModeEnum.EndDate

      Case Else
        Return WeeklyPeriodOverlapModeEnum.None

    End Select

  End Function

#Region " IComparable "

  ''' <summary>
  ''' Compares this object for equality with another.
  ''' </summary>
  ''' <param name="o">The object to compare with.</param>
  ''' <returns>Returns true if the objects are equal, false otherwise.</returns>
  Public Overrides Function Equals(ByVal o As Object) As Boolean
    Dim bolEquals As Boolean

    ' Text is compared with the caption from ToString, ignoring case. So the stored text "Start
    ' Date" does not equal a StartDate instance.
    If o Is Nothing Then
      bolEquals = False
    Else
      If o Is Me Then
        bolEquals = True
      Else
        If TypeOf (o) Is WeeklyPeriodOverlapMode Then
          If CType(o, WeeklyPeriodOverlapMode).Value = Me.Value Then
            bolEquals = True
          Else
            bolEquals = False
          End If
        Else
          If TypeOf (o) Is WeeklyPeriodOverlapModeEnum Then
            If CType(o, WeeklyPeriodOverlapModeEnum) = Me.Value Then
              bolEquals = True
            Else
              bolEquals = False
            End If
          Else
            If TypeOf (o) Is String Then
              If String.Compare(CStr(o), Me.ToString(), True) = 0 Then
                bolEquals = True
              Else
                bolEquals = False
              End If
            Else
              bolEquals = False
            End If
          End If
        End If
      End If
    End If

    Return bolEquals
  End Function

#End Region

  Public Shared ReadOnly Property All() As WeeklyPeriodOverlapMode()
    Get
      ' Builds a new array of new instances on every call, in the order None, StartDate,
      ' EndDate. Changes a caller makes to them affect no other caller.
      Return New WeeklyPeriodOverlapMode() _
        {New WeeklyPeriodOverlapMode(WeeklyPeriodOverlapModeEnum.None), _
         New WeeklyPeriodOverlapMode(WeeklyPeriodOverlapModeEnum.StartDate), _
         New WeeklyPeriodOverlapMode(WeeklyPeriodOverlapModeEnum.EndDate)}
    End Get
  End Property

End Class
