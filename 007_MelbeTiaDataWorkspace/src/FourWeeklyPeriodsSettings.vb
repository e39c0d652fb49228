Imports MelbeTia.Core

''' <summary>
''' Holds the week counts of the four-weekly periods for each financial year, keyed and sorted
''' by year. Save writes periods 0 to 12, which is thirteen rows per year.
''' </summary>
Public Class FourWeeklyPeriodsSettings

#Region "Class Variables"

	Private m_objSettings As SafeSortedList(Of Short, FourWeeklyPeriodsSetting)

	'early this class came into existence, the effective options data object must already exist, or else
	'the recalculation of year or average values will be wrong - this rule must apply for other class data objects
	Private m_objEffectiveOptions As EffectiveOptions

#End Region

#Region "Constructor / Destructor"

	Public Sub New(ByVal objEffectiveOptions As EffectiveOptions)
		m_objEffectiveOptions = objEffectiveOptions
		Clear()
	End Sub

#End Region

#Region "Properties"

	''' <summary>
	''' Returns Nothing past the end of the list, and Copy relies on that to stop.
	''' </summary>
	Friend Function GetSettingsByIndex(ByVal Index As Integer) As FourWeeklyPeriodsSetting
		Try
			Return m_objSettings.Values(Index)
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Function GetSettingsByFYear(ByVal intFYear As Short) As FourWeeklyPeriodsSetting
		Try
			Return m_objSettings.Item(intFYear)
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Function GetEffectiveSettings(ByVal intFYear As Short) As FourWeeklyPeriodsSetting

		'find the settings for the year or else, the closest settings available

		Dim intDirection As Short
		Dim intOppositeDirection As Short
		Dim intYear As Short

		'prefered direction
		intYear = m_objEffectiveOptions.DataCurrentYear
		' A year at or after the current data year searches earlier years first. For example,
		' with current year 2020, a request for 2023 tries 2023 down to 2000, then 2023 up to
		' 2100.
		If intFYear >= intYear Then
			intDirection = -1
			intOppositeDirection = 1
		Else
			intDirection = 1
			intOppositeDirection = -1
		End If

		Dim m_objSettings As FourWeeklyPeriodsSetting = Nothing

		'first check in the preferred direction, then in the opposite direction
		If m_objSettings Is Nothing Then
			m_objSettings = GetEffectiveSettingsInternal(intFYear, intDirection)
		End If
		If m_objSettings Is Nothing Then
			m_objSettings = GetEffectiveSettingsInternal(intFYear, intOppositeDirection)
		End If

		'finally, create a set of blank (default) settings
		If m_objSettings Is Nothing Then
			' These blank settings are not added to the list, so Save does not write them.
			m_objSettings = New FourWeeklyPeriodsSetting
			m_objSettings.FYear = intFYear
			m_objSettings.Clear()
		End If

		Return m_objSettings

	End Function

	Private Function GetEffectiveSettingsInternal(ByVal intFYear As Short, ByVal intIncrement As Short) As FourWeeklyPeriodsSetting

		Dim objFourWeeklyPeriodsSetting As FourWeeklyPeriodsSetting = Nothing

		' The search stops outside 2000 to 2100, so a start year outside that range finds
		' nothing.
		Try

			'go forwards or backwards from the financial year given until something is found
			'return nothing if no settings can be found

			While intFYear >= 2000 AndAlso intFYear <= 2100 AndAlso objFourWeeklyPeriodsSetting Is Nothing

				objFourWeeklyPeriodsSetting = GetSettingsByFYear(intFYear)

				If objFourWeeklyPeriodsSetting Is Nothing Then
					intFYear = intFYear + intIncrement
				End If
			End While

		Catch ex As Exception
			objFourWeeklyPeriodsSetting = Nothing
		End Try

		Return objFourWeeklyPeriodsSetting

	End Function

	'This indexed function gets the number of weeks for a given financial year for a given month
	'the year parameter given here is the start year of the four week period i.e. the year of december and january
	Default Public Property Weeks(ByVal intFYear As Short, ByVal intPeriodIndex As Short) As Byte
		Get
			' Uses only the exact year, with no fallback to other years. A missing year or a
			' failed lookup gives 0.
			Try
				Dim objFourWeeklyPeriodsSetting As FourWeeklyPeriodsSetting

				objFourWeeklyPeriodsSetting = GetSettingsByFYear(intFYear)

				If Not objFourWeeklyPeriodsSetting Is Nothing Then
					Return objFourWeeklyPeriodsSetting.Weeks(intPeriodIndex)
				End If

			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal intWeeks As Byte)
			' A year not held yet starts from the default settings.
			Dim objFourWeeklyPeriodsSetting As FourWeeklyPeriodsSetting = GetSettingsByFYear(intFYear)
			If objFourWeeklyPeriodsSetting Is Nothing Then
				objFourWeeklyPeriodsSetting = New FourWeeklyPeriodsSetting
				objFourWeeklyPeriodsSetting.FYear = intFYear
				objFourWeeklyPeriodsSetting.Clear()
				m_objSettings.Add(intFYear, objFourWeeklyPeriodsSetting)
			End If
			objFourWeeklyPeriodsSetting.Weeks(intPeriodIndex) = intWeeks
		End Set
	End Property


#End Region

#Region "Methods"

	Public Sub Clear()
		m_objSettings = New SafeSortedList(Of Short, FourWeeklyPeriodsSetting)
	End Sub

	''' <summary>
	''' Reads every year's period rows from the workspace database into the list.
	''' </summary>
	Public Function Populate() As Boolean

		Dim objDatabase As WorkspaceDatabase = WorkspaceDatabase.Singleton
		Dim objRecordset As ADODB.Recordset = Nothing

		Try
			Clear()
			objDatabase.OpenConnection()
			objRecordset = objDatabase.OpenReadOnlyRecordset(" SELECT * FROM SYSTEM_FourWeeklyPeriodsSettings ORDER BY FYear, PeriodIndex ")
			Do While Not objRecordset.EOF
				Me.Weeks(SafeInt16(objRecordset.Fields("FYear").Value, 0), SafeInt16(objRecordset.Fields("PeriodIndex").Value, 0)) = SafeByte(objRecordset.Fields("WeeksCount").Value, 0)
				objRecordset.MoveNext()
			Loop
			Populate = True
		Catch ex As Exception
			Populate = False
		Finally
			If objRecordset IsNot Nothing Then objRecordset.Close()
			objDatabase.CloseConnection()
		End Try

	End Function

	Public Function Save() As Boolean

		Dim objDatabase As WorkspaceDatabase = Nothing
		Dim objRecordset As ADODB.Recordset = Nothing
		Dim strSQL As String
		Dim objSetting As FourWeeklyPeriodsSetting
		Dim intPeriodIndex As Short

		Try

			objDatabase = WorkspaceDatabase.Singleton
			objDatabase.OpenConnection()

			' Every row is deleted first so the table mirrors the list, including years
			' removed from it.
			strSQL = " DELETE *  FROM SYSTEM_FourWeeklyPeriodsSettings "
			objDatabase.RunStatement(strSQL)

			strSQL = " SELECT *  FROM SYSTEM_FourWeeklyPeriodsSettings "
			objRecordset = objDatabase.OpenWriteRecordset(strSQL)

			For Each objSetting In m_objSettings.Values

				For intPeriodIndex = 0 To 12

					objRecordset.AddNew()
					objRecordset.Fields("FYear").Value = objSetting.FYear
					objRecordset.Fields("PeriodIndex").Value = intPeriodIndex
					objRecordset.Fields("WeeksCount").Value = objSetting.Weeks(intPeriodIndex)
					objRecordset.Update()

				Next

			Next

			Save = True

		Catch ex As Exception

			' Any failure returns False, and the recordset and connection are still closed
			' below.
			Save = False

		End Try

		Try
			If Not objRecordset Is Nothing Then
				objRecordset.Close()
				objRecordset = Nothing
			End If
		Catch ex As Exception
			'continue regardless
		End Try

		Try
			If Not objDatabase Is Nothing Then
				objDatabase.CloseConnection()
				objDatabase = Nothing
			End If
		Catch ex As Exception
			'continue regardless
		End Try

	End Function

	Public Function Clone() As FourWeeklyPeriodsSettings
		Dim objCopy As FourWeeklyPeriodsSettings
		' The copy shares the same EffectiveOptions object, while each year's settings are
		' cloned.
		objCopy = New FourWeeklyPeriodsSettings(m_objEffectiveOptions)
		objCopy.Copy(Me)
		Return objCopy
	End Function

	Public Sub Copy(ByVal objSource As FourWeeklyPeriodsSettings)

		Dim objSetting As FourWeeklyPeriodsSetting
		Dim intIndex As Integer

		' Clearing first makes Copy replace the contents rather than merge into them.
		Clear()

		intIndex = 0
		Do
			objSetting = objSource.GetSettingsByIndex(intIndex)
			If Not objSetting Is Nothing Then
				m_objSettings.Add(objSetting.FYear, objSetting.Clone)
			End If
			intIndex += 1
		Loop While Not objSetting Is Nothing

	End Sub

#End Region

End Class
